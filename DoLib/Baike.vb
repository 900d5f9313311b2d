' Drives a crawl of Baidu Baike entry pages and turns each entry into word-list work. run picks
' one of four walks by the Chinese mode text in Ftyp. Each walk builds view/<id>.htm addresses,
' queues a GetSource download on the thread pool, checks nowRun on each pass and sleeps between
' requests. Downloaded pages go to GetH_MyEvents, which hands them to Get_BaiDu_Baike_Words. That
' parser's result is raised as Return_Words and then fed to a Latina with the current length range
' and prefix, whose Settle output is raised as Return_Doinfo.
Imports System.Threading

Public Class Baike


    ''' <summary>
    ''' Top id for the ordered walks and the scale for random ids; Max reads and writes it.
    ''' </summary>
    Private MaxId As Integer = 1000000 ' 总条数

    Private nowLen As String = "2-5" ' 当前长度筛选
    Public Property _Len() As String
        Get
            Return Me.nowLen
        End Get
        Set(ByVal value As String)
            Me.nowLen = value
            ' Each known range text sets the MinLen/MaxLen pair that GetC_MyReturn passes to
            ' Latina; any other text, empty included, widens the range to 2 through 64.
            Select Case value
                Case "2-5"
                    MinLen = 2
                    MaxLen = 5
                Case "5-10"
                    MinLen = 5
                    MaxLen = 10
                Case "10-15"
                    MinLen = 10
                    MaxLen = 15
                Case Else
                    MinLen = 2
                    MaxLen = 64
            End Select
        End Set
    End Property

    Private MinLen As Integer = 2 ' 最小
    Private MaxLen As Integer = 5 ' 最大

    ''' <summary>
    ''' run matches Chinese mode texts, so this default "Rnd" and any unknown value fall through to
    ''' the random walk.
    ''' </summary>
    Private FindType As String = "Rnd" ' Rnd 随机 Rev 倒序 Ord 顺序 Lin 联想 ' 遍历类型
    Public Property Ftyp() As String
        Get
            Return FindType
        End Get
        Set(ByVal value As String)
            FindType = value
        End Set
    End Property

    Private StrType As String = "En" ' 编码
    Public Property Styp() As String
        Get
            Return StrType
        End Get
        Set(ByVal value As String)
            StrType = value
        End Set
    End Property

    Public Property Max() As Integer ' 最大值
        Get
            Return MaxId
        End Get
        Set(ByVal value As Integer)
            MaxId = value
        End Set
    End Property


    ''' <summary>
    ''' Held as a String; nowRun converts with CBool both ways, so set and read it only through that
    ''' Boolean property.
    ''' </summary>
    Private IsRun As String = CBool(False) ' 运行
    Public Property nowRun() As Boolean
        Get
            Return CBool(Me.IsRun)
        End Get
        Set(ByVal value As Boolean)
            Me.IsRun = value
        End Set
    End Property

    Private IsBuy As String = CBool(False) ' VIP版
    Public Property IsVip() As Boolean
        Get
            Return CBool(Me.IsBuy)
        End Get
        Set(ByVal value As Boolean)
            Me.IsBuy = value
        End Set
    End Property

    Private NowSuff As String = "" ' 前缀
    Public Property suff() As String
        Get
            Return Me.NowSuff
        End Get
        Set(ByVal value As String)
            Me.NowSuff = value
        End Set
    End Property

    Public Event Return_Words(ByVal w As BaiKeC)
    Public Event Return_Doinfo(ByVal A As String, ByVal D As DoInfo)
    Public Event Return_Exit(ByVal act As String)


    ''' <summary>
    ''' Counts requests across RndFind, RevFind and OrdFind and is not reset in this class, so the
    ''' 50-request limit without IsVip is shared by every walk this instance runs.
    ''' </summary>
    Private vipRun As Integer = 0
    ''' <summary>
    ''' Runs the chosen walk on the calling thread and returns only when it ends, so nowRun must be
    ''' True beforehand and must be cleared from another thread to stop it.
    ''' </summary>
    Public Sub run() ' 总循环
        Select Case Me.Ftyp
            Case "随机"
                RndFind()
            Case "倒序"
                RevFind()
            Case "正序"
                OrdFind()
            Case "联想"
                LinFind()
            Case Else
                RndFind()
        End Select
    End Sub

    Private Sub RevFind()
        ' Requests ids MaxId - i, so with MaxId 1000000 it goes from 1000000 down to 0, until IsRun
        ' is cleared.
        For i As Integer = 0 To Me.MaxId ' 倒序
            If Not nowRun Then Exit For
            vipRun += 1
            If Not IsVip AndAlso vipRun = 50 Then
                RaiseEvent Return_Exit("Exit")
                Exit For
            End If
            Dim Rand As Integer = CInt(Rnd() * MaxId)
            Dim GetH As New GetSource("http://baike.baidu.com/view/" & MaxId - i & ".htm")
            AddHandler GetH.MyEvents, AddressOf GetH_MyEvents
            ThreadPool.QueueUserWorkItem(AddressOf GetH.GetAll) ' 获得网页源文件
            ' One-second pause per request, ten times the pause of the other walks.
            Thread.Sleep(1000)
        Next


    End Sub

    Private Sub LinFind()
        ' Collects ids: the home page is scanned for text between view/ and .htm, and each hit
        ' arrives in GetI_MyEvents.
        Dim GetI As New GetSource("http://baike.baidu.com/") ' 获得词典展开总条数
        GetI._StrTop = "http://baike.baidu.com/view/"
        GetI._StrBottom = ".htm"
        AddHandler GetI.MyEvents, AddressOf GetI_MyEvents
        ThreadPool.QueueUserWorkItem(AddressOf GetI.GetLabel)
        ' LinRun starts at once while ids are still arriving and waits on ListId for them.
        LinRun()
    End Sub


    Private Sub GetI_MyEvents(ByVal re As String)
        Try
            ' A hit that is not a number fails CInt and is shown in a message box instead of being
            ' added.
            Dim rei As Integer = CInt(re)
            AddList(rei)
        Catch ex As Exception
            MsgBox("ex:" & re)
        End Try
    End Sub

    Private ListId As New List(Of Integer)
    ''' <summary>
    ''' Adds an id only if absent, by a linear scan under the list's lock; a page linking id 12
    ''' twice adds it once, so LinRun visits each id once.
    ''' </summary>
    Private Sub AddList(ByVal Str As Integer)
        SyncLock ListId
            For i As Long = 0 To ListId.Count - 1
                If ListId.Item(i) = Str Then Exit Sub
            Next
            ListId.Add(Str)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Walks ListId by index; each id's page goes both to the entry parser (GetAll to
    ''' GetH_MyEvents) and to the link scan (GetLabel to GetI_MyEvents), so the list grows while it
    ''' is walked.
    ''' </summary>
    Private Sub LinRun()
        Dim i As Integer = 0
        While IsRun
            ' Here the limit counts list positions in this walk, not vipRun.
            If Not IsVip AndAlso i = 50 Then
                RaiseEvent Return_Exit("Exit")
                Exit While
            End If
            ' When the walk catches up with the list it loops again without sleeping, until new
            ' ids arrive or IsRun is cleared.
            If i >= ListId.Count Then
                Continue While
            End If
            Dim Rand As Integer = CInt(Rnd() * MaxId)
            Dim GetC As New GetSource("http://baike.baidu.com/view/" & ListId.Item(i) & ".htm")
            AddHandler GetC.MyEvents, AddressOf GetH_MyEvents
            ThreadPool.QueueUserWorkItem(AddressOf GetC.GetAll)
            Dim GetD As New GetSource("http://baike.baidu.com/view/" & ListId.Item(i) & ".htm")
            AddHandler GetD.MyEvents, AddressOf GetI_MyEvents
            ThreadPool.QueueUserWorkItem(AddressOf GetD.GetLabel)
            i += 1
            Thread.Sleep(100)
        End While

    End Sub

    Private Sub OrdFind()

        ' Runs ids 0 to MaxId in order and stops at the end, at the limit or when IsRun is cleared.
        For i As Integer = 0 To Me.MaxId ' 正序
            If Not nowRun Then Exit For
            vipRun += 1
            If Not IsVip AndAlso vipRun = 50 Then
                RaiseEvent Return_Exit("Exit")
                Exit For
            End If
            Dim Rand As Integer = CInt(Rnd() * MaxId)
            Dim GetH As New GetSource("http://baike.baidu.com/view/" & CStr(i) & ".htm")
            AddHandler GetH.MyEvents, AddressOf GetH_MyEvents
            ThreadPool.QueueUserWorkItem(AddressOf GetH.GetAll)
            Thread.Sleep(100)
        Next


    End Sub

    Private Sub RndFind()
        While IsRun ' 随机
            vipRun += 1
            If Not IsVip AndAlso vipRun = 50 Then
                RaiseEvent Return_Exit("Exit")
                Exit While
            End If
            ' Reseeds from the timer each pass; Rnd in [0,1) scaled by MaxId gives 0.25 × 1000000
            ' = 250000, and CInt rounds, so values near 1 reach MaxId.
            Randomize()
            Dim Rand As Integer = CInt(Rnd() * MaxId)

            Dim GetH As New GetSource("http://baike.baidu.com/view/" & Rand & ".htm")
            AddHandler GetH.MyEvents, AddressOf GetH_MyEvents
            ThreadPool.QueueUserWorkItem(AddressOf GetH.GetAll)
            Thread.Sleep(100)
        End While

    End Sub

    ''' <summary>
    ''' re is a downloaded page's source; parsing runs synchronously on whichever thread raised the
    ''' event.
    ''' </summary>
    Private Sub GetH_MyEvents(ByVal re As String)  '获取某个百科词条
        Dim GetC As New Get_BaiDu_Baike_Words(re)
        AddHandler GetC.MyReturn, AddressOf GetC_MyReturn
        GetC.run()
    End Sub

    ''' <summary>
    ''' Called once per parsed entry with its title and read count; any exception in the
    ''' Return_Words handlers or in setting up Latina is swallowed here.
    ''' </summary>
    Private Sub GetC_MyReturn(ByVal c As BaiKeC) '格式化百科命令
        Try
            RaiseEvent Return_Words(c)

            ' The entry title is Latina's input text; its work is queued on the pool, and each
            ' Settle call is forwarded as Return_Doinfo by getDoinfo_Settle.
            Dim g As Latina = New Latina(c._Words, NowSuff)
            g._Minlen = MinLen
            g._MaxLen = MaxLen
            g._AppIsRun = True
            g._Other = c._Read
            AddHandler g.Settle, AddressOf getDoinfo_Settle
            ThreadPool.QueueUserWorkItem(AddressOf g.GetDoList)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub getDoinfo_Settle(ByVal a As String, ByVal d As DoInfo)
        RaiseEvent Return_Doinfo(a, d)

    End Sub


End Class
