''' <summary>
''' A settings form that loads API credentials from an ini file beside the executable, lets the user
''' edit and save them, and then starts a domain rush run. Loading reads the ini on a background
''' thread, and each key/value it reports is passed to the UI thread with Invoke to fill the
''' matching text box. The button saves the settings, checks the required fields and VIP status,
''' then reads RushDomainList.csv on another thread. The list it returns starts a Rush_Domain
''' worker, whose status and log events also reach the UI through Invoke.
''' </summary>
Public Class Reseller
    Dim RushList As New List(Of String)
    Dim RunList As New List(Of CyvoTo.D_info) '存放达到抢注条件的数据；当前执行列表
    Dim ApiSetting As String = Application.StartupPath & "\ResellerClub.ini"
    Public Property _IsVip() As Boolean
        Get
            Return IsVip
        End Get
        Set(value As Boolean)
            IsVip = value
        End Set
    End Property
    Public Property _IsLog() As Boolean
        Get
            Return IsLog
        End Get
        Set(value As Boolean)
            IsLog = value
        End Set
    End Property
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    Dim IsRun As Boolean = False  '是否处于运行中
    Dim Reid, ApiKey, CustomerId, com_reg_contact_id, cn_reg_contact_id, Dpassword As String
    Private Sub Reseller_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim newIni As New CyvoTo.iniClass(ApiSetting)
        AddHandler newIni.MyEvent, AddressOf newIni_MyEvent
        ' ReadAll runs off the UI thread, so MyEvent fires there too, which is why newIni_MyEvent
        ' must use Invoke.
        Call New Threading.Thread(AddressOf newIni.ReadAll).Start()

    End Sub
    Public Event ReturnSoft(ByVal b As Boolean)
    Private Sub newIni_MyEvent(n As String, s As String)  'RichText填充
        Dim fillHandler As New FillText(AddressOf FillSub)  '委托线程
        Me.Invoke(fillHandler, n, s)  'MyBase可以不执行线程
    End Sub
    Private Sub FillSub(ByVal n As String, s As String)
        ' Empty values are skipped, so the box keeps its default prompt text.
        If s = "" Then Exit Sub
        Select Case n
            Case "Reid"
                REID_TEXT._Text = s
            Case "ApiKey"
                APIKET_TEXT._Text = s
            Case "CustomerId"
                CUSTOMER_ID_TEXT._Text = s
            Case "com_reg_contact_id"
                REG_CONTACT_COM._Text = s
            Case "cn_reg_contact_id"
                REG_CONTACT_CN._Text = s
            Case "Dpass"
                DOMAIN_PASSWORD._Text = s
            Case Else

        End Select
    End Sub
    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub
    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        ' A box still showing its default prompt counts as empty. For example, an untouched
        ' REID_TEXT gives Reid = "".
        Reid = IIf(REID_TEXT._Text = REID_TEXT._defaultTxt, "", REID_TEXT._Text)
        ApiKey = IIf(APIKET_TEXT._Text = APIKET_TEXT._defaultTxt, "", APIKET_TEXT._Text)
        CustomerId = IIf(CUSTOMER_ID_TEXT._Text = CUSTOMER_ID_TEXT._defaultTxt, "", CUSTOMER_ID_TEXT._Text)
        com_reg_contact_id = IIf(REG_CONTACT_COM._Text = REG_CONTACT_COM._defaultTxt, "", REG_CONTACT_COM._Text)
        cn_reg_contact_id = IIf(REG_CONTACT_CN._Text = REG_CONTACT_CN._defaultTxt, "", REG_CONTACT_CN._Text)
        Dpassword = IIf(DOMAIN_PASSWORD._Text = DOMAIN_PASSWORD._defaultTxt, "", DOMAIN_PASSWORD._Text)
        ' This gives the saved ini and the rush worker a non-empty password even when the box is
        ' left blank.
        If Dpassword = "" Then Dpassword = "12345678"
        ' All settings are packed into one pipe-separated string of section headers and key=value
        ' items for iniClass to write.
        Dim aStr As String = "[Reseller]|Reid=" & Reid & "|ApiKey=" & ApiKey & "|customer-id=" & CustomerId & _
            "|[UserCom]|reg-contact-id=" & com_reg_contact_id & _
            "|[UserCn]|reg-contact-id=" & cn_reg_contact_id & "|[dPassword]|DOMAIN_PASSWORD=" & Dpassword
        Dim reIniClass As New CyvoTo.iniClass(ApiSetting, aStr)
        ' The save starts before validation, so incomplete input is still written to the ini.
        Call New Threading.Thread(AddressOf reIniClass.reCreatIni).Start()
        ' The domain password is not checked here because it was already defaulted above.
        If Reid = "" Or ApiKey = "" Or CustomerId = "" Or com_reg_contact_id = "" Or cn_reg_contact_id = "" Then
            MsgBox("请确认条目没有空白选项") : Exit Sub
        End If

        ' For non-VIP users, ReturnSoft(False) is raised and no run starts.
        If IsVip = False Then RaiseEvent ReturnSoft(IsVip) : Exit Sub

        ' IsRun is never reset in this form, so later clicks only save the settings and never
        ' start a second run.
        If IsRun = False Then '未运行
            IsRun = True
            Dim Text As New CyvoTo.Text(Application.StartupPath & "\RushDomainList.csv")
            AddHandler Text.ReturnList, AddressOf T_ReturnList
            ' T_ReturnList runs on whichever thread raises ReturnList, which here is the
            ' background reader.
            Call New Threading.Thread(AddressOf Text.GetStrList).Start()
        End If

    End Sub

    Private Sub T_ReturnList(ByVal L As List(Of String))
        RushList = L
        ' The worker gets the credential fields as they were set by the last button click.
        Dim Rdomain As New CyvoTo.Rush_Domain(L) With {._RushApi = 1, ._Reid = Reid, ._ApiKey = ApiKey, ._Userid = CustomerId, ._ComId = com_reg_contact_id, ._CnId = cn_reg_contact_id, ._DoPassword = Dpassword}
        AddHandler Rdomain.MyEvent, AddressOf Rd_MyEvent : AddHandler Rdomain.RunEvent, AddressOf Rd_RunEvent
        Call New Threading.Thread(AddressOf Rdomain.RunRush).Start()

    End Sub
    ''' <summary>
    ''' Both worker events come from the worker thread. Log lines go to PrintWindow1, and status
    ''' text goes to Label1 via Invoke.
    ''' </summary>
    Private Sub Rd_RunEvent(ByVal s As String)
        Dim listHandler As New DelegateHandler_List(AddressOf Listing)
        Me.Invoke(listHandler, s)
    End Sub
    Private Sub Listing(ByVal s As String)
        PrintWindow1.AddNewLi(s)
    End Sub
    Private Sub Rd_MyEvent(ByVal R As String)
        Dim labelHandler As New DelegateHandler_List(AddressOf FillLabel)
        Me.Invoke(labelHandler, R)
    End Sub
    Private Sub FillLabel(ByVal str As String)
        Label1.Text = str
    End Sub

    Public Delegate Sub FillText(ByVal n As String, ByVal str As String)
    Public Delegate Sub DelegateHandler(ByVal DoName As CyvoTo.D_info)    'Rush_Domain传参委托
    Public Delegate Sub DelegateHandler_List(ByVal str As String)     'Puinting日志行输出委托
End Class
