' Checks a domain's registration by sending a WHOIS query over TCP port 43 to the server listed
' for its suffix. It then fills a D_info record from the lowercased reply and hands that record
' out through the ReDoinfo event. DoMainIsReg retries the query and matches a set of "not found"
' phrases to decide registration. For registered names it extracts the creation, update and expiry
' dates and the status token, which Dostr then maps to a grab-ability label. GetDoEmail and
' GetDoPhone follow the "whois server:" referral in the first reply to a second server before
' pattern-matching contact data, and GetPrice estimates a price from a web search hit count. All
' parsers read the shared Dinfo field, so each must run after a query has stored it.
Imports System.Net.Sockets
Imports System.DateTime
Imports System.IO
Imports System.Text


Public Class D_Quest
    ''' <summary>
    ''' The record every operation fills in and passes to ReDoinfo; the same instance is raised each
    ''' time, so earlier results stay on it.
    ''' </summary>
    Dim DoName As D_info
    ''' <summary>
    ''' Lowercased text of the latest WHOIS reply; the regex helpers read it, and their patterns are
    ''' lowercased so they can match it.
    ''' </summary>
    Dim Dinfo As String
    Dim Whois As New WhoisTable
    Dim WhoisL As List(Of WhoisServer)
    ''' <summary>
    ''' When set through _GetP, DoMainIsReg also runs GetPrice after deciding registration.
    ''' </summary>
    Dim GetP As Boolean = False
    ''' <summary>
    ''' Count of query attempts; it is never reset, so the ten-attempt limit in DoMainIsReg covers
    ''' all calls on one instance.
    ''' </summary>
    Dim RunTime As Integer = 0
    Dim Zgsj As String = "http://api.zgsj.com/agentserver/assist/?u_name=demoagent&act=domaincheck&checkTime=20140719180905&checkSum=YOUR_CHECKSUM&d_name="
    ''' <summary>
    ''' Both constructors load the suffix-to-server list from a fresh WhoisTable, which GetServer
    ''' searches.
    ''' </summary>
    Public Sub New(ByVal Din As D_info)
        DoName = Din
        WhoisL = Whois._WhoisList
    End Sub
    Public Sub New(ByVal Dname As String)
        DoName = New D_info(Dname)
        WhoisL = Whois._WhoisList
    End Sub
    ''' <summary>
    ''' Linear search of the server list for the entry whose domain equals the name's suffix; the
    ''' first hit wins, and no hit or any exception gives the sentinel "WhoisErr".
    ''' </summary>
    Private Function GetServer()
        Dim Result As String = "WhoisErr"
        Try
            For i As Integer = 0 To WhoisL.Count - 1
                If DoName.Suffix = WhoisL(i)._domain Then
                    Result = WhoisL(i)._WhoisServer
                    Exit For
                End If
            Next
            Return Result
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
            Return "WhoisErr"
        End Try
    End Function

    ''' <summary>
    ''' Sends the name plus CRLF to the suffix's server on port 43 and concatenates reply chunks
    ''' until the server closes the connection. Failures come back as sentinel strings instead of
    ''' exceptions: "ServerErr" for no server or any socket error, and "CannotWrite" or "CannotRead"
    ''' for a one-way stream.
    ''' </summary>
    Private Function doWhoisQuery() As String
        Dim retStr As String = ""

        Dim tcpClient As New System.Net.Sockets.TcpClient()
        tcpClient.SendTimeout = 10
        Dim A As String = GetServer()
        If A = "WhoisErr" Then
            Return "ServerErr"
        End If
        Try
            tcpClient.Connect(A, 43)
            Dim netStream As System.Net.Sockets.NetworkStream = tcpClient.GetStream()
            If (netStream.CanWrite And netStream.CanRead) Then
                Dim querry As Byte() = System.Text.Encoding.UTF8.GetBytes(DoName.Dname + Chr(13) + Chr(10))
                netStream.Write(querry, 0, querry.Length)
                ' VB array bounds are inclusive, so this holds ReceiveBufferSize + 1 bytes, one
                ' more than each Read asks for.
                Dim bytes As Byte() = New Byte(tcpClient.ReceiveBufferSize) {}
                Dim numBytesRead As Integer = netStream.Read(bytes, 0, tcpClient.ReceiveBufferSize)

                While True
                    ' The 0 returned once the server closes ends the loop.
                    If numBytesRead < 1 Then

                        Exit While
                    End If
                    retStr = retStr + System.Text.Encoding.UTF8.GetString(bytes, 0, numBytesRead)
                    numBytesRead = netStream.Read(bytes, 0, tcpClient.ReceiveBufferSize)
                End While
                netStream.Close()

            Else
                If (Not netStream.CanWrite) Then
                    retStr = "CannotWrite"

                ElseIf (Not netStream.CanRead) Then
                    retStr = "CannotRead"

                End If
            End If
        Catch

            retStr = "ServerErr"

        End Try

        tcpClient.Close()

        Return retStr

    End Function

    ''' <summary>
    ''' Does the same exchange as doWhoisQuery, but against the host passed in, and is used for
    ''' referral servers. Its sentinels differ ("Server__Err" and full sentences), and callers only
    ''' feed the result to pattern matches.
    ''' </summary>
    Private Function doWhoisQuery2(ByVal s As String) As String
        Dim retStr As String = ""

        Dim tcpClient As New System.Net.Sockets.TcpClient
        tcpClient.SendTimeout = 10
        Try
            tcpClient.Connect(s, 43)

            Dim netStream As System.Net.Sockets.NetworkStream = tcpClient.GetStream()
            If (netStream.CanWrite And netStream.CanRead) Then
                Dim querry As Byte() = System.Text.Encoding.UTF8.GetBytes(DoName.Dname + Chr(13) + Chr(10))
                netStream.Write(querry, 0, querry.Length)
                Dim bytes As Byte() = New Byte(tcpClient.ReceiveBufferSize) {}
                Dim numBytesRead As Integer = netStream.Read(bytes, 0, tcpClient.ReceiveBufferSize)

                While True
                    If numBytesRead < 1 Then

                        Exit While
                    End If
                    retStr = retStr + System.Text.Encoding.UTF8.GetString(bytes, 0, numBytesRead)
                    numBytesRead = netStream.Read(bytes, 0, tcpClient.ReceiveBufferSize)


                End While
            Else
                If (Not netStream.CanWrite) Then
                    retStr = "Cannot write data to this stream."

                ElseIf (Not netStream.CanRead) Then
                    retStr = "Cannot read data from this stream."

                End If
            End If
        Catch

            retStr = "Server__Err"

        End Try

        tcpClient.Close()

        Return retStr

    End Function
    ''' <summary>
    ''' Runs the registration check and raises ReDoinfo with the outcome; any exception is
    ''' swallowed, and then no event is raised.
    ''' </summary>
    Public Sub DoMainIsReg()
        Try
            ' Up to ten attempts, one second apart, stopping at the first non-empty reply.
            ' "ServerErr" is non-empty, so a connection failure stops the loop at once and is
            ' caught by the check below.
            While (RunTime < 10)
                Dinfo = LCase(doWhoisQuery())
                RunTime += 1
                Debug.Print(DoName.Dname & "=" & RunTime & ":" & Dinfo)
                Threading.Thread.Sleep(1000)
                If Dinfo <> "" And Dinfo <> Nothing Then
                    Exit While
                End If
            End While
            ' An empty reply after all attempts, or the lowercased failure sentinel, marks the
            ' name as timed out and unactionable and returns early without parsing.
            If Dinfo = "" Or Dinfo = Nothing Or Dinfo = "servererr" Then

                DoName.IsReg = "获取超时"
                DoName.Action = "无法操作"
                DoName.DoStaStr = "不可抢注"
                RaiseEvent ReDoinfo(DoName)
                Exit Sub
            End If
            ' Alternation of phrases that registries print for an unregistered name; it is
            ' lowercased to match Dinfo, and a match anywhere in the reply counts as free.
            Dim regStr As String = LCase("(No information found in WHOIS|no found|Invalid query or domain name not known in Dot TK Domain Registry|.nl is free|no matching record|Status: free|UNSUPPORTED EXTENSION|Not Registered|no existe|not exist in database|No match|No information available|Not Found|nothing found|referto: whois -h whois.aunic.net -p 43 -s AUNIC -T domain |No such domain|No entries|No data found|is not registered|No data was found|Referencias de Organization No Encontradas|not a registered domain|No Records Found|Sorry - no|not have an entry|domain available for registration)")
            Dim regex As New System.Text.RegularExpressions.Regex(regStr)


            Dim mc As System.Text.RegularExpressions.Match = regex.Match(Dinfo)


            If mc.Success Then
                DoName.IsReg = "未被注册"
                DoName.Action = "立即注册"
                DoName.DoStaStr = "可以抢注"
            Else
                DoName.IsReg = "已被注册"
                DoName.Action = "无法注册"
                ' Dates and status are only parsed for registered names. GetStatus must precede
                ' Dostr, which reads the Status it sets.
                CreationDate()
                UpdatedDate()
                ExpirationDate()
                GetStatus()
                Dostr()
            End If
            If GetP = True Then
                GetPrice()
            End If

            RaiseEvent ReDoinfo(DoName)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Decides registration from an XML-style reply: the "&lt;returninfo&gt;no&lt;/returninfo&gt;"
    ''' marker means unregistered and sets Status "no", and anything else counts as registered.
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
    ''' Finds the first label-plus-date match, strips the label and stores the date normalized by
    ''' FormatDate. With no match, mc(0) throws, the catch ignores it, and UpTime keeps its earlier
    ''' value. For example, "updated date: 2015-03-09" leaves "2015-03-09".
    ''' </summary>
    Private Sub UpdatedDate()
        Try
            Dim uptimestr As String = "(updated on:|modified:|Updated Date:|changed:|last updated on)"
            ' The date part is three word tokens joined by "-" or ".", such as 2015-03-09 or
            ' 09-mar-2015.
            Dim regStr As String = uptimestr + "\s*\w+(\-|\.)\w+(\-|\.)\d+"
            Dim uptime As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(LCase(regStr))
            Dim mc As System.Text.RegularExpressions.MatchCollection = regex.Matches(Dinfo)
            uptime = mc(0).Value
            If uptime = "" Or uptime = Nothing Then uptime = "-"
            uptime = New System.Text.RegularExpressions.Regex(LCase(uptimestr + "\s*")).Replace(uptime, "")
            DoName.UpTime = Me.FormatDate(uptime)
            regex = Nothing
        Catch ex As Exception
            ex = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Same extraction as UpdatedDate with a longer list of labels, writing RegTime.
    ''' </summary>
    Private Sub CreationDate()
        Try
            Dim uptimestr As String = "(creation date:|registration date:|registration time:|Created On:|domain name commencement date:|Registered:|Record created on|created:|Create Date:|created:)"
            Dim regStr As String = uptimestr + "\s*\w+(\-|\.)\w+(\-|\.)\d+\s?"
            Dim uptime As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(LCase(regStr))


            Dim mc As System.Text.RegularExpressions.MatchCollection = regex.Matches(Dinfo)
            uptime = mc(0).Value
            If uptime = "" Or uptime = Nothing Then uptime = "-"
            uptime = New System.Text.RegularExpressions.Regex(LCase(uptimestr + "\s*")).Replace(uptime, "")
            DoName.RegTime = Me.FormatDate(uptime)
            regex = Nothing
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same extraction for the expiry date, written to OverTime.
    ''' </summary>
    Private Sub ExpirationDate()
        Try
            Dim uptimestr As String = "(expiration date:|Expires:|expiry date:|expire:|Record expires on|expiration time:|paid-till:|free-date:)"
            Dim regStr As String = uptimestr + "\s*\w+(\-|\.)\w+(\-|\.)\d+"
            Dim uptime As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(LCase(regStr))


            Dim mc As System.Text.RegularExpressions.MatchCollection = regex.Matches(Dinfo)
            uptime = mc(0).Value
            If uptime = "" Or uptime = Nothing Then uptime = "-"
            uptime = New System.Text.RegularExpressions.Regex(LCase(uptimestr + "\s*")).Replace(uptime, "")
            DoName.OverTime = Me.FormatDate(uptime)
            regex = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores the word after the first "status:" in the reply, lowercased. The loop always reads
    ''' mc(0), so later status lines are ignored, and no match leaves Status empty. For example,
    ''' "status: ok" gives "ok".
    ''' </summary>
    Private Sub GetStatus()
        Try
            Dim uptimestr As String = "(status:)\s*\w+"

            Dim StatusStr As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(uptimestr)
            Dim regex2 As New System.Text.RegularExpressions.Regex(uptimestr)


            Dim mc As System.Text.RegularExpressions.MatchCollection = regex2.Matches(Dinfo)
            For i = 0 To mc.Count - 1
                StatusStr = mc(0).Value
            Next

            regex = Nothing

            StatusStr = LCase(StatusStr)
            StatusStr = Replace(StatusStr, "status:", "")
            StatusStr = Trim(StatusStr)


            DoName.Status = StatusStr
            regex2 = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Function GetDoEmReg()
        Try
            Dim uptimestr As String = "(registrant|tech|admin|registrant contact|)\s*(email)\s*(:)?\s*"
            Dim re2 As String = "[0-9a-z\.\-]*@[0-9a-z\.\-]*"
            Dim redata As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(uptimestr & re2)


            Dim mc As System.Text.RegularExpressions.MatchCollection = regex.Matches(Dinfo)
            For i = 0 To mc.Count - 1
                redata = mc(mc.Count - 1).Value
            Next
            redata = LCase(redata)
            redata = System.Text.RegularExpressions.Regex.Replace(redata, uptimestr, "")
            redata = Trim(redata)
            If redata = "" Then Return "无法获取"
            Return redata
        Catch ex As Exception
            Return "获取超时"
        End Try
    End Function
    ''' <summary>
    ''' For names ending in "cn", the email is parsed from the first server's reply; for others, the
    ''' last "whois server:" referral is queried and parsed instead. The label "out" is reached on
    ''' every path, so ReDoinfo is always raised, including after the catch.
    ''' </summary>
    Public Sub GetDoEmail()
        Try
            Dim Remail As String = ""
            Dinfo = LCase(doWhoisQuery())
            ' Right(..., 2) tests only the last two characters, so any name ending in cn takes
            ' this branch.
            If Right(DoName.Dname, 2) = "cn" Then
                Remail = GetDoEmReg()
            Else
                Dim uptimestr As String = "(Whois Server:)\s?[0-9a-z\.\-]*"

                Dim reStr As String = ""
                Dim regex As New System.Text.RegularExpressions.Regex(LCase(uptimestr))


                Dim mc As System.Text.RegularExpressions.MatchCollection = regex.Matches(Dinfo)
                For i = 0 To mc.Count - 1
                    reStr = mc(i).Value

                Next
                ' Without a referral line there is nowhere to look, so the email is marked
                ' unavailable and the parse is skipped.
                If reStr = "" Then
                    DoName.Email = "无法获取"
                    GoTo out
                Else
                    reStr = Trim(Replace(reStr, "whois server:", ""))
                    Dinfo = LCase(doWhoisQuery2(reStr))
                    Remail = GetDoEmReg()
                    regex = Nothing
                End If
            End If
            If Remail <> "" Then DoName.Email = Remail
        Catch ex As Exception
            DoName.Email = "获取超时"
        End Try
out:    RaiseEvent ReDoinfo(DoName)
    End Sub
    ''' <summary>
    ''' Returns the first 11-digit run that begins with 1 and whose second character is 3, 5, 7, 8
    ''' or "|", or an empty string. The bracket is a character class, so the "|" in it is literal.
    ''' </summary>
    Private Function GetDoCallReg()
        Try
            Dim uptimestr As String = "1[3|5|8|7][0-9]{9}"

            Dim redata As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(uptimestr)
            Dim regex2 As New System.Text.RegularExpressions.Regex(uptimestr)


            Dim mc As System.Text.RegularExpressions.MatchCollection = regex2.Matches(Dinfo)
            For i = 0 To mc.Count - 1
                redata = mc(0).Value
            Next
            regex = Nothing
            redata = LCase(redata)
            redata = Trim(redata)
            Return redata
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Follows the referral server as GetDoEmail does, but names ending in "cn" get a fixed message
    ''' without any query. Any result shorter than three characters, such as the empty string from
    ''' GetDoCallReg, becomes the "no phone bound" message before ReDoinfo is raised.
    ''' </summary>
    Public Sub GetDoPhone()
        Dim reStr As String = "---"

        If Right(DoName.Dname, 2) <> "cn" Then
            Dinfo = LCase(doWhoisQuery())
            Dim uptimestr As String = "(Whois Server:)\s?[0-9a-z\.\-]*"

            Dim str As String = ""
            Dim regex As New System.Text.RegularExpressions.Regex(LCase(uptimestr))

            Dim mc As System.Text.RegularExpressions.MatchCollection = regex.Matches(Dinfo)
            For i = 0 To mc.Count - 1
                str = mc(i).Value

            Next
            ' Appending a space and then trimming makes this true exactly when no referral line
            ' was found.
            If Trim(str & " ") = "" Then
                reStr = "该域名没有绑定手机"
            Else
                str = Trim(Replace(str, "whois server:", ""))
                Dinfo = "无法获取手机号码"
                Dinfo = LCase(doWhoisQuery2(str))

                reStr = GetDoCallReg()
                regex = Nothing
            End If
        Else
            reStr = "CN域名无法获取手机号码"

        End If
        If Len(reStr) < 3 Then reStr = "该域名没有绑定手机"
        Debug.Print(reStr)
        DoName._Phone = reStr
        RaiseEvent ReDoinfo(DoName)
    End Sub
    ''' <summary>
    ''' Maps the Status token to a grab-ability label: "pendingdelete", "no", empty and any unlisted
    ''' token give "可以抢注", and every other listed token gives "不可抢注". Tokens are compared in
    ''' lowercase, as GetStatus stores them.
    ''' </summary>
    Private Sub Dostr()
        Dim destr As String = "可以抢注"
        Try

            Select Case DoName.Status
                Case "ok"
                    destr = "不可抢注"
                Case "inactive"
                    destr = "不可抢注"
                Case "clientdeleteprohibited"
                    destr = "不可抢注"
                Case "serverdeleteprohibited"
                    destr = "不可抢注"
                Case "clientupdateprohibited"
                    destr = "不可抢注"
                Case "serverupdateprohibited"
                    destr = "不可抢注"
                Case "pendingdelete"
                    destr = "可以抢注"
                Case "pendingtransfer"
                    destr = "不可抢注"
                Case "clienttransferprohibited"
                    destr = "不可抢注"
                Case "servertransferprohibited"
                    destr = "不可抢注"
                Case "clientrenewprohibited"
                    destr = "不可抢注"
                Case "serverrenewprohibited"
                    destr = "不可抢注"
                Case "clienthold"
                    destr = "不可抢注"
                Case "serverhold"
                    destr = "不可抢注"
                Case "pendingverification"
                    destr = "不可抢注"
                Case "no"
                    destr = "可以抢注"
                Case ""
                    destr = "可以抢注"
                Case Else
                    destr = "可以抢注"
            End Select
        Catch ex As Exception
            destr = "可以抢注"
        End Try


        DoName.DoStaStr = destr
    End Sub

    ''' <summary>
    ''' Estimates a price from a search hit count for the part before the first dot. The count is
    ''' divided by 8 and scaled by suffix (com ×1, cn ×3/5, net ×1/2, multi-part such as com.cn
    ''' ×1/5, others ×1/3). It is then capped to "2000000.00+" above 2,000,000 and "500.00-" below
    ''' 500. For example, 1,200,000 hits for abc.net gives 150,000 × 1/2 = 75,000, shown as
    ''' "75000.00". Errors, including a name without a dot, set _Price to 0, and ReDoinfo is raised
    ''' either way.
    ''' </summary>
    Public Sub GetPrice()
        Try
            Dim NamePart As String = Left(DoName.Dname, InStr(DoName.Dname, ".") - 1)
            Dim tag As String = Right(DoName.Dname, Len(DoName.Dname) - InStr(DoName.Dname, "."))
            Dim url As String = "http://www.baidu.com/s?wd=" & NamePart
            Dim webhtml As New GetHtml
            Dim html As String = webhtml.GetHTML(url, "UTF-8")
            Dim get_html As New GetSource(url)
            ' The count is the text between the two given markers in the page; commas are removed
            ' before the implicit conversion to Double.
            Dim re As String = get_html.GetDate(html, "百度为您找到相关结果约", "个")
            Dim No As Double = re.Replace(",", "") / 8
            If UCase(tag) = "COM" Then
                No = No
            ElseIf UCase(tag) = "CN" Then
                No = No * (3 / 5)
            ElseIf UCase(tag) = "NET" Then
                No = No * (1 / 2)
            ElseIf InStr(tag, ".") <> 0 Then
                No = No * (1 / 5)
            Else
                No = No * (1 / 3)
            End If
            Dim Re1 As String = ""
            If No > 2000000 Then
                Re1 = "2000000.00+"
            ElseIf No < 500 Then
                Re1 = "500.00-"
            Else
                Re1 = Format(No, "0.00")
            End If

            DoName._Price = Re1
        Catch ex As Exception
            DoName._Price = 0
        End Try
        RaiseEvent ReDoinfo(DoName)
    End Sub
    ''' <summary>
    ''' Parses with CDate and reformats as yyyy-MM-dd; anything CDate rejects, such as the "-"
    ''' fallback, yields "-".
    ''' </summary>
    Private Function FormatDate(ByVal theTime As String) As String
        Dim retStr As String
        Try
            Dim tmpDate As DateTime = CDate(theTime)
            retStr = Format(tmpDate, "yyyy-MM-dd").ToString
        Catch e As Exception
            retStr = "-"
        End Try
        Return retStr
    End Function
    ''' <summary>
    ''' Raised with the shared DoName after each public operation finishes.
    ''' </summary>
    Public Event ReDoinfo(ByVal Re As D_info)
    Public Property _GetP() As Boolean
        Get
            Return GetP
        End Get
        Set(ByVal value As Boolean)
            GetP = value
        End Set
    End Property
End Class
