' Crawls Baidu Baike entry pages by numeric id and reports each entry through events. The order is
' chosen by Ftyp: random, descending, ascending, or associative, where ids found on crawled pages
' are fed back as new targets. Each chosen id becomes a GetSource fetch queued on the thread pool.
' Its result goes through GetH_MyEvents, then a Get_BaiDu_Baike_Words parser, then GetC_MyReturn,
' which raises Return_Words and starts a Latina job. Latina's Settle results surface as
' Return_Doinfo. When not IsVip, every mode stops itself by raising Return_Exit.
Imports System.Threading
''' <summary>
''' 本録的命名空间（CyvoTo），类名（Baike）
''' 可以抓录百度百科内所有词条
''' 代码的逻辑思路，请看每个方法的说明
''' </summary>
''' <remarks></remarks>
Public Class Baike
    ''' <summary>
    ''' 抓录出的词条类返回事件
    ''' 在运行run方被执行
    ''' 每抓到一个新词就执行
    ''' 外部用run方开始执行着，，它就会调动这里
    ''' </summary>
    ''' <param name="w">返回一个类：(CyvoTo.BaiKeC)</param>
    ''' <remarks></remarks>
    Public Event Return_Words(ByVal w As BaiKeC)
    ''' <summary>
    ''' 抓录后分析完毕的计录类返回事件
    ''' 每一个抓到的词条都有一个自己的记录
    ''' </summary>
    ''' <param name="A">抓取参数</param>
    ''' <param name="D">返回是个记录类：(CyvoTo.D_info)</param>
    ''' <remarks></remarks>
    Public Event Return_Doinfo(ByVal A As String, ByVal D As D_info)
    ''' <summary>
    ''' 退出事件
    ''' </summary>
    ''' <param name="act">返回退出词：Exit</param>
    ''' <remarks></remarks>
    Public Event Return_Exit(ByVal act As String)
