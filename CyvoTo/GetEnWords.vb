' Downloads one page, reports each match where the search word adjoins a run of Latin letters, and
' then asks its handler for the next page. run fetches the page once and raises MyReturn("Run",
' ...) for each match in pattern order. Afterwards it raises "Next" while the incremented id is
' below 10.
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class GetEnWords
    Dim _Url As String
    Dim _Str As String
    Dim _id As String
    Dim HtmCode As String = ""
    Dim RegArr As New List(Of String)
    Public Event MyReturn(ByVal act As String, ByVal str As String, ByVal id As Integer)
    Public Sub New(ByVal url As String, ByVal str As String, ByVal id As String)
        _Url = url
        _Str = str
        ' _id is a string holding id+1, so "-1" becomes "0"; the comparison in run converts it
        ' back to a number.
        _id = CDbl(id) + 1
        RegArr.Add(_Str & "[A-Za-z]+")
        RegArr.Add("[A-Za-z]+" & _Str)
        RegArr.Add(_Str & "\s[A-Za-z]+")
        RegArr.Add("[A-Za-z]+\s" & _Str)
    End Sub
    Public Sub run()
        Dim GH As New GetHtml
        HtmCode = GH.GetHTML(_Url, "UTF-8")
        For i = 0 To RegArr.Count - 1
            GetDate(RegArr.Item(i))
            Thread.Sleep(100)
        Next
        Thread.Sleep(500)
        If _id < 10 Then RaiseEvent MyReturn("Next", _Str, _id)
    End Sub
    Private Sub GetDate(ByVal Regstr As String)
        Try
            Dim oRegex As New Regex(Regstr)
            Dim oMatchColl As MatchCollection = oRegex.Matches(HtmCode)
            For i = 0 To oMatchColl.Count - 1
                ' Spaces are removed, so a two-word match such as "foo bar" is reported as
                ' "foobar".
                RaiseEvent MyReturn("Run", oMatchColl.Item(i).Value.ToString.Replace(" ", ""), _id)
            Next
            oRegex = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
