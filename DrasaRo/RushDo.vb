' Runs the domain rush from this form. A logged-in click reads RushDomainList.csv on a worker
' thread, and the list it returns starts a Rush_Domain run on a second thread. Progress events
' from that run are passed back to the UI thread with Invoke and shown in PrintWindow1 and Label1.
' IsLog must be set through _IsLog before a run can start, and IsRun keeps a second click from
' starting another run.
Imports CyvoTo

Public Class RushDo

    Public Event ReturnSoft(b As Boolean)

    Dim FordFn As New Ford()
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    ''' <summary>
    ''' Set on the first logged-in click; nothing here clears it, so later clicks do nothing.
    ''' </summary>
    Dim IsRun As Boolean = False
    Public Property _IsVip As Boolean
        Get
            Return IsVip
        End Get
        Set(v As Boolean)
            IsVip = v
        End Set
    End Property
    Public Property _IsLog As Boolean
        Get
            Return IsLog
        End Get
        Set(v As Boolean)
            IsLog = v
        End Set
    End Property
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Call TestPrint()
    End Sub
    Private Sub RushDo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ComboBox1._AllData.Add("线程数：5")
        ComboBox1._AllData.Add("线程数：10")
        ComboBox1._AllData.Add("线程数：15")
        ComboBox1._AllData.Add("线程数：20")
        ' The drop-down is 32 plus one row per item; with 4 items and a _LiHeight of 20 that is 32
        ' + 80 = 112.
        ComboBox1._MaxHeight = 32 + ComboBox1._AllData.Count * ComboBox1._LiHeight

        ComboBox2._AllData.Add("高性能运行")
        ComboBox2._AllData.Add("高速度运行")
        ComboBox2._AllData.Add("自平衡运行")
        ComboBox2._MaxHeight = 32 + ComboBox2._AllData.Count * ComboBox2._LiHeight
    End Sub
    Private Sub TestPrint()
        ' Every 100 ms tick adds the current time to PrintWindow1 until the timer is disabled.
        Timer1.Interval = 100
        Timer1.Enabled = True
    End Sub


    Dim RushList As New List(Of String)
    Private Sub LoadRushList()
        Dim MT As New Text(Application.StartupPath & "\RushDomainList.csv", "")
        AddHandler MT.ReturnDo, AddressOf GetTxt_returnDo
        Dim Rtd As New Threading.Thread(AddressOf MT.GetStrAll)
        Rtd.Start()
    End Sub
    Private Sub GetTxt_returnDo(s As String, d As D_info)
        Try
            ' Only "Edit" updates the UI; "Add" and any other value are ignored, and exceptions
            ' are swallowed.
            Select Case s
                Case "Add"
                Case "Edit"
                    Dim dh As New DelegateHandler(AddressOf FillList)
                    Invoke(dh, d)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub FillList(d As D_info)
        PrintWindow1.AddNewLi(d.Dname & "=" & d.DoStaStr & "=" & Now)
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Call PrintWindow1.AddNewLi(Now)
    End Sub
    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub
    '抢注类 开始
    '1、先检测是否登陆
    '2、启动更新域名列表线程
    '3、启动抢注线程
    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        ' When not logged in, the event reports False to the host and nothing is started.
        If IsLog = False Then
            RaiseEvent ReturnSoft(IsLog)
            Exit Sub
        Else
            If IsRun = False Then

                IsRun = True

                Dim T As New Text(Application.StartupPath & "\RushDomainList.csv")
                AddHandler T.ReturnList, AddressOf T_ReturnList
                ' The file is read off the UI thread, so T_ReturnList runs on that worker thread.
                Dim Rtd As New Threading.Thread(AddressOf T.GetStrList)
                Rtd.Start()

            End If
        End If
    End Sub
    Private Sub T_ReturnList(L As List(Of String))
        RushList = L
        ' If TextBox1 still shows its default text, the fixed fallback password is used instead of
        ' that text.
        Dim Rd As New Rush_Domain(L) With {._DoPassword = IIf(TextBox1._Text = TextBox1._defaultTxt, "12345678", TextBox1._Text)}
        AddHandler Rd.MyEvent, AddressOf Rd_MyEvent
        AddHandler Rd.RunEvent, AddressOf Rd_RunEvent
        Dim Rtd As New Threading.Thread(AddressOf Rd.RunRush)
        Rtd.Start()
    End Sub
    Private Sub Rd_RunEvent(s As String)
        Dim dh As New DelegateHandler_List(AddressOf Me.Listing)
        ' The rush thread raises this event, so Invoke moves the call to the UI thread and blocks
        ' the worker until the line is added.
        Me.Invoke(dh, s)
    End Sub
    Private Sub Listing(s As String)
        PrintWindow1.AddNewLi(s)
    End Sub
    Private Sub Rd_MyEvent(R As String)
        Dim dh As New DelegateHandler_List(AddressOf FillLabel)
        ' Each call replaces Label1's text, so only the latest status stays visible.
        Me.Invoke(dh, R)
    End Sub
    Private Sub FillLabel(str As String)
        Label1.Text = str
    End Sub
    Public Delegate Sub LoadHandler(str As String)

    Public Delegate Sub DelegateHandler(DoName As CyvoTo.D_info)
    Public Delegate Sub DelegateHandler_List(str As String)
End Class
