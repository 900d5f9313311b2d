' Stand-in for the internet servers that the program calls, which these machines cannot reach:
' every WHOIS server (TCP port 43) and the web sites (HTTP port 80, and HTTPS port 443 with the
' certificate standin.pfx that setup.sh makes in the state folder) below. /etc/hosts points their
' names at 127.0.0.1, and this program answers there from its own data files in data/:
' registry.txt (registered domains), baike.txt (encyclopedia entries) and words.txt (a word list).
' Registrations made through the APIs are added to the registry while it runs and logged, one line
' each, to registrations.txt in the folder given as the first argument (default: the current one).
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Web

Module StandIn
    ''' <summary>
    ''' One registered domain. Deleted is the day of its deletion as an offset from today (a
    ''' registry that is always a few days around now), or Nothing when it is not being deleted.
    ''' </summary>
    Class Record
        Public Name, Created, Updated, Expires, Status, Email, Phone As String
        Public Deleted As Integer?
        Function DeleteDay() As Date
            Return If(Deleted Is Nothing, Date.MinValue, Today.AddDays(Deleted.GetValueOrDefault()))
        End Function
        ''' <summary>A domain whose deletion day has passed is free again.</summary>
        Function IsLive() As Boolean
            Return Deleted Is Nothing OrElse Deleted.Value >= 0
        End Function
    End Class

    Private Registry As New Dictionary(Of String, Record)
    Private Entries As New List(Of String())
    Private Words As New List(Of String)
    Private StateDir As String = "."
    Private Lock As New Object
    Private Const Notice As String = "% The data in this WHOIS database is provided for information purposes only." & vbCrLf

    Sub Main(ByVal args() As String)
        If args.Length > 0 Then StateDir = args(0)
        Dim DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        For Each Line As String In File.ReadAllLines(Path.Combine(DataDir, "registry.txt"))
            Dim f() As String = Line.Split("|"c)
            If Line.StartsWith("#") OrElse f.Length < 8 Then Continue For
            Registry(f(0)) = New Record With {.Name = f(0), .Created = f(1), .Updated = f(2), .Expires = f(3), .Status = f(4), .Email = f(5), .Phone = f(6),
                                             .Deleted = If(f(7) = "", CType(Nothing, Integer?), CInt(f(7)))}
        Next
        For Each Line As String In File.ReadAllLines(Path.Combine(DataDir, "baike.txt"))
            If Not Line.StartsWith("#") AndAlso Line.Contains("|") Then Entries.Add(Line.Split("|"c))
        Next
        Words.AddRange(File.ReadAllLines(Path.Combine(DataDir, "words.txt")).Where(Function(w) w.Trim() <> ""))
        Dim Whois As New TcpListener(IPAddress.Loopback, 43)
        Dim Http As New TcpListener(IPAddress.Loopback, 80)
        Dim Https As New TcpListener(IPAddress.Loopback, 443)
        Dim Certificate As New X509Certificate2(Path.Combine(StateDir, "standin.pfx"), "")
        Whois.Start()
        Http.Start()
        Https.Start()
        Call New Thread(Sub() Serve(Whois, AddressOf AnswerWhois)).Start()
        Call New Thread(Sub() Serve(Https, Sub(Client)
                                               Dim Tls As New SslStream(Client.GetStream())
                                               Tls.AuthenticateAsServer(Certificate)
                                               AnswerHttp(Tls, True)
                                               Tls.Close()
                                           End Sub)).Start()
        Console.WriteLine("stand-in listening on 127.0.0.1:43, 127.0.0.1:80 and 127.0.0.1:443")
        Serve(Http, Sub(Client) AnswerHttp(Client.GetStream(), False))
    End Sub

    Private Sub Serve(ByVal Listener As TcpListener, ByVal Answer As Action(Of TcpClient))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub()
                                             Try
                                                 Answer(Client)
                                             Catch ex As Exception
                                                 Console.WriteLine(ex.Message)
                                             Finally
                                                 Client.Close()
                                             End Try
                                         End Sub)
        Loop
    End Sub

    Private Function Find(ByVal Name As String) As Record
        SyncLock Lock
            Dim r As Record = Nothing
            If Registry.TryGetValue(LCase(Name), r) AndAlso r.IsLive() Then Return r
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>Adds a free name to the registry; False when it is taken.</summary>
    Private Function Register(ByVal Name As String, ByVal Log As String) As Boolean
        Name = LCase(Trim(Name))
        SyncLock Lock
            If Name = "" OrElse Not Name.Contains(".") OrElse Find(Name) IsNot Nothing Then Return False
            Dim d As String = Format(Today, "yyyy-MM-dd")
            Registry(Name) = New Record With {.Name = Name, .Created = d, .Updated = d, .Expires = Format(Today.AddYears(1), "yyyy-MM-dd"), .Status = "ok", .Email = "", .Phone = ""}
            File.AppendAllText(Path.Combine(StateDir, "registrations.txt"), Name & "|" & Log & vbLf)
            Return True
        End SyncLock
    End Function

    Private Sub AnswerWhois(ByVal Client As TcpClient)
        Dim Stream As NetworkStream = Client.GetStream()
        Dim Name As String = LCase(Trim(New StreamReader(Stream, Encoding.UTF8).ReadLine()))
        Dim r As Record = Find(Name)
        Dim Sb As New StringBuilder
        If r Is Nothing AndAlso Name.EndsWith(".cn") Then
            ' CNNIC answers a free name with this one short line alone.
            Dim Free() As Byte = Encoding.UTF8.GetBytes("No matching record." & vbCrLf)
            Stream.Write(Free, 0, Free.Length)
            Return
        End If
        If r Is Nothing Then
            Sb.Append("No match for """ & UCase(Name) & """." & vbCrLf & vbCrLf)
        Else
            Sb.Append("Domain Name: " & UCase(r.Name) & vbCrLf)
            If Not r.Name.EndsWith(".cn") Then Sb.Append("Whois Server: localhost" & vbCrLf)
            Sb.Append("Updated Date: " & r.Updated & vbCrLf & "Creation Date: " & r.Created & vbCrLf & "Expiration Date: " & r.Expires & vbCrLf)
            Sb.Append("Status: " & r.Status & vbCrLf)
            If r.Email <> "" Then Sb.Append("Registrant Email: " & r.Email & vbCrLf)
            If r.Phone <> "" Then Sb.Append("Registrant Phone: " & r.Phone & vbCrLf)
            Sb.Append(vbCrLf)
        End If
        Sb.Append(Notice)
        Dim Bytes() As Byte = Encoding.UTF8.GetBytes(Sb.ToString())
        Stream.Write(Bytes, 0, Bytes.Length)
    End Sub

    ''' <summary>One request; Secure tells that it came over HTTPS, which httpapi.com asks for.</summary>
    Private Sub AnswerHttp(ByVal Stream As Stream, ByVal Secure As Boolean)
        Dim Reader As New StreamReader(Stream, Encoding.ASCII)
        Dim Request() As String = Reader.ReadLine().Split(" "c)
        Dim Host As String = "", Length As Integer = 0
        Do
            Dim Header As String = Reader.ReadLine()
            If String.IsNullOrEmpty(Header) Then Exit Do
            Dim p As Integer = Header.IndexOf(":"c)
            Select Case LCase(Header.Substring(0, p))
                Case "host" : Host = LCase(Header.Substring(p + 1).Trim().Split(":"c)(0))
                Case "content-length" : Length = CInt(Header.Substring(p + 1).Trim())
            End Select
        Loop
        Dim Body(Length - 1) As Char
        If Length > 0 Then Reader.ReadBlock(Body, 0, Length)
        Dim Target As String = Request(1)
        Dim PathPart As String = Target.Split("?"c)(0)
        Dim Query = HttpUtility.ParseQueryString(If(Target.Contains("?"), Target.Substring(Target.IndexOf("?"c) + 1), ""), Encoding.UTF8)
        Dim Form = HttpUtility.ParseQueryString(New String(Body), Encoding.UTF8)
        Dim Status As String = "200 OK", Page As String
        Select Case Host & PathPart
            Case "www.baidu.com/s" : Page = BaiduPage(Query("wd"))
            Case "baike.baidu.com/" : Page = BaikeHome()
            Case "baike.baidu.com/api/lemmapv" : Page = "{""pv"":" & Entries(CInt(Val("&H" & Query("id"))) Mod Entries.Count)(1) & ",""dynamic"":0}"
            Case "dict.baidu.com/s" : Page = WordsPage(Query("wd"), 0)
            Case "www.so.com/s" : Page = WordsPage(Query("q"), CInt(Val(Query("pn"))))
            Case "httpapi.com/api/domains/register.xml" : If Secure Then Page = ResellerRegister(Form)
            Case "chaojizhan.com/api/domain_reg.asp", "domainapi.example/api/domain_reg.asp"
                Page = If(Register(Query("domain"), Host & "|" & Query("userid") & "|" & Query("password") & "|" & Query("dopwd")), "Success: " & Query("domain") & " 注册成功", "Failed: " & Query("domain") & " 已被注册")
            Case "domainapi.example/api/DomainIsreg.asp" : Page = If(Find(Query("Dname")) Is Nothing, "no", "yes")
            Case "api.zgsj.com/agentserver/assist/" : Page = "<returninfo>" & If(Find(Query("d_name")) Is Nothing, "no", "yes") & "</returninfo>"
            Case "www.portal.example/api/mark.asp" : Page = If(Query("u") <> "" AndAlso Query("p") <> "", "ConnOk", "ConnErr")
            Case Else
                Page = DownloadPage(Host, PathPart)
                If Page Is Nothing AndAlso Host = "baike.baidu.com" AndAlso PathPart.StartsWith("/view/") Then Page = BaikeEntry(CInt(Val(PathPart.Substring(6))))
        End Select
        If Page Is Nothing Then
            Status = "404 Not Found"
            Page = "not found"
        End If
        Dim Content() As Byte = Encoding.UTF8.GetBytes(Page)
        Dim Head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 " & Status & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & Content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        Stream.Write(Head, 0, Head.Length)
        If Request(0) <> "HEAD" Then Stream.Write(Content, 0, Content.Length)
    End Sub

    ''' <summary>
    ''' A results page whose count grows with how many of the stand-in's names, titles and words
    ''' hold the query's name part.
    ''' </summary>
    Private Function BaiduPage(ByVal Q As String) As String
        Dim Core As String = LCase(If(Q, "")).Replace("site:", "").Replace("""", "").Trim()
        If Core.Contains(".") Then Core = Core.Substring(0, Core.IndexOf("."c))
        Dim Hits As Integer
        SyncLock Lock
            Hits = Registry.Keys.Concat(Words).Concat(Entries.Select(Function(e) e(0))).Count(Function(s) Core <> "" AndAlso (s.Contains(Core) OrElse Core.Contains(s)))
        End SyncLock
        Dim N As Long = Hits * 40960L + Len(Core) * 1024L
        Return "<html><body><div class=""nums"">百度为您找到相关结果约" & Format(N, "#,##0") & "个</div></body></html>"
    End Function

    Private Function BaikeHome() As String
        Dim Sb As New StringBuilder("<html><body><script>lemmaNumCounter.countUpTo(" & Entries.Count & ")</script>")
        For i As Integer = 1 To Entries.Count - 1 Step 3
            Sb.Append("<a href=""http://baike.baidu.com/view/" & i & ".htm"">" & Entries(i)(0) & "</a>")
        Next
        Return Sb.Append("</body></html>").ToString()
    End Function

    ''' <summary>Entry Id (any id up to the count; it wraps round) with links to three others.</summary>
    Private Function BaikeEntry(ByVal Id As Integer) As String
        Dim e() As String = Entries(Id Mod Entries.Count)
        Dim Sb As New StringBuilder("<html><head><title>" & e(0) & "_百度百科</title></head><body><script>var lemma={newLemmaIdEnc:""" & Hex(Id Mod Entries.Count) & """,versionId:" & (Id Mod Entries.Count) + 1 & "}</script>")
        For Each Other As Integer In {Id + 1, Id * 2 + 1, Id + 7}
            Sb.Append("<a href=""http://baike.baidu.com/view/" & (Other Mod Entries.Count) & ".htm"">" & Entries(Other Mod Entries.Count)(0) & "</a>")
        Next
        Return Sb.Append("</body></html>").ToString()
    End Function

    ''' <summary>The words of the list that hold W, ten a page.</summary>
    Private Function WordsPage(ByVal W As String, ByVal Page As Integer) As String
        Dim Found = Words.Where(Function(x) W <> "" AndAlso x.Contains(W)).Skip(Page * 10).Take(10)
        Return "<html><body><ul>" & String.Join("", Found.Select(Function(x) "<li>" & x & "</li>")) & "</ul></body></html>"
    End Function

    ''' <summary>
    ''' The deletion lists: namejet's for one day (names not under .cn), CNNIC's for today and the
    ''' two days after (.cn names), or Nothing for any other address.
    ''' </summary>
    Private Function DownloadPage(ByVal Host As String, ByVal PathPart As String) As String
        Dim Day As Date
        Dim Cn As Boolean = False
        If Host = "www.namejet.com" AndAlso PathPart.StartsWith("/download/") Then
            If Not Date.TryParseExact(PathPart.Substring(10).Replace(".txt", ""), "M-dd-yyyy", Global.System.Globalization.CultureInfo.InvariantCulture, Global.System.Globalization.DateTimeStyles.None, Day) Then Return Nothing
        ElseIf Host = "www.cnnic.cn" Then
            Dim i As Integer = Array.IndexOf({"1todayDel.txt", "future1todayDel.txt", "future2todayDel.txt"}, PathPart.Replace("/download/registar_list/", ""))
            If i < 0 Then Return Nothing
            Day = Today.AddDays(i)
            Cn = True
        Else
            Return Nothing
        End If
        Dim Names As List(Of String)
        SyncLock Lock
            Names = Registry.Values.Where(Function(r) r.DeleteDay() = Day AndAlso r.Name.EndsWith(".cn") = Cn).Select(Function(r) r.Name).ToList()
        End SyncLock
        If Names.Count = 0 Then Return Nothing
        If Not Cn Then Return String.Join(vbCrLf, Names) & vbCrLf
        Return "==========CN域名删除列表==========" & vbCrLf & vbCrLf & "  " & Format(Today, "yyyy-MM-dd") & "  " & vbCrLf & vbCrLf & String.Join(" ", Names.Select(Function(n) "[" & n & "]")) & vbCrLf & "==========END==========" & vbCrLf
    End Function

    ''' <summary>
    ''' register.xml: refuses a request without auth-userid and api-key, registers a free name and
    ''' answers with its status as the last &lt;string&gt; element.
    ''' </summary>
    Private Function ResellerRegister(ByVal Form As Specialized.NameValueCollection) As String
        Dim Name As String = Form("domain-name")
        Dim Result As String
        If Form("auth-userid") = "" OrElse Form("api-key") = "" Then
            Result = "ERROR: auth-userid and api-key are required"
        ElseIf Register(Name, "httpapi.com|" & Form("auth-userid") & "|" & Form("api-key") & "|" & Form("customer-id") & "|" & Form("reg-contact-id")) Then
            Result = "Success"
        Else
            Result = "ERROR: " & Name & " is not available"
        End If
        Return "<?xml version=""1.0""?>" & vbLf & "<hashtable>" & vbLf & "<entry>" & vbLf & "<string>description</string>" & vbLf & "<string>" & Name & "</string>" & vbLf & "</entry>" & vbLf &
               "<entry>" & vbLf & "<string>status</string>" & vbLf & "<string>" & Result & "</string>" & vbLf & "</entry>" & vbLf & "</hashtable>" & vbLf
    End Function
End Module
