''' <summary>
''' Fills a DoInfo's BdSl and BdFl through CyvoTo.BaiduLink, then raises Return_Do.
''' </summary>
Public Class BaiduLink
    Public Event Return_Do(ByVal d As DoInfo)
    Private NowD As DoInfo
    Public Sub New(ByVal d As DoInfo)
        NowD = d
    End Sub
    Public Sub GetAll()
        Dim Link As New CyvoTo.BaiduLink(New CyvoTo.D_info(NowD.Dname))
        AddHandler Link.Return_Do, Sub(re As CyvoTo.D_info)
                                       NowD.BdSl = re.BdSl
                                       NowD.BdFl = re.BdFl
                                   End Sub
        Link.GetAll()
        RaiseEvent Return_Do(NowD)
    End Sub
End Class
