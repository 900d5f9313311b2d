Imports CyvoTo
Public Class RushApp
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Event ReturnSoft(ByVal b As Boolean)
    Public Delegate Sub DelegateHandler(DoName As D_info)
    Public Delegate Sub FillText(ByVal n As String, ByVal str As String)
    Public Delegate Sub DelegateHandler_List(str As String)

    Dim RushList As List(Of String) = New List(Of String)
    Dim RunList As List(Of D_info) = New List(Of D_info)
    Dim IsRun As Boolean = False
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    Public Property _Url As String
        Get
            Return WebBox1._Url
        End Get
        Set(ByVal value As String)
            WebBox1._Url = value
        End Set
    End Property
    Public Property _Tit As String
        Get
            Return GroupBox1.Text
        End Get
        Set(ByVal value As String)
            GroupBox1.Text = value
        End Set
    End Property
    Public Property _IsVip As Boolean
        Get
            Return IsVip
        End Get
        Set(ByVal value As Boolean)
            IsVip = value
        End Set
    End Property
    Public Property _IsLog As Boolean
        Get
            Return IsLog
        End Get
        Set(ByVal value As Boolean)
            IsLog = value
        End Set
    End Property
    Private Sub RushApp_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub

    ''' <summary>
    ''' Non-paying users only raise ReturnSoft, always with False, and no file is read.
    ''' </summary>
    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        If (Not IsVip) Then
            RaiseEvent ReturnSoft(IsVip)
        Else
            If (Not IsRun) Then
                ' Set before the thread starts so a second click cannot start another run; nothing
                ' here clears it, so the list is read only once per control.
                IsRun = True
                ' The domain list file is expected next to the executable.
                Dim T As CyvoTo.Text = New CyvoTo.Text(Application.StartupPath & "\RushDomainList.csv")
                AddHandler T.ReturnList, AddressOf T_ReturnList
                ' Reading the file and running the attempts happen off the UI thread so the page
                ' stays responsive.
                Dim Cal As System.Threading.Thread = New System.Threading.Thread(AddressOf T.GetStrList)
                Cal.Start()
            End If
        End If
    End Sub
    Private Sub T_ReturnList(ByVal L As List(Of String))
        RushList = L
        Dim Rd As CyvoTo.Rush_Domain = New CyvoTo.Rush_Domain(L) With {._RushApi = 0, ._Userid = TextBox1._Text, ._Password = TextBox2._Text, ._DoPassword = IIf(DOMAIN_PASSWORD._Text = DOMAIN_PASSWORD._defaultTxt, "12345678", DOMAIN_PASSWORD._Text)}
        AddHandler Rd.MyEvent, AddressOf Rd_MyEvent
        AddHandler Rd.RunEvent, AddressOf Rd_RunEvent
        Dim Cal As System.Threading.Thread = New System.Threading.Thread(AddressOf Rd.RunRush)
        Cal.Start()
    End Sub
    ''' <summary>
    ''' Invoke hands each progress line to the UI thread, because Rush_Domain events can arrive from
    ''' a worker thread and controls may only be touched on the thread that created them.
    ''' </summary>
    Private Sub Rd_RunEvent(ByVal s As String)
        Dim d_listing As DelegateHandler_List = New DelegateHandler_List(AddressOf Listing)
        Me.Invoke(d_listing, s) '改变控件值操作
    End Sub
    Private Sub Listing(ByVal s As String)
        PrintWindow1.AddNewLi(s)
    End Sub
    Private Sub Rd_MyEvent(ByVal R As String)
        Dim d_FillLabel As DelegateHandler_List = New DelegateHandler_List(AddressOf FillLabel)
        Me.Invoke(d_FillLabel, R) '改变控件值操作
    End Sub
    Private Sub FillLabel(ByVal str As String)
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
