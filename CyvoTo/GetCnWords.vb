' Downloads one page and reports every substring where the search word sits next to one or two
' Chinese characters, raising MyReturn("Run", match, id) for each match. run fetches the page
' once, then tries each pattern in order. Unlike GetEnWords, it never raises "Next", so no further
' pages follow.
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class GetCnWords
    Dim _Url As String
    Dim _Str As String
    Dim _id As String
    Dim HtmCode As String = ""
    Dim RegArr As New List(Of String)
    Public Event MyReturn(ByVal act As String, ByVal str As String, ByVal id As Integer)
    Public Sub New(ByVal url As String, ByVal str As String, ByVal id As Integer)
        _Url = url
        _Str = str
        ' Stored as id+1, so the -1 passed in by assnClass becomes "0".
        _id = CStr(id + 1)
        ' The patterns match the word followed by one CJK character, preceded by one, followed by
        ' two, preceded by two, and with one on each side.
        RegArr.Add(_Str & "[\u4e00-\u9fa5]")
        RegArr.Add("[\u4e00-\u9fa5]" & _Str)
        RegArr.Add(_Str & "[\u4e00-\u9fa5]{2}")
        RegArr.Add("[\u4e00-\u9fa5]{2}" & _Str)
        RegArr.Add("[\u4e00-\u9fa5]" & _Str & "[\u4e00-\u9fa5]")
    End Sub
    Public Sub run()
        Dim GH As New GetHtml
        HtmCode = GH.GetHTML(_Url, "UTF-8")
        For i = 0 To RegArr.Count - 1
            GetDate(RegArr.Item(i))
            Thread.Sleep(100)
        Next

    End Sub
    Private Sub GetDate(ByVal Regstr As String)
        Try
            Dim oRegex As New Regex(Regstr)
            Dim oMatchColl As MatchCollection = oRegex.Matches(HtmCode)
            For i = 0 To oMatchColl.Count - 1
                RaiseEvent MyReturn("Run", oMatchColl.Item(i).Value.ToString, _id)
            Next
            oRegex = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
