Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' The rule language of RuleDoth and the panels, and the text tidying that Text and the panels
''' share. A rule such as "baidu[数字,x][.com,.net]" becomes "baidu|0,1,...,9,x|.com,.net": each
''' bracket group and each run of text outside brackets is one segment, and a tag inside a group
''' stands for its list in RuleLib.txt (a "tag=item,item,..." line each) beside the program.
''' </summary>
Public Class MyReplace
    Public Event ReTemp(ByVal re As String)
    Private FileName As String = ""
    Private ReplaceStr As String = ""
    Private Shared TagLib As Dictionary(Of String, String)

    Public Property _File As String
        Get
            Return FileName
        End Get
        Set(ByVal value As String)
            FileName = value
        End Set
    End Property
    Public Property _ReplaceStr As String
        Get
            Return ReplaceStr
        End Get
        Set(ByVal value As String)
            ReplaceStr = value
        End Set
    End Property

    ''' <summary>
    ''' The typed rule tidied: blanks and line breaks out, full-width brackets and commas made
    ''' ASCII, lower case.
    ''' </summary>
    Public Function ReplaceK(ByVal str As String) As String
        str = LCase(str).Replace("［", "[").Replace("］", "]").Replace("【", "[").Replace("】", "]").Replace("，", ",")
        Return Regex.Replace(str, "\s", "")
    End Function

    Public Function ChgStr(ByVal str As String) As String
        Dim Segs As New List(Of String)
        For Each m As Match In Regex.Matches(str, "\[([^\]]*)\]|[^\[\]]+")
            If Not m.Groups(1).Success Then
                Segs.Add(m.Value)
                Continue For
            End If
            Dim Items As New List(Of String)
            For Each Item As String In Split(m.Groups(1).Value, ",")
                If Item <> "" Then Items.Add(ReplaceCaseK(Item))
            Next
            Segs.Add(Join(Items.ToArray, ","))
        Next
        Return Join(Segs.ToArray, "|")
    End Function

    ''' <summary>
    ''' True when every segment has options and each option holds only letters, digits, "-" and ".".
    ''' </summary>
    Public Function validate(ByVal str As String) As Boolean
        If str = "" Then Return False
        For Each Seg As String In Split(str, "|")
            If Not Regex.IsMatch(Seg, "^[a-z0-9\-\.]+(,[a-z0-9\-\.]+)*$") Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' A tag's list, comma-separated; any other label comes back as it is.
    ''' </summary>
    Public Function ReplaceCaseK(ByVal label As String) As String
        If TagLib Is Nothing Then
            Dim Tags As New Dictionary(Of String, String)
            Dim LibFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RuleLib.txt")
            For Each Line As String In File.ReadAllLines(LibFile)
                Dim p As Integer = InStr(Line, "=")
                If p > 1 Then Tags(Left(Line, p - 1)) = Mid(Line, p + 1)
            Next
            TagLib = Tags
        End If
        Dim List As String = Nothing
        If TagLib.TryGetValue(Trim(label), List) Then Return List
        Return label
    End Function

    ''' <summary>
    ''' The text's items between separators, blanks and repeats left out, joined by the new
    ''' separator; each item is also raised through ReTemp as it is taken.
    ''' </summary>
    Public Function ReplaceC(ByVal str As String, ByVal sep As String, ByVal newSep As String) As String
        Dim Items As New List(Of String)
        Dim Seen As New HashSet(Of String)
        For Each Item As String In Split(str, sep)
            Item = Item.Trim()
            If Item = "" OrElse Not Seen.Add(Item) Then Continue For
            Items.Add(Item)
            RaiseEvent ReTemp(Item)
        Next
        Return Join(Items.ToArray, newSep)
    End Function

    Public Function TrimLR(ByVal str As String, ByVal c As String) As String
        Do While c <> "" AndAlso str.StartsWith(c)
            str = Mid(str, Len(c) + 1)
        Loop
        Do While c <> "" AndAlso str.EndsWith(c)
            str = Left(str, Len(str) - Len(c))
        Loop
        Return str
    End Function

    ''' <summary>
    ''' True when value is one of the list's items; an item 0 or 全部 turns the filter off.
    ''' </summary>
    Public Function MyInstr(ByVal list As String, ByVal value As String, ByVal sep As String) As Boolean
        For Each Item As String In Split(list, sep)
            If Item = "0" OrElse Item = "全部" OrElse Item = value Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Takes the lines that hold _ReplaceStr out of _File.
    ''' </summary>
    Public Sub ReplaceSave()
        Try
            Dim Lines As New List(Of String)(File.ReadAllLines(FileName))
            Lines.RemoveAll(Function(l) Trim(l) = ReplaceStr)
            File.WriteAllLines(FileName, Lines)
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub
End Class
