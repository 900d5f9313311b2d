''' <summary>
''' getHtml starts a thread that runs GetSource.GetAll on the stored url. The page text, or an
''' "ERROR! " message, is raised again as ReturnStr from that thread.
''' </summary>
Public Class GetDoOtr
    Private _Url As String = "" '传来的url

    Public Sub New(ByVal url As String) '传递网址
        _Url = url
    End Sub

    Public Sub getHtml() '获取 html 用于选择
        Dim newGet As New GetSource(_Url)
        AddHandler newGet.MyEvents, AddressOf newGet_MyEvents
        Dim GetThread As New Threading.Thread(AddressOf newGet.GetAll)
        GetThread.Start()
    End Sub

    Private Sub newGet_MyEvents(ByVal re As String) '获取全部
        RaiseEvent ReturnStr(re)
    End Sub

    Public Event ReturnStr(ByVal re As String)
End Class
