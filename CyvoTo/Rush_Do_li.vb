' Schedules and makes a registration attempt for one domain name. RunRush picks a daily one-hour
' window from the name's suffix and today's date, then WaitRun loops, reporting the seconds left
' before the window and, inside it, queueing a D_Quest check on the thread pool. Each check result
' comes back through Doth_ReDoinfo, which stops the loop, reports, or sends one registration
' through the DomainRegApi chosen by RushApi. The account properties and RushApi must be set
' before RunRush, which blocks its calling thread.
Imports System.Threading

Public Class Rush_Do_li
    Public Delegate Sub RunEventEventHandler(ByVal s As String)
    ''' <summary>
    ''' Carries status text from the wait loop, from check results and from registration replies.
    ''' </summary>
    Public Event RunEvent As RunEventEventHandler

    Public Delegate Sub RunDoEventHandler(ByVal s As String)
    ''' <summary>
    ''' Raised with the name when a check says it can't be registered.
    ''' </summary>
    Public Event RunDo As RunDoEventHandler

    '抢注域名
    Private DoName As CyvoTo.D_info
    '序列基准时间
    Private T0 As String = Year(Now) & "-" & Month(Now) & "-" & Day(Now)
    '抢注开始时间
    Private T1 As Date
    '抢注结束时间
    Private T2 As Date
    '测试状态
    Private IsRun As Object = True
    '注册器账号
    Private Userid As String = ""
    '注册器密码
    Private Password As String = ""
    'DO密码
    Private DoPassword As String = ""
    'CNID
    Private CnID As String = ""
    'COMID
    Private ComID As String = ""
    'PH的APIKEY
    Private ApiKey As String = ""
    'PH的Id
    Private ReId As String = ""
    '注册请求已发送
    Private Rushed As Boolean = False

    ''' <summary>
    ''' Runs on a pool thread, and several calls can overlap because WaitRun queues a new check on
    ''' every pass inside the window. Setting IsRun to False ends WaitRun's loop on its next pass.
    ''' </summary>
    Private Sub Doth_ReDoinfo(ByVal d As CyvoTo.D_info)
        If d.DoStaStr = "不可抢注" Then
            '移除抢注列表
            RaiseEvent RunDo(DoName.Dname)
            RaiseEvent RunEvent("域名：" & d.Dname & "无法进行抢注，已经退出抢注列表  " & Now())
            IsRun = False
        ElseIf d.IsReg = "已被注册" Then
            ' A taken name leaves IsRun set, so checks go on until the window closes.
            RaiseEvent RunEvent("域名：" & d.Dname & "可以进行抢注，程序正进行该域名高速监听  " & Now())
        Else
            ' One registration a name: checks still under way when it is sent answer free too.
            SyncLock Me
                If Rushed Then Exit Sub
                Rushed = True
            End SyncLock
            RaiseEvent RunEvent("域名：" & d.Dname & "已经被删除，程序已发送注册请求到服务器  " & Now())
            ' Cases 0 and 1 replace this instance, while any other RushApi value sends with it as
            ' built here.
            Dim rush As New CyvoTo.DomainRegApi(d.Dname)
            Select Case RushApi
                Case 0
                    rush = New DomainRegApi(d.Dname, Userid, Password, DoPassword)
                Case 1
                    rush = New DomainRegApi(ReId, Userid, ApiKey, d.Dname, ComID, CnID)
                Case 2

                Case 3

                Case 4

            End Select

            ' rush_MyReturn puts DoName's name in front of each reply.
            AddHandler rush.MyReturn, AddressOf rush_MyReturn
            '创建一个线程处理
            ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf rush.RunRush))
        End If
    End Sub

    Private Sub rush_MyReturn(ByVal re As String)
        RaiseEvent RunEvent("域名：" & DoName.Dname & " " & re)
    End Sub

    '运行表序列
    Public Sub RunRush()
        If UCase(DoName.Suffix) = "CN" Then '针对现在CN销户期的特殊处理，抢注时间定在凌晨的4和5点，避开数据更新的时段
            ' T0 is the date when the object was created, and InTime later moves the window
            ' forward one day at a time.
            T1 = T0 & " 04:00:00"
            T2 = T0 & " 05:00:00"
        Else
            If ShiLing() Then
                T1 = T0 & " 03:00:00"
                T2 = T0 & " 04:00:00"
            Else
                T1 = T0 & " 02:00:00"
                T2 = T0 & " 03:00:00"
            End If
        End If
        WaitRun()
    End Sub

    Public Sub New(D As String)
        DoName = New CyvoTo.D_info(D)
    End Sub
    ''' <summary>
    ''' A selects the registration path used in Doth_ReDoinfo, and the other constructor leaves
    ''' RushApi at 0.
    ''' </summary>
    Public Sub New(D As String, A As Integer)
        DoName = New CyvoTo.D_info(D)
        RushApi = A
    End Sub

    ''' <summary>
    ''' True only from T1 up to, but not including, T2. For example, with a 02:00–03:00 window at
    ''' 02:30, D0 is 1800 and D1 is -1800, so the result is True. Once T2 is reached, both times
    ''' move one day on, so later calls wait for the next day's window.
    ''' </summary>
    Private Function InTime() As Boolean
        Dim inT As Boolean = False
        Dim D0 As Long = DateDiff(DateInterval.Second, T1, Now())
        Dim D1 As Long = DateDiff(DateInterval.Second, T2, Now())
        If D0 < 0 Then
            inT = False
        ElseIf D1 < 0 Then
            inT = True
        Else
            T1 = DateAdd(DateInterval.Day, 1, T1)
            T2 = DateAdd(DateInterval.Day, 1, T2)
            inT = False
        End If
        Return inT
    End Function

    '等待运行
    Private Sub WaitRun()
        ' Polls every 200 ms, and each pass inside the window queues a fresh check.
        While IsRun
            Thread.Sleep(200)

            If Not InTime() Then '未到运行时间，发送提示
                ' Stays positive, because after a window ends InTime has already moved T1 to the
                ' next day.
                Dim T As Integer = DateDiff(DateInterval.Second, Now(), T1)
                Dim Str As String = DoName.Dname & " 已进入抢注序列，将在" & T & "秒后执行抢注"
                Debug.Print(T1)
                RaiseEvent RunEvent(Str)
            Else '到运行时间了，调用线程
                Dim runDoMain As New CyvoTo.D_Quest(DoName.Dname)
                AddHandler runDoMain.ReDoinfo, AddressOf Doth_ReDoinfo
                ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf runDoMain.DoMainIsReg))
            End If
        End While
    End Sub

    '获取是否是实零转换期
    Private Function ShiLing() As Boolean
        Dim shiLingN As Boolean = False
        ' Built as text from the current year and converted implicitly. Counting in days makes 27
        ' March count as inside, while 30 October gives D1 = 0 and so returns False.
        Dim StartDay As Date = Year(Now) & "-" & "03-27" '0时
        Dim EndDay As Date = Year(Now) & "-" & "10-30" '5时
        Dim D0 As Long = DateDiff(DateInterval.Day, StartDay, Now())
        Dim D1 As Long = DateDiff(DateInterval.Day, EndDay, Now())
        If D0 < 0 Then
            shiLingN = False
        ElseIf D1 < 0 Then
            shiLingN = True
        Else
            shiLingN = False
        End If
        Return shiLingN
    End Function

    ''' <summary>
    ''' Each property just stores or returns its field. The values are read when a registration is
    ''' sent, not when they are set.
    ''' </summary>
    Public Property _Userid As String
        Set(value As String)
            Userid = value
        End Set
        Get
            Return Userid
        End Get
    End Property

    Public Property _Password As String
        Set(value As String)
            Password = value
        End Set
        Get
            Return Password
        End Get
    End Property

    Public Property _DoPassword As String
        Set(value As String)
            DoPassword = value
        End Set
        Get
            Return DoPassword
        End Get
    End Property

    Public Property _ComId As String
        Set(value As String)
            ComID = value
        End Set
        Get
            Return ComID
        End Get
    End Property

    Public Property _CnId As String
        Set(value As String)
            CnID = value
        End Set
        Get
            Return CnID
        End Get
    End Property

    Public Property _ApiKey As String
        Set(value As String)
            ApiKey = value
        End Set
        Get
            Return ApiKey
        End Get
    End Property

    Public Property _Reid As String
        Set(value As String)
            ReId = value
        End Set
        Get
            Return ReId
        End Get
    End Property

    ''' <summary>
    ''' As a public field it can change after construction, and Doth_ReDoinfo reads it only at send
    ''' time.
    ''' </summary>
    Public RushApi As Integer = 0
End Class
