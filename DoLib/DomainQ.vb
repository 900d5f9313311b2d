' Checks a domain's registration over the WHOIS protocol and fills a DoInfo with the result,
' raising ReDoinfo when an entry is ready. DoMainIsReg and DoMainIsRush report registration state,
' while GetDoEmail and GetDoPhone report contact data. Each of these first finds the suffix's
' server in WhoisTable, queries it on TCP port 43 and keeps the lower-cased reply in Dinfo. The
' date, status, e-mail and number extractors then read Dinfo with regular expressions. Dostr turns
' the parsed status into a label, and GetPrice adds an estimated value from a web search count.
Imports System.Text.RegularExpressions

Public Class DomainQ
    ''' <summary>
    ''' Lookup text read by GetServer, which expects entries of the form |suffix,server separated by
    ''' bars.
    ''' </summary>
    Private WhoisTable As String = CyvoTo.WhoisTable.Table
    Private DoName As DoInfo
    ''' <summary>
    ''' Lower-cased reply of the last WHOIS query. Every extractor reads it, so a query method must
    ''' run before any of them.
    ''' </summary>
    Private Dinfo As String
    Public Event ReDoinfo(ByVal Re As DoInfo)
    ''' <summary>
    ''' Query prefix for the agent API. The full domain name is appended, and GetZgsj_MyEvents
    ''' checks the reply for a returninfo value of no.
    ''' </summary>
    Private Zgsj As String = "http://api.zgsj.com/agentserver/assist/?u_name=YOUR_USER_NAME&act=domaincheck&checkTime=20140719180905&checkSum=YOUR_CHECKSUM&d_name="
    ''' <summary>
    ''' Wraps the caller's DoInfo, so all results are written into that object.
    ''' </summary>
    Public Sub New(ByVal Din As DoInfo)
        DoName = Din
    End Sub
    Public Sub New(ByVal Dname As String)
        DoName = New DoInfo(Dname)
    End Sub
    ''' <summary>
    ''' Sends the domain name to the suffix's WHOIS server and collects the whole reply as UTF-8
    ''' text. It returns "ServerErr" when no server is listed for the suffix or when connecting or
    ''' reading throws; callers see this as "servererr" after lower-casing.
    ''' </summary>
    Private Function doWhoisQuery() As String
        Dim WhoisRe As String = ""
        Dim tc As New System.Net.Sockets.TcpClient()
        tc.SendTimeout = 10
        Dim wserver As String = GetServer()
        If wserver = "WhoisErr" Then
            Return "ServerErr"
        End If
        Try
            tc.Connect(wserver, 43)
            Dim tStream As System.Net.Sockets.NetworkStream = tc.GetStream()
            If tStream.CanWrite And tStream.CanRead Then

                Dim d() As Byte = System.Text.Encoding.UTF8.GetBytes(DoName.Dname + vbCrLf)
                tStream.Write(d, 0, d.Length)
                ' A VB array declaration takes an upper bound, so this holds ReceiveBufferSize + 1
                ' bytes, and each read fills at most ReceiveBufferSize of them.
                Dim b(tc.ReceiveBufferSize) As Byte
                Dim numb As Integer = tStream.Read(b, 0, tc.ReceiveBufferSize)
                ' Reading stops at the 0 returned when the server closes the connection.
                Do While numb > 0
                    WhoisRe += System.Text.Encoding.UTF8.GetString(b, 0, numb)
                    numb = tStream.Read(b, 0, tc.ReceiveBufferSize)
                Loop
            ElseIf tStream.CanWrite = False Then
                WhoisRe = "Cannot write data to this stream."
            ElseIf tStream.CanRead = False Then
                WhoisRe = "Cannot read data from this stream."
            End If
        Catch
            WhoisRe = "ServerErr"
        End Try
        tc.Close()
        Return (WhoisRe)
    End Function
    ''' <summary>
    ''' Same exchange as doWhoisQuery, but against a host given by the caller; it is used to follow
    ''' a referral. Its failure text is "Server__Err".
    ''' </summary>
    Private Function doWhoisQuery2(ByVal s As String) As String
        Dim WhoisRe As String = ""
        Dim tc As New System.Net.Sockets.TcpClient()
        tc.SendTimeout = 10
        Try
            tc.Connect(s, 43)
            Dim tStream As System.Net.Sockets.NetworkStream = tc.GetStream()
            If tStream.CanWrite And tStream.CanRead Then

                Dim d() As Byte = System.Text.Encoding.UTF8.GetBytes(DoName.Dname + vbCrLf)
                tStream.Write(d, 0, d.Length)
                Dim b(tc.ReceiveBufferSize) As Byte
                Dim numb As Integer = tStream.Read(b, 0, tc.ReceiveBufferSize)
                Do While numb > 0
                    WhoisRe += System.Text.Encoding.UTF8.GetString(b, 0, numb)
                    numb = tStream.Read(b, 0, tc.ReceiveBufferSize)
                Loop
            ElseIf tStream.CanWrite = False Then
                WhoisRe = "Cannot write data to this stream."
            ElseIf tStream.CanRead = False Then
                WhoisRe = "Cannot read data from this stream."
            End If
        Catch
            WhoisRe = "Server__Err"
        End Try
        tc.Close()
        Return (WhoisRe)
    End Function
    ''' <summary>
    ''' Finds "|" + suffix + "," and returns the text after the comma up to the next bar. A bar is
    ''' appended to the table so that the last entry also ends in one. Example: table "|ab,srv|"
    ''' with suffix "ab" gives p = 1, and the bar search from position 3 finds position 8, so pa =
    ''' 7. Mid then takes 7 - 2 - 2 = 3 characters from position 5, giving "srv". The leading bar
    ''' stops a suffix from matching the tail of a longer one.
    ''' </summary>
    Private Function GetServer()
        Dim p As Integer = 0
        p = InStr(WhoisTable, "|" + DoName.Suffix + ",")
        If p >= 1 Then
            Dim pa As Integer = InStr((p + Len(DoName.Suffix)), WhoisTable & "|", "|") - p
            Dim wserver As String = Mid(WhoisTable, p + 2 + Len(DoName.Suffix), pa - 2 - Len(DoName.Suffix))
            Return (wserver)
        Else
            Return ("WhoisErr")
        End If
    End Function
    ''' <summary>
    ''' Classifies the reply as timed out, unregistered or registered. It fills dates and status for
    ''' registered names, then prices the name and raises ReDoinfo. An exception ends the method
    ''' silently, without raising ReDoinfo.
    ''' </summary>
    Public Sub DoMainIsReg()
        Try
            Dinfo = LCase(doWhoisQuery())

            ' For "wang" an empty reply is not treated as a timeout. It falls through and counts
            ' as unregistered below. The error sentinel is a timeout for every suffix.
            If Dinfo = "servererr" Or (Dinfo = "" And DoName.Suffix <> "wang") Then
                DoName.IsReg = "获取超时"
                ' On a timeout the method skips pricing and does not raise ReDoinfo.
                Return
            End If
            ' Phrases that various registries use for an absent domain, joined as alternatives.
            ' The pattern is lower-cased so that it matches the lower-cased reply.
            Dim str As String = LCase("(No information found in WHOIS|no found|Invalid query or domain name not known in Dot TK Domain Registry|.nl is free|no matching record|Status: free|UNSUPPORTED EXTENSION|Not Registered|no existe|not exist in database|No match|No information available|Not Found|nothing found|referto: whois -h whois.aunic.net -p 43 -s AUNIC -T domain |No such domain|No entries|No data found|is not registered|No data was found|Referencias de Organization No Encontradas|not a registered domain|No Records Found|Sorry - no|not have an entry|domain available for registration)")
            Dim PatWord As Regex = New Regex(str)
            Dim Matched As Boolean = PatWord.IsMatch(Dinfo)
            If Matched Or Dinfo = "" Then
                ' Only IsReg is set here; Status and DoStaStr keep whatever they held before,
                ' unlike in DoMainIsRush.
                DoName.IsReg = "未被注册"
            Else
                DoName.IsReg = "已被注册"
                ' This must run before the .cn check below, which reads RegTime.
                CreationDate()

                ' FormatDate gives "-" (length 1) when no date was parsed and "yyyy-MM-dd" (length
                ' 10) otherwise, so this test catches .cn replies without a usable creation date.
                ' Such names are checked through the agent API on a new thread, and this method
                ' returns at once. GetZgsj_MyEvents then sets the labels and raises the event, and
                ' GetPrice is not called.
                If DoName.Suffix = "cn" And Len(DoName.RegTime) <= 2 Then
                    Dim g As GetSource = New GetSource(Zgsj + DoName.Dname)
                    AddHandler g.MyEvents, AddressOf GetZgsj_MyEvents
                    Dim thrd As New System.Threading.Thread(AddressOf g.GetAll)
                    thrd.Start()
                    Return
                End If
                UpdatedDate()
                ExpirationDate()
                GetStatus()

                ' Dostr reads the Status that GetStatus sets, so it has to come after it.
                Dostr()
            End If
            GetPrice()

            RaiseEvent ReDoinfo(DoName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Variant for snap-up checks: an empty reply counts as a timeout for every suffix, and
    ''' unregistered names get Status "no" and the open label. No price is computed, and there is no
    ''' exception handler, so failures reach the caller.
    ''' </summary>
    Public Sub DoMainIsRush()
        Dinfo = LCase(doWhoisQuery())

        If Dinfo = "" Or Dinfo = "servererr" Then
            DoName.IsReg = "获取超时"
            Return
        End If
        Dim str As String = LCase("(No information found in WHOIS|no found|Invalid query or domain name not known in Dot TK Domain Registry|.nl is free|no matching record|Status: free|UNSUPPORTED EXTENSION|Not Registered|no existe|not exist in database|No match|No information available|Not Found|nothing found|referto: whois -h whois.aunic.net -p 43 -s AUNIC -T domain |No such domain|No entries|No data found|is not registered|No data was found|Referencias de Organization No Encontradas|not a registered domain|No Records Found|Sorry - no|not have an entry|domain available for registration)")
        Dim PatWord As Regex = New Regex(str)
        Dim Matched As Boolean = PatWord.IsMatch(Dinfo)
        If Matched Then
            DoName.IsReg = "未被注册"
            DoName.Status = "no"
            DoName.DoStaStr = "可以抢注"
        Else
            DoName.IsReg = "已被注册"
            CreationDate()
            UpdatedDate()
            ExpirationDate()
            GetStatus()
            Dostr()
        End If
        RaiseEvent ReDoinfo(DoName)
    End Sub
    ''' <summary>
    ''' Handles the reply to the agent API query started in DoMainIsReg. Any reply without the
    ''' returninfo no marker, including error text, marks the name as registered and closed.
    ''' </summary>
    Private Sub GetZgsj_MyEvents(ByVal re As String)
        If InStr(re, "<returninfo>no</returninfo>") > 0 Then
            DoName.IsReg = "未被注册"
            DoName.Status = "no"
            DoName.DoStaStr = "可以抢注"
        Else
            DoName.IsReg = "已被注册"
            DoName.Status = "IsReg"
            DoName.DoStaStr = "不可抢注"
        End If
        RaiseEvent ReDoinfo(DoName)
    End Sub
    ''' <summary>
    ''' Takes the first match of a label followed by three word parts joined by "-" or ".", strips
    ''' the label and the spaces, and formats the rest. For example, "updated date:
    ''' 2015-03-02t10:00:00z" leaves "2015-03-02". Without a match, the "-" placeholder fails CDate
    ''' and the result is "-".
    ''' </summary>
    Private Sub UpdatedDate()
        Dim p As MatchCollection
        Dim pa As Regex
        Dim pattern1 As String
        Dim str As String = "(updated on:|modified:|Updated Date:|changed:|last updated on)"
        pattern1 = str + "\s*\w+(\-|\.)\w+(\-|\.)\d+"

        Dim Re As String = ""
        pa = New Regex((LCase(pattern1)))
        p = pa.Matches(Dinfo)
        If p.Count > 0 Then
            Re = p(0).Value
        End If
        If Re = "" Then
            Re = "-"
        End If
        Dim Pattern As Regex = New Regex((LCase(str + "\s*")))
        Re = Pattern.Replace(Re, "")
        DoName.UpTime = FormatDate(Re)
        pa = Nothing
    End Sub
    ''' <summary>
    ''' Same scheme for creation labels, writing RegTime. Here the pattern also takes one optional
    ''' trailing whitespace character, so "created: 01-jan-2010" leaves "01-jan-2010" plus any
    ''' following space.
    ''' </summary>
    Private Sub CreationDate()
        Dim p As MatchCollection
        Dim pa As Regex
        Dim pattern1 As String
        Dim str As String = "(creation date:|registration date:|Created On:|domain name commencement date:|Registered:|Record created on|created:|Create Date:|created:)"
        pattern1 = str + "\s*\w+(\-|\.)\w+(\-|\.)\d+\s?"

        Dim Re As String = ""
        pa = New Regex((LCase(pattern1)))
        p = pa.Matches(Dinfo)
        If p.Count > 0 Then
            Re = p(0).Value
        End If
        If Re = "" Then
            Re = "-"
        End If
        Dim Pattern As Regex = New Regex((LCase(str + "\s*")))
        Re = Pattern.Replace(Re, "")
        DoName.RegTime = FormatDate(Re)
        pa = Nothing
    End Sub
    ''' <summary>
    ''' Same scheme for expiry labels, writing OverTime; paid-till and free-date also count as
    ''' expiry markers.
    ''' </summary>
    Private Sub ExpirationDate()
        Dim p As MatchCollection
        Dim pa As Regex
        Dim pattern1 As String
        Dim str As String = "(expiration date:|Expires:|expiry date:|expire:|Record expires on|paid-till:|free-date:)"
        pattern1 = str + "\s*\w+(\-|\.)\w+(\-|\.)\d+"

        Dim Re As String = ""
        pa = New Regex((LCase(pattern1)))
        p = pa.Matches(Dinfo)
        If p.Count > 0 Then
            Re = p(0).Value
        End If
        If Re = "" Then
            Re = "-"
        End If
        Dim Pattern As Regex = New Regex((LCase(str + "\s*")))
        Re = Pattern.Replace(Re, "")
        DoName.OverTime = FormatDate(Re)
        pa = Nothing
    End Sub
    ''' <summary>
    ''' Reads the word after "status:". Because \w stops at a non-word character, "status: ok
    ''' (active)" gives "ok". With no match, Status becomes an empty string.
    ''' </summary>
    Private Sub GetStatus()
        Dim p As MatchCollection
        Dim pa As Regex
        Dim pattern1 As String
        Dim Re As String = ""
        pattern1 = "(status:)\s*\w+"
        pa = New Regex(pattern1)
        p = pa.Matches(Dinfo)
        Dim i As Integer
        ' Each pass reads p(0), so the result is the first status line however many there are.
        For i = 0 To p.Count - 1
            Re = p(0).Value
        Next
        pa = Nothing
        Re = LCase(Re)
        Re = Replace(Re, "status:", "")
        Re = Trim(Re)
        DoName.Status = Re

    End Sub
    ''' <summary>
    ''' Returns the first run of lower-case letters, digits, dots and hyphens around an @, or an
    ''' empty string. The class has no upper-case letters, so it depends on Dinfo being lower-cased.
    ''' </summary>
    Private Function GetDoEmReg()
        Dim p As MatchCollection
        Dim pa As Regex
        Dim pattern1 As String
        pattern1 = "[0-9a-z\.\-]*@[0-9a-z\.\-]*"
        Dim Re As String = ""
        pa = New Regex(pattern1)
        p = pa.Matches(Dinfo)
        Dim i As Integer
        For i = 0 To p.Count - 1
            Re = p(0).Value
        Next
        pa = Nothing
        Re = LCase(Re)
        Re = Trim(Re)
        Return Re
    End Function
    ''' <summary>
    ''' For names ending in cn, the address is read from the first reply. For other names, the
    ''' "whois server:" referral is followed and the address is read from that reply. ReDoinfo is
    ''' raised only when an address is found.
    ''' </summary>
    Public Sub GetDoEmail()
        Dim Re As String = ""
        Dinfo = LCase(doWhoisQuery())

        If Right(DoName.Dname, 2) = "cn" Then
            Re = GetDoEmReg()
        Else

            Dim p As MatchCollection
            Dim pa As Regex
            Dim pattern1 As String = "(Whois Server:)\s?[0-9a-z\.\-]*"
            Dim str As String = ""
            pa = New Regex(LCase(pattern1))
            p = pa.Matches(Dinfo)
            Dim i As Integer
            ' Indexing with p(i) means the last referral line in the reply wins.
            For i = 0 To p.Count - 1
                str = p(i).Value
            Next
            If str = "" Then
                Return
            End If
            str = Trim((Replace(str, "whois server:", "")))
            ' The referral reply replaces Dinfo, so GetDoEmReg reads only the second server's
            ' answer.
            Dinfo = LCase(doWhoisQuery2(str))
            Re = GetDoEmReg()
            pa = Nothing
        End If
        If Re <> "" Then
            DoName.Email = Re
            RaiseEvent ReDoinfo(DoName)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first eleven-character run that starts with 1, then 3, 5 or 8, then nine digits,
    ''' or an empty string.
    ''' </summary>
    Private Function GetDoCallReg()
        Dim p As MatchCollection
        Dim pa As Regex
        Dim pattern1 As String
        pattern1 = "1[3|5|8][0-9]{9}"
        Dim Re As String = ""
        pa = New Regex(pattern1)
        p = pa.Matches(Dinfo)
        Dim i As Integer
        For i = 0 To p.Count - 1
            Re = p(0).Value
        Next
        pa = Nothing
        Re = LCase(Re)
        Re = Trim(Re)
        Return Re
    End Function
    ''' <summary>
    ''' Follows the same referral path as GetDoEmail for names not ending in cn, and stores any
    ''' number found in DoName.Email. For names ending in cn, Re stays empty, so nothing is stored
    ''' and no event is raised.
    ''' </summary>
    Public Sub GetDoPhone()
        Dim Re As String = ""
        Dinfo = LCase(doWhoisQuery())
        If Right(DoName.Dname, 2) <> "cn" Then

            Dim p As MatchCollection
            Dim pa As Regex
            Dim pattern1 As String = "(Whois Server:)\s?[0-9a-z\.\-]*"
            Dim str As String = ""
            pa = New Regex(LCase(pattern1))
            p = pa.Matches(Dinfo)
            Dim i As Integer
            For i = 0 To p.Count - 1
                str = p(i).Value
            Next
            If str = "" Then
                Return
            End If
            str = Trim((Replace(str, "whois server:", "")))
            Dinfo = LCase(doWhoisQuery2(str))
            Re = GetDoCallReg()
            pa = Nothing
        End If
        If Re <> "" Then
            DoName.Email = Re
            RaiseEvent ReDoinfo(DoName)
        End If
    End Sub
    ''' <summary>
    ''' Gives the closed label to the listed lock and in-use statuses. The open label goes to
    ''' pendingdelete, "no", an empty status and any status not listed.
    ''' </summary>
    Private Sub Dostr()
        Dim Re As String = "可以抢注"
        Try
            Select Case DoName.Status
                Case "ok"
                    Re = "不可抢注"
                Case "inactive"
                    Re = "不可抢注"
                Case "clientdeleteprohibited"
                    Re = "不可抢注"
                Case "serverdeleteprohibited"
                    Re = "不可抢注"
                Case "clientupdateprohibited"
                    Re = "不可抢注"
                Case "serverupdateprohibited"
                    Re = "不可抢注"
                Case "pendingdelete"
                    Re = "可以抢注"
                Case "pendingtransfer"
                    Re = "不可抢注"
                Case "clienttransferprohibited"
                    Re = "不可抢注"
                Case "servertransferprohibited"
                    Re = "不可抢注"
                Case "clientrenewprohibited"
                    Re = "不可抢注"

                Case "serverrenewprohibited"
                    Re = "不可抢注"
                Case "clienthold"
                    Re = "不可抢注"


                Case "serverhold"
                    Re = "不可抢注"
                Case "pendingverification"
                    Re = "不可抢注"
                Case "no"
                    Re = "可以抢注"
                Case ""
                    Re = "可以抢注"

                Case Else
                    Re = "可以抢注"
            End Select
        Catch ex As Exception
            Re = "可以抢注"
        End Try
        DoName.DoStaStr = Re

    End Sub
    ''' <summary>
    ''' Estimates a value from the search result count for the part of the name before the first
    ''' dot. Ds is everything after that dot, so "abc.com.cn" gives Ds "com.cn", which falls to the
    ''' 0.2 factor for multi-part suffixes.
    ''' </summary>
    Public Sub GetPrice()
        Try
            Dim Dn, Ds As String
            Dn = Left(DoName.Dname, InStr(DoName.Dname, ".") - 1)
            Ds = Right(DoName.Dname, Len(DoName.Dname) - InStr(DoName.Dname, "."))
            Dim url As String = "http://www.baidu.com/s?wd=" + Dn
            Dim geturl As New GetHtml()
            Dim html As String = geturl.GetHTML(url, "UTF-8")
            Dim getv As New GetSource(url)
            ' Extracts the number that sits between the result-count phrase and the counter
            ' character after it.
            Dim tempstr As String = getv.GetDate(html, "百度为您找到相关结果约", "个")
            ' Example: a count of "1,200,000" on a cn name gives 1200000 / 8 = 150000, then 150000
            ' × 0.6 = 90000, stored as "90000.00".
            Dim v As Double = CDbl(tempstr.Replace(",", "")) / 8
            ' The suffix is compared in upper case.
            If UCase(Ds) = "COM" Then
                v = v
            ElseIf UCase(Ds) = "CN" Then
                v = v * 0.6
            ElseIf UCase(Ds) = "NET" Then
                v = v * 0.5
            ElseIf InStr(Ds, ".") <> 0 Then
                v = v * 0.2
            Else
                v = v * 0.3
            End If
            Dim ValStr As String
            ' The value is clamped to the range 500 to 2,000,000, and a trailing + or - marks a
            ' clamped result.
            If v > 2000000 Then
                ValStr = "2000000.00+"
            ElseIf v < 500 Then
                ValStr = "500.00-"
            Else
                ValStr = Format(v, "0.00")
            End If

            DoName._Val = ValStr
        Catch ex As Exception
            ' A name without a dot makes Left receive a length of -1 and throw, and a missing or
            ' non-numeric count makes CDbl throw; both cases end here with 0.
            DoName._Val = (0)
        End Try


    End Sub
    ''' <summary>
    ''' Parses the text with CDate and renders it as yyyy-MM-dd. Any text that CDate rejects,
    ''' including the "-" placeholder, yields "-".
    ''' </summary>
    Private Function FormatDate(ByVal theTime As String) As String
        Dim s As String
        Try
            Dim mytime As DateTime = CDate(theTime)
            s = Format(mytime, "yyyy-MM-dd").ToString
        Catch ex As Exception
            s = "-"
        End Try
        Return s
    End Function
End Class
