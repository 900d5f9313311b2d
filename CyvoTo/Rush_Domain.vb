''' <summary>
''' Starts one Rush_Do_li worker per domain name on the thread pool and tracks which names are still
''' outstanding. RunRush copies the settings held in the properties into each worker, so those
''' properties must be set before it is called. Each worker reports its name through RunDo, which
''' drops the name from RunList and raises MyEvent with the total and remaining counts. RunEvent
''' messages from the workers are relayed unchanged.
''' </summary>
Public Class Rush_Domain
    ''' <summary>
    ''' Holds the caller's list itself, not a copy, so its Count in the progress message follows any
    ''' later changes the caller makes.
    ''' </summary>
    Private RushList As New List(Of String)
    ''' <summary>
    ''' Shared by RunRush and the pool threads reporting through RunLI, hence the SyncLock on it in
    ''' both.
    ''' </summary>
    Private RunList As New List(Of D_info)
    Private RunSta As Integer = 0
    Private Userid As String = "", Password As String = "", DoPassword As String = "", CnID As String = "", ComID As String = "", ApiKey As String = "", ReId As String = ""
    ''' <summary>
    ''' Passed to each Rush_Do_li constructor together with the name.
    ''' </summary>
    Private RushApi As Integer = 0
    Public Event MyEvent(ByVal S As String)
    Public Event RunEvent(ByVal s As String)

    Property _RushApi As Integer
        Get
            Return RushApi
        End Get
        Set(ByVal value As Integer)
            RushApi = value
        End Set
    End Property

    Property _Userid As String
        Get
            Return Userid
        End Get
        Set(ByVal value As String)
            Userid = value
        End Set
    End Property

    Property _Password As String
        Get
            Return Password
        End Get
        Set(ByVal value As String)
            Password = value
        End Set
    End Property

    Property _DoPassword As String
        Get
            Return DoPassword
        End Get
        Set(ByVal value As String)
            DoPassword = value
        End Set
    End Property

    Property _ComId As String
        Get
            Return ComID
        End Get
        Set(ByVal value As String)
            ComID = value
        End Set
    End Property


    Property _CnId As String
        Get
            Return CnID
        End Get
        Set(ByVal value As String)
            CnID = value
        End Set
    End Property


    Property _ApiKey As String
        Get
            Return ApiKey
        End Get
        Set(ByVal value As String)
            ApiKey = value
        End Set
    End Property

    Property _Reid As String
        Get
            Return ReId
        End Get
        Set(ByVal value As String)
            ReId = value
        End Set
    End Property
    ''' <summary>
    ''' Builds one D_info per name, in list order. Duplicate names give duplicate entries, and each
    ''' report through RunLI removes only one of them.
    ''' </summary>
    Public Sub New(ByVal L As List(Of String))
        RushList = L
        For i As Integer = 0 To L.Count - 1
            RunList.Add(New D_info(L(i)))
        Next
    End Sub

    Public Sub RunRush()
        ' An exception here stops queuing the remaining domains and is not reported. The loop walks
        ' a copy, since finished attempts leave RunList meanwhile.
        Try
            Dim Queue() As D_info
            SyncLock RunList : Queue = RunList.ToArray() : End SyncLock
            For i As Integer = 0 To Queue.Length - 1
                ' Settings are read here, at queue time, so changes made afterwards affect only
                ' names not yet queued.
                Dim temp As New Rush_Do_li(Queue(i).Dname, RushApi)
                temp._ApiKey = ApiKey
                temp._CnId = CnID
                temp._ComId = ComID
                temp._DoPassword = DoPassword
                temp._Password = Password
                temp._Userid = Userid
                temp._Reid = ReId
                AddHandler temp.RunEvent, AddressOf Doth_RunEvent
                AddHandler temp.RunDo, AddressOf RunLI
                Threading.ThreadPool.QueueUserWorkItem(Sub() temp.RunRush)
                System.Threading.Thread.Sleep(100)
            Next
        Catch ex As Exception

        End Try
        Debug.Print(RunList.Count)

    End Sub
    ''' <summary>
    ''' Removes the first entry with the reported name. A name not in the list gives index -1, and
    ''' RemoveAt throws. Pool threads that report at once take turns.
    ''' </summary>
    Private Sub RunLI(ByVal D As String)
        SyncLock RunList : RunList.RemoveAt(RunList.FindIndex(Function(x As D_info) x.Dname = D)) : End SyncLock
        ' Progress text with the total number of names and the count still left in RunList.
        RaiseEvent MyEvent("数据进度：总数据（" & RushList.Count & "），可抢注（" & RunList.Count & "）")
    End Sub

    Private Sub Doth_RunEvent(ByVal s As String)
        RaiseEvent RunEvent(s)
    End Sub
End Class
