' Parses one downloaded Baike entry page and reports its title with its read count. run takes the
' title and a lemma key from the page source, then GetRead queues a request to the lemmapv
' service. Getp_MyEvents stores the cleaned count in the BaiKeC and raises MyReturn; if building
' that request throws, MyReturn is raised with the title alone.
Imports System.Threading

Public Class Get_BaiDu_Baike_Words ' 分析百科词条

    Private Hdata As String = "" ' 源文件
    Private ReadPage As String = "" ' 获取页面阅读量
    Private NowC As BaiKeC = New BaiKeC ' 百科内容
    Public Event MyReturn(ByVal re As BaiKeC) ' 回传事件
    Public Sub New(ByVal data As String)
        Hdata = data
    End Sub

    Public Sub run()
        Dim GetC As New GetSource("", Hdata) ' 分析文本时 不需要给予网址

        Dim TITLE = GetC.GetTinHtml(Hdata, "<title>", "_百度百科</title>") ' 获取标题
        ' A page without the Baike title markers ends here, and MyReturn is never raised for it.
        If TITLE = "" Then Exit Sub
        NowC._Words = TITLE
        ReadPage = GetC.GetTinHtml(Hdata, "newLemmaIdEnc", "versionId") '获取访问量key
        ' Strips the JSON punctuation around the key, so a fragment like ":"AB12", becomes AB12.
        ReadPage = ReadPage.Replace(",", "").Replace(":", "").Replace("""", "")
        ThreadPool.QueueUserWorkItem(AddressOf GetRead) '开始计算语料在百科的阅读次数
    End Sub
    Private Sub GetRead()
        Try
            Dim GetV As New GetSource("http://baike.baidu.com/api/lemmapv?id=" & ReadPage) '获取阅读数
            GetV._StrTop = "pv"
            GetV._StrBottom = "dynamic"
            AddHandler GetV.MyEvents, AddressOf Getp_MyEvents
            ThreadPool.QueueUserWorkItem(AddressOf GetV.GetLabel)
        Catch ex As Exception
            RaiseEvent MyReturn(Me.NowC)
        End Try

    End Sub

    Private Sub Getp_MyEvents(ByVal re As String)
        ' Same stripping as for the key, leaving only the count text.
        NowC._Read = re.Replace(",", "").Replace(":", "").Replace("""", "")
        RaiseEvent MyReturn(Me.NowC)
    End Sub

End Class


''' <summary>
''' Result of one parsed entry; both values are strings, and _Read stays empty when no count came
''' back.
''' </summary>
Public Class BaiKeC
    Private Words As String = "" ' 标题
    Public Property _Words() As String
        Get
            Return Me.Words
        End Get
        Set(ByVal value As String)
            Me.Words = value
        End Set
    End Property

    Private Read As String = "" ' 阅读次数
    Public Property _Read() As String
        Get
            Return Me.Read
        End Get
        Set(ByVal value As String)
            Me.Read = value
        End Set
    End Property
End Class
