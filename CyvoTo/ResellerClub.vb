''' <summary>
''' Posts a domain-registration request to Host_Url, built from the credentials and contact IDs
''' passed to the constructor, and reports the parsed reply through myEvent. Doreg starts a thread
''' running HttpPostGet.PostHttp and returns at once. The HTTP reply reaches PostPara_MyEvents,
''' which hands it to CSysXML.GetXmlByLine on another thread. The MyEvents output of CSysXML is
''' forwarded unchanged as myEvent, so callers get results only through that event.
''' </summary>
Public Class ResellerClub
    Public Event myEvent(ByVal re As String)

    Private auth_userid As String = ""
    Private api_key As String = ""
    Private domain_name As String = ""
    Private years As String = "1"
    Private ns1 As String = "dns1.parking-page.net"
    Private ns2 As String = "dns2.parking-page.net"
    Private customer_id As String = ""
    Private reg_contact_id As String = ""
    Private admin_contact_id As String = ""
    Private tech_contact_id As String = ""
    Private billing_contact_id As String = ""
    Private invoice_option As String = "KeepInvoice"
    Private protect_privacy As String = "false"
    Private attr_name1 As String = "idnLanguageCode"
    Private attr_value1 As String = "aze"
    Private Host_Url As String = "https://httpapi.com/api/domains/register.xml"

    Public Sub New(ByVal _auth_userid As String, ByVal _api_key As String, ByVal _domain_name As String, ByVal _customer_id As String, ByVal _reg_contact_id As String, ByVal _admin_contact_id As String, ByVal _tech_contact_id As String, ByVal _billing_contact_id As String)
        auth_userid = _auth_userid
        api_key = _api_key
        domain_name = _domain_name
        customer_id = _customer_id
        reg_contact_id = _reg_contact_id
        admin_contact_id = _admin_contact_id
        tech_contact_id = _tech_contact_id
        billing_contact_id = _billing_contact_id
    End Sub
    Public Sub Doreg()
        Try
            ' setData is evaluated here on the caller's thread. This Catch discards only
            ' exceptions raised while building the request or starting the thread, not those on
            ' the post thread.
            Dim req As New HttpPostGet("string", Host_Url, setData)
            ' The handler is attached before Start so that a reply raised early by the thread
            ' cannot be missed.
            AddHandler req.MyEvents, AddressOf PostPara_MyEvents
            Dim PostThread As New Threading.Thread(AddressOf req.PostHttp)
            PostThread.Start()
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub
    Private Sub PostPara_MyEvents(ByVal Lab As String, ByVal re As String)
        Dim xml As String = re
        Dim xmlObj As New CSysXML(xml, Lab)
        Dim XmlThread As New Threading.Thread(AddressOf xmlObj.GetXmlByLine)
        ' As in Doreg, the handler is attached before XmlThread.Start, so no parsed result is
        ' raised before anyone is listening.
        AddHandler xmlObj.MyEvents, AddressOf NewXml_MyEvents
        XmlThread.Start()
    End Sub
    Private Sub NewXml_MyEvents(ByVal re As String)
        RaiseEvent myEvent(re)
    End Sub
    ''' <summary>
    ''' Builds the form-encoded POST body. Values are concatenated without URL encoding, and years,
    ''' invoice-option and protect-privacy are written as fixed literals.
    ''' </summary>
    Private Function setData()
        Dim Back As String = ""
        Back += "auth-userid=" + auth_userid
        Back += "&api-key=" + api_key
        Back += "&domain-name=" + domain_name
        Back += "&years=1"
        ' The ns key is repeated once for each name server.
        Back += "&ns=" + ns1 + "&ns=" + ns2
        Back += "&customer-id=" + customer_id
        Back += "&reg-contact-id=" + reg_contact_id
        Back += "&admin-contact-id=" + admin_contact_id
        Back += "&tech-contact-id=" + tech_contact_id
        Back += "&billing-contact-id=" + billing_contact_id
        Back += "&invoice-option=NoInvoice"
        Back += "&protect-privacy=false"
        Dim dn As String = LCase(GetDo(domain_name))
        ' A suffix of "cn", matched in any case, adds the extra attribute pairs. Both "example.cn"
        ' and "example.com.cn" match, because only the part after the last dot is compared.
        If dn = "cn" Then
            Back += "&attr-name1=cnhosting&attr-value1=true&attr-name2=cnhostingclause&attr-value2=yes"
        End If
        Return Back
    End Function
    ''' <summary>
    ''' 取后缀如.com
    ''' </summary>
    ''' <param name="DoName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDo(ByVal DoName As String)
        ' InStrRev finds the last dot: for "abc.com", Len is 7 and the dot is at 4, so Right takes
        ' 3 characters and returns "com". A name with no dot returns whole, because InStrRev gives
        ' 0.
        Dim Backdo As String = Right(DoName, Len(DoName) - InStrRev(DoName, "."))
        Return Backdo
    End Function


End Class