#Region "属性 - Len"
    ''' <summary>
    ''' 返回录位长度
    ''' </summary>
    ''' <value>映射：nowLen</value>
    ''' <returns>返回值：String的值</returns>
    ''' <remarks></remarks>
    Private nowLen As String = ""
    Property _Len() As String
        Get
            Return Me.nowLen
        End Get
        Set(ByVal value As String)
            ' Turns length labels into digits, so "二位,三位" is stored as "2,3"; "十位" becomes 0 and
            ' "更多" becomes 1, and the digits are handed to Latina as _LenLib.
            Me.nowLen = value.Replace("二位", 2).Replace("三位", 3).Replace("四位", 4).Replace("五位", 5).Replace("六位", 6).Replace("七位", 7).Replace("八位", 8).Replace("九位", 9).Replace("十位", 0).Replace("更多", 1)
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Fixed bounds copied into every Latina job in GetC_MyReturn; no property exposes them.
    ''' </summary>
    Private MinLen As Integer = 2
    Private MaxLen As Integer = 5
#Region "属性 - Ftyp"
    ''' <summary>
    ''' The default "Rnd" matches no Case in run, so it falls through to Case Else and random
    ''' crawling.
    ''' </summary>
    Private FindType As String = "Rnd" '随机;联想;正序;倒序
    Property Ftyp() As String
        Get
            Return FindType
        End Get
        Set(ByVal value As String)
            Me.FindType = value
        End Set
    End Property
#End Region
#Region "属性 - Styp"
    ''' <summary>
    ''' 抓录类型(源名)
    ''' </summary>
    ''' <value>映射:StrType</value>
    ''' <returns>返回值：String的值</returns>
    ''' <remarks></remarks>
    Private StrType As String = "En"
    Property Styp() As String
        Get
            Return StrType
        End Get
        Set(ByVal value As String)
            Me.StrType = value
        End Set
    End Property
#End Region
#Region "属性 - Max"
    ''' <summary>
    ''' 抓录的最大号
    ''' </summary>
    ''' <value>映射：MaxId</value>
    ''' <returns>返回值：Integer的值</returns>
    ''' <remarks></remarks>
    Private MaxId As Integer = 1000000
    Property Max() As Integer
        Get
            Return MaxId
        End Get
        Set(ByVal value As Integer)
            Me.MaxId = value
        End Set
    End Property
#End Region
#Region "属性 - nowRun"
    ''' <summary>
    ''' 运行参数
    ''' </summary>
    ''' <value>映射：IsRun</value>
    ''' <returns>返回值：Boolean的值，无需手动转换</returns>
    ''' <remarks></remarks>
    Private IsRun As String = False
    Property nowRun() As Boolean
        Get
            Return IsRun
        End Get
        Set(ByVal value As Boolean)
            Me.IsRun = value
        End Set
    End Property
#End Region
#Region "属性 - IsVip"
    Private IsBuy As String = False
    Property IsVip() As Boolean
        Get
            Return IsBuy
        End Get
        Set(ByVal value As Boolean)
            Me.IsBuy = value
        End Set
    End Property
#End Region
#Region "属性 - suff"
    ''' <summary>
    ''' 抓录所选择的后缀
    ''' </summary>
    ''' <value>映射：NowSuff</value>
    ''' <returns>返回值：String的值</returns>
    ''' <remarks></remarks>
    Private NowSuff As String = ""
    Property suff() As String
        Get
            Return NowSuff
        End Get
        Set(ByVal value As String)
            Me.NowSuff = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Counted across RevFind, OrdFind and RndFind on the same instance and never reset here.
    ''' </summary>
    Private vipRun As Integer = 0 '非会员运行到，最大值退出，0开始，到50退出

    ''' <summary>
    ''' Ids gathered in associative mode; AddList writes to it from pool threads and LinRun reads it
    ''' by index.
    ''' </summary>
    Private ListId As New List(Of Integer)
    ''' <summary>
    ''' 执行函数
    ''' </summary>
    ''' <remarks></remarks>
    Sub run()
        ' Runs on the calling thread and returns only when the chosen loop ends.
        Select Case Ftyp
            Case "随机"
                RndFind()
            Case "倒序"
                RevFind()
            Case "正序", "顺序"
                OrdFind()
            Case "联想"
                LinFind()
            Case Else
                RndFind()
        End Select
    End Sub
    ''' <summary>
    ''' 倒序抓录，抓录方式；
    ''' 把整个数据库详细倒一遍
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RevFind()
        ' Walks ids from MaxId down to 0, because each step requests MaxId - I.
        For I As Integer = 0 To MaxId
            If Not nowRun Then Exit For
            ' Incremented before the check, so on a fresh instance the 50th step exits before
            ' queueing, and 49 pages are fetched.
            vipRun += 1 '非会员运行到，最大值退出
            If Not IsVip Then
                If vipRun = 50 Then
                    RaiseEvent Return_Exit("Exit")
                    Exit For
                End If
            End If
            Dim RandomLen As Integer = MaxId * Rnd()
            Dim get_rev As New GetSource("http://baike.baidu.com/view/" & MaxId - I & ".htm")
            AddHandler get_rev.MyEvents, AddressOf GetH_MyEvents
            Dim gr = get_rev
            ' The lambda captures this step's own local, so each queued GetAll runs on its own
            ' GetSource.
            ThreadPool.QueueUserWorkItem(Sub() gr.GetAll)
            ' A one-second pause between queued fetches, ten times slower than the other modes.
            Thread.Sleep(1000)
        Next
    End Sub
    ''' <summary>
    ''' 联想录入(内部录目录库，运行到要录及联想，填地址目录库)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LinFind()
        ' Seeds the id list from the home page: matches framed by the view URL prefix and ".htm"
        ' come back through GetI_MyEvents.
        Dim get_bkid As New GetSource("http://baike.baidu.com/")
        get_bkid._StrTop = "http://baike.baidu.com/view/"
        get_bkid._StrBottom = ".htm"
        '这个空间是关键词返回，返回全屏的关键地址
        AddHandler get_bkid.MyEvents, AddressOf GetI_MyEvents
        Dim gi = get_bkid
        ThreadPool.QueueUserWorkItem(Sub() gi.GetLabel)
        ' LinRun starts at once while the seed fetch is still on the pool, so it may find ListId
        ' empty at first.
        LinRun() '开始运行抓录，录入对比
    End Sub
    ''' <summary>
    ''' 联想录入的目录库添加
    ''' </summary>
    ''' <param name="re"></param>
    ''' <remarks></remarks>
    Private Sub GetI_MyEvents(ByVal re As String)
        Try
            ' Implicit conversion of the reported text, for example "12345" to 12345; text that is
            ' not a number throws and is shown in a message box.
            Dim bkid As Integer = re
            AddList(bkid)
        Catch ex As Exception
            MsgBox("ex:" & re)
        End Try
    End Sub
    ''' <summary>
    ''' 目录库添加
    ''' </summary>
    ''' <param name="Str"></param>
    ''' <remarks></remarks>
    Private Sub AddList(ByVal Str As Integer)
        ' A linear scan keeps ListId free of duplicates, so each id is crawled once. The pool
        ' threads that report ids take turns here.
        SyncLock ListId
            For I As Long = 0 To ListId.Count - 1
                If ListId(I) = Str Then
                    Exit Sub
                End If
            Next
            ListId.Add(Str)
        End SyncLock
    End Sub
    ''' <summary>
    ''' 运行抓录，去内部目录id数据库调动去抓录
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LinRun()
        Dim I As Integer = 0
        ' Checks IsRun directly, so setting nowRun to False ends the loop.
        Do While IsRun
            If Not IsVip Then
                If I = 50 Then
                    RaiseEvent Return_Exit("Exit")
                    Exit Do
                End If
            End If
            ' When every known id is used, the loop goes round again without sleeping until the
            ' pool threads add more.
            If I >= ListId.Count Then
                Continue Do
            End If
            Dim RandomLen As Integer = MaxId * Rnd()
            Dim get_rev As New GetSource("http://baike.baidu.com/view/" & ListId(I) & ".htm")
            AddHandler get_rev.MyEvents, AddressOf GetH_MyEvents
            Dim gr = get_rev
            ThreadPool.QueueUserWorkItem(Sub() gr.GetAll)
            ' Refetches the same page to harvest its own view links into ListId, which keeps the
            ' crawl expanding.
            Dim get_bkid As New GetSource("http://baike.baidu.com/view/" & ListId(I) & ".htm")
            get_bkid._StrTop = "http://baike.baidu.com/view/"
            get_bkid._StrBottom = ".htm"
            AddHandler get_bkid.MyEvents, AddressOf GetI_MyEvents
            Dim gi = get_bkid
            ThreadPool.QueueUserWorkItem(Sub() gi.GetLabels)
            I += 1
            Thread.Sleep(100)
        Loop
    End Sub
    ''' <summary>
    ''' 正序抓录:正序不用接入路径查找
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OrdFind()
        For I As Integer = 0 To MaxId
            If Not nowRun Then Exit For
            vipRun += 1 '非会员运行到，最大值退出
            If Not IsVip Then
                If vipRun = 50 Then
                    RaiseEvent Return_Exit("Exit")
                    Exit For
                End If
            End If
            Dim RandomLen As Integer = MaxId * Rnd()
            Dim get_rev As New GetSource("http://baike.baidu.com/view/" & I & ".htm")
            AddHandler get_rev.MyEvents, AddressOf GetH_MyEvents
            Dim gr = get_rev
            ThreadPool.QueueUserWorkItem(Sub() gr.GetAll)
            Thread.Sleep(100)
        Next
    End Sub
    ''' <summary>
    ''' 随机抓录：随机不用接入路径查找
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RndFind()
        Do While IsRun
            vipRun += 1 '非会员运行到，最大值退出
            If Not IsVip Then
                If vipRun = 50 Then
                    RaiseEvent Return_Exit("Exit")
                    Exit Do
                End If
            End If
            Randomize()
            ' Rnd returns a value from 0 up to but not including 1; with MaxId 1000000 and Rnd
            ' 0.4567891, the product 456789.1 rounds to 456789. Ids can repeat between steps.
            Dim Ranid As Integer = MaxId * Rnd()
            Dim get_rnd As New GetSource("http://baike.baidu.com/view/" & Ranid & ".htm")
            AddHandler get_rnd.MyEvents, AddressOf GetH_MyEvents
            Dim gr = get_rnd
            ThreadPool.QueueUserWorkItem(Sub() gr.GetAll)
            Thread.Sleep(100)
        Loop
    End Sub
    ''' <summary>
    ''' The received text is treated as page HTML and parsed on the thread that raised the event.
    ''' </summary>
    Private Sub GetH_MyEvents(ByVal re As String)
        Dim get_words As New Get_BaiDu_Baike_Words(re)
        AddHandler get_words.MyReturn, AddressOf GetC_MyReturn
        get_words.run()
    End Sub
    Private Sub GetC_MyReturn(ByVal c As BaiKeC)
        Try
            ' Subscribers see the entry before its Latina analysis is queued.
            RaiseEvent Return_Words(c)
            Dim la As New Latina(c._Words, NowSuff)
            la._Minlen = MinLen
            la._MaxLen = MaxLen
            la._AppIsRun = True
            la._StrTyp = StrType
            la._Other = c._Read
            la._LenLib = nowLen
            AddHandler la.Settle, AddressOf getDoinfo_Settle
            Dim l As Latina
            l = la
            ' Analysis runs on the pool, and any exception raised while setting it up is
            ' swallowed.
            ThreadPool.QueueUserWorkItem(Sub() l.GetDoList)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub getDoinfo_Settle(ByVal A As String, ByVal D As D_info)
        Debug.Print(A & ":" & D.Dname & ":" & D.IsReg)
        ' Relays each Latina result unchanged, with A being the value Latina passes to Settle.
        RaiseEvent Return_Doinfo(A, D)
    End Sub
End Class
