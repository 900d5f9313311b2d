' Parses one fetched entry page into a BaiKeC and raises MyReturn once its read count is known.
' run takes the page title as the word and the encoded lemma id, then queues GetRead, which
' requests the lemmapv API. Getp_MyEvents cleans the pv value and raises the event.
Imports System.Threading
Public Class Get_BaiDu_Baike_Words
    Private Hdata As String = ""
    Private ReadPage As String = ""
    Private NowC As New BaiKeC
    Sub New(ByVal data As String)
        Hdata = data
    End Sub
    Sub run()
        Try
            Dim get_title As New GetSource("", Hdata)
            Dim Titlename = get_title.GetTinHtml(Hdata, "<title>", "_百度百科</title>")
            ' A page without the expected title suffix raises nothing.
            If Titlename = "" Then
                Exit Sub
            Else
                NowC._Words = Titlename
            End If
            ' The encoded id is the text between newLemmaIdEnc:" and the next quote.
            ReadPage = get_title.GetTinHtml(Hdata, "newLemmaIdEnc:""", """")
            ThreadPool.QueueUserWorkItem(Sub() GetRead())
        Catch ex As Exception

        End Try
    End Sub
    Private Sub GetRead()
        Try
            Dim get_read As New GetSource("http://baike.baidu.com/api/lemmapv?id=" & ReadPage)
            get_read._StrTop = "pv"
            get_read._StrBottom = "dynamic"
            AddHandler get_read.MyEvents, AddressOf Getp_MyEvents
            Dim g = get_read
            ThreadPool.QueueUserWorkItem(Sub() g.GetLabel)
        Catch ex As Exception
            ' If building the request fails, the entry is still reported, with an empty _Read.
            RaiseEvent MyReturn(NowC)
        End Try
    End Sub
    Private Sub Getp_MyEvents(ByVal re As String)
        ' Strips separators from the text found between "pv" and "dynamic", so ":1234," becomes
        ' "1234".
        NowC._Read = re.Replace(",", "").Replace(":", "").Replace("""", "")
        RaiseEvent MyReturn(NowC)
    End Sub

    Event MyReturn(ByVal re As BaiKeC)
End Class
''' <summary>
''' 百科抓录类
''' </summary>
''' <remarks></remarks>
Public Class BaiKeC
    ''' <summary>
    ''' 词名
    ''' </summary>
    ''' <remarks></remarks>
    Private Words As String = ""
    Property _Words() As String
        Get
            Return Words
        End Get
        Set(ByVal value As String)
            Words = value
        End Set
    End Property
    ''' <summary>
    ''' 源阅读数
    ''' </summary>
    ''' <remarks></remarks>
    Private Read As String = ""
    Property _Read() As String
        Get
            Return Read
        End Get
        Set(ByVal value As String)
            Read = value
        End Set
    End Property
End Class
