''' <summary>
''' Fills a D_info with two Baidu result counts for its domain name: the site: query goes into BdSl
''' and the quoted-name query into BdFl. It then raises Return_Do with the same object. Call GetAll;
''' each count falls back to "0" on any exception.
''' </summary>
Public Class BaiduLink
    Public Event Return_Do(ByVal d As D_info)
    Dim NowD As D_info
    Sub New(ByVal d As D_info)
        NowD = d
    End Sub
    Public Sub GetAll()
        GetBdSl()
        GetBdFl()
        RaiseEvent Return_Do(NowD)
    End Sub

    Private Sub GetBdSl()
        Try
            Dim BdUrl As String = "http://www.baidu.com/s?wd=site%3A" & NowD.Dname
            Dim HtmCode As String
            Dim GH As New GetHtml
            HtmCode = GH.GetHTML(BdUrl, "UTF-8")
            Dim OGS As New GetSource(BdUrl)
            Dim DataStr As String
            ' The stored count is whatever GetDate returns for the result-count phrase and the "个"
            ' marker that follows it.
            DataStr = OGS.GetDate(HtmCode, "百度为您找到相关结果约", "个")
            NowD.BdSl = DataStr
        Catch ex As Exception
            NowD.BdSl = "0"
        End Try
    End Sub
    Private Sub GetBdFl()
        Try
            Dim BdUrl As String = "http://www.baidu.com/s?wd=" & Chr(34) & NowD.Dname & Chr(34)
            Dim HtmCode As String
            Dim GH As New GetHtml
            HtmCode = GH.GetHTML(BdUrl, "UTF-8")
            Dim OGS As New GetSource(BdUrl)
            Dim DataStr As String
            DataStr = OGS.GetDate(HtmCode, "百度为您找到相关结果约", "个")
            NowD.BdFl = DataStr
        Catch ex As Exception
            NowD.BdFl = "0"
        End Try
    End Sub
End Class
