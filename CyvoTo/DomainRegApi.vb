''' <summary>
''' Registers a domain through one of two remote HTTP interfaces and reports the outcome through the
''' MyReturn event. The constructor that is used sets Api. The four-argument one selects the
''' query-string path (Chaoji, then GetStage), and the six-argument one selects the form-post path
''' (Reseller with setData). The one-argument constructor leaves Api at 0, so it also takes the
''' query-string path, with empty user fields. RunRush must be called after construction; it starts
''' a worker thread and returns at once, so MyReturn arrives later on a background thread. On the
''' post path the raw reply goes through CSysXML on a second thread before it is raised.
''' </summary>
Public Class DomainRegApi
    '抽象调用对象
    Private Api As Integer
    '定义接口地址
    Private ApiUrl As String = "http://chaojizhan.com/api/"
    '定义,域名,操作,用户id,域名密码,参数,参数2,参数3...(变量)
    Private NowD As String = ""
    Private Action As String = ""
    Private Userid As String = ""
    Private PassWord As String = ""
    '分销商注册时所需的参数
    Private auth_userid As String = ""
    Private api_key As String = ""
    Private years As String = "1" '"域名注册年限"
    Private ns1 As String '"域名的名称服务器"
    Private ns2 As String '"域名的名称服务器"
    Private customer_id As String = "" '域名持有者id(可用分销商的id)"
    Private reg_contact_id As String = "" '域名注册上的联系方式id 
    Private admin_contact_id As String = "" '域名管理联系人id
    Private tech_contact_id As String = "" '域名技术联系人id
    Private billing_contact_id As String = "" '域名账单联系人id
    Private invoice_option As String = "KeepInvoice" '"发票类型"
    Private protect_privacy As String = "false" ' "域名隐私保护的选择"
    Private attr_name1 As String = "idnLanguageCode"
    Private attr_value1 As String = "aze"
    Private Dpass As Object
    Private nowDo As String
    Private Reid As String
    Private Host_Url As String = "https://httpapi.com/api/domains/register.xml"
    '注册方法-------------------------------------
    '构造方法{域名,操作,用户ID,密码}
    Public Sub New(ByVal D As String)
        NowD = D
    End Sub
    '老方法
    Public Sub New(ByVal D As String, ByVal U As String, ByVal P As String, ByVal Dp As String)
        NowD = D
        Userid = U
        PassWord = P
        Dpass = Dp
        Api = 0
    End Sub

    ''' <summary>
    ''' The domain's last suffix picks the contact id: "Shop.CN" lowercases to "cn" and uses CNID,
    ''' while anything else uses COMID. The chosen id fills all four contact roles, and U becomes
    ''' the holder id.
    ''' </summary>
    Public Sub New(ByVal R As String, ByVal U As String, ByVal K As String, ByVal D As String, ByVal COMID As String, ByVal CNID As String)
        auth_userid = R
        api_key = K
        NowD = D
        nowDo = LCase(GetDo(NowD))
        Dim ComCId As String
        If nowDo = "cn" Then
            ComCId = CNID
        Else
            ComCId = COMID
        End If
        customer_id = U
        reg_contact_id = ComCId
        admin_contact_id = ComCId
        tech_contact_id = ComCId
        billing_contact_id = ComCId
        Api = 1
    End Sub

    Public Sub RunRush()
        Select Case Api
            Case 0
                Chaoji()
            Case 1
                Reseller()
            Case Else
                Chaoji()
        End Select
    End Sub

    '分销商注册
    Private Sub Reseller()
        Try
            ' setData runs here, so the whole body is built before the thread starts. The label
            ' "string" returns as Lab in PostPara_MyEvents. This Catch only sees failures in
            ' creating the request or starting the thread, and it raises no MyReturn.
            Dim StartPort As New HttpPostGet("string", Host_Url, setData)
            AddHandler StartPort.MyEvents, AddressOf PostPara_MyEvents
            Dim ThreadPort_Start As New Threading.Thread(AddressOf StartPort.PostHttp)
            ThreadPort_Start.Start()
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' The handler is attached before Start so that the parse result cannot be raised before anyone
    ''' listens.
    ''' </summary>
    Private Sub PostPara_MyEvents(ByVal Lab As String, ByVal re As String)
        Dim xmlString As String = re
        Dim CSXML As New CSysXML(xmlString, Lab)
        Dim NewXml As New Threading.Thread(AddressOf CSXML.GetXmlByLine)
        AddHandler CSXML.MyEvents, AddressOf NewXml_MyEvents
        NewXml.Start()
    End Sub

    Private Sub NewXml_MyEvents(ByVal re As String)
        RaiseEvent MyReturn(re)
    End Sub

    ''' <summary>
    ''' ns1 and ns2 are overwritten with fixed hosts on every call and sent unescaped. Years,
    ''' invoice-option and protect-privacy are literals in the body.
    ''' </summary>
    Private Function setData() '设置数据协议
        Dim postData As String = ""
        ns1 = "dns1.parking-page.net"
        ns2 = "dns2.parking-page.net"
        postData += "auth-userid=" & EncodeValue(auth_userid)
        postData += "&api-key=" & EncodeValue(api_key)
        postData += "&domain-name=" & EncodeValue(NowD)
        postData += "&years=1" '"域名注册年限"
        ' The ns key is repeated so that the server receives both name servers as a list.
        postData += "&ns=" & ns1 & "&ns=" & ns2 '"域名的名称服务器"
        postData += "&customer-id=" & EncodeValue(customer_id) '域名持有者id(可用分销商的id)"
        postData += "&reg-contact-id=" & EncodeValue(reg_contact_id)
        postData += "&admin-contact-id=" & EncodeValue(admin_contact_id)
        postData += "&tech-contact-id=" & EncodeValue(tech_contact_id)
        postData += "&billing-contact-id=" & EncodeValue(billing_contact_id)
        postData += "&invoice-option=NoInvoice" '"发票类型"
        postData += "&protect-privacy=false" ' "域名隐私保护的选择"
        Dim nodo As String = LCase(GetDo(NowD))
        ' Only .cn domains get the two extra attribute pairs.
        If nodo = "cn" Then
            postData += "&attr-name1=cnhosting&attr-value1=true&attr-name2=cnhostingclause&attr-value2=yes"
        End If
        Return postData
    End Function

    ''' <summary>
    ''' Returns the text after the last dot; for "shop.example.com" the length is 16 and the last
    ''' dot is at 13, so Right gives "com". With no dot, InStrRev is 0 and the whole string comes
    ''' back; "" gives "".
    ''' </summary>
    Private Function GetDo(ByVal DoName As String)
        Dim endName As String = Right(DoName, Len(DoName) - InStrRev(DoName, "."))
        Return endName
    End Function

    ''' <summary>
    ''' Nothing becomes "", and other values are percent-escaped so that "&amp;" or "=" inside a
    ''' value cannot split a field.
    ''' </summary>
    Private Function EncodeValue(ByVal v As Object) As String
        If v Is Nothing Then Return ""
        Return Uri.EscapeDataString(CStr(v))
    End Function

    '超级站注册
    Private Sub Chaoji()
        ApiUrl = ApiUrl & "domain_reg.asp?action=softdoreg&domain=" & EncodeValue(NowD) & "&userid=" & EncodeValue(Userid) & "&password=" & EncodeValue(PassWord) & "&years=1&dopwd=" & EncodeValue(Dpass)
        GetStage()
    End Sub

    Private Sub GetStage()
        Try
            Dim StartPort As New GetSource(ApiUrl)
            AddHandler StartPort.MyEvents, AddressOf GetZgsj_MyEvents
            Dim ThreadPort_Start As New Threading.Thread(AddressOf StartPort.GetAll)
            ThreadPort_Start.Start()
        Catch ex As Exception
            ' Raised synchronously on the caller's thread, before RunRush returns.
            RaiseEvent MyReturn("SerV_Err")
        End Try
    End Sub

    Private Sub GetZgsj_MyEvents(ByVal re As String)
        RaiseEvent MyReturn(re)
    End Sub

    ''' <summary>
    ''' Raised from worker threads, so handlers that touch UI must marshal back themselves.
    ''' </summary>
    Public Event MyReturn(ByVal re As String)

End Class
