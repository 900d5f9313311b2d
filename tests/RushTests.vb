Imports System.IO
Imports System.Reflection
Imports CyvoTo

Public Class RushTests
    <Fact>
    Public Sub ResellerSettingsAreSavedAndReadBack()
        Dim Ini As String = Path.Combine(Path.GetTempPath(), "ResellerClub" & Now.Ticks & ".ini")
        ' Sections are written in brackets and keys as name=value, all separated by |; reCreatIni
        ' writes them out, and the wait covers a write that has not finished yet.
        Dim Save As New iniClass(Ini, "[Reseller]|Reid=7001|ApiKey=k-1|customer-id=c9|[UserCom]|reg-contact-id=11|[UserCn]|reg-contact-id=22|[dPassword]|DOMAIN_PASSWORD=pw")
        Save.reCreatIni()
        Assert.True(WaitFor(Function() File.Exists(Ini) AndAlso File.ReadAllText(Ini).Contains("pw")))
        Dim Read As New iniClass(Ini)
        Assert.Equal("k-1", Read.INIRead(Ini, "Reseller", "ApiKey"))
        Dim All As New Dictionary(Of String, String)
        ' ReadAll raises MyEvent with names of its own, so reg-contact-id from [UserCn] arrives as
        ' cn_reg_contact_id and DOMAIN_PASSWORD arrives as Dpass.
        AddHandler Read.MyEvent, Sub(n, s) All(n) = s
        Read.ReadAll()
        Assert.Equal("22", All("cn_reg_contact_id"))
        Assert.Equal("pw", All("Dpass"))
        Read.INIWrite(Ini, "Reseller", "Reid", "7002")
        Assert.Equal("7002", Read.INIRead(Ini, "Reseller", "Reid"))
        Assert.Equal("c9", Read.INIRead(Ini, "Reseller", "customer-id"))
    End Sub

    ''' <summary>
    ''' Hands a name that WHOIS reports free to a queued rush entry, as its check does once the
    ''' deletion window opens.
    ''' </summary>
    Private Shared Sub ReportFree(ByVal Entry As Rush_Do_li, ByVal Name As String)
        Dim Free As New D_info(Name) With {.IsReg = "未被注册", .DoStaStr = "可以抢注"}
        ' Doth_ReDoinfo is not public, so reflection calls it; if the method is renamed, GetMethod
        ' returns Nothing and Invoke throws.
        GetType(Rush_Do_li).GetMethod("Doth_ReDoinfo", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Entry, {Free})
    End Sub

    ''' <summary>The registration line the stand-in logged for Name.</summary>
    Private Function Registered(ByVal Name As String) As String
        ' Each logged line starts with the name and |, so the right line is found even while other
        ' tests write to the same file.
        Dim Log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "run", "registrations.txt")
        Dim Line As String = Nothing
        Assert.True(WaitFor(Function()
                                If File.Exists(Log) Then Line = File.ReadAllLines(Log).FirstOrDefault(Function(l) l.StartsWith(Name & "|"))
                                Return Line IsNot Nothing
                            End Function))
        Return Line
    End Function

    <Fact>
    Public Sub ResellerRushSendsTheTypedIdsAndKey()
        Dim Name As String = "r" & Now.Ticks & ".com"
        ' With 1 as the second argument, the logged line carries Reid, ApiKey, Userid and ComId in
        ' that order; CnId does not appear in the line for a .com name.
        Dim Entry As New Rush_Do_li(Name, 1) With {._Reid = "7001", ._ApiKey = "key-9", ._Userid = "cust-5", ._ComId = "com-3", ._CnId = "cn-4"}
        ReportFree(Entry, Name)
        Assert.Equal(Name & "|httpapi.com|7001|key-9|cust-5|com-3", Registered(Name))
    End Sub

    ''' <summary>
    ''' Lists Name alone in RushDomainList.csv and presses a rush panel's 开始 with the clock of a
    ''' zone where it is now 02:xx (03:xx from 27 March to 30 October), inside the window of .com
    ''' names; returns the registration line.
    ''' </summary>
    Private Function RushFromPanel(ByVal Panel As Control, ByVal Name As String) As String
        ' WriteFile adds a line to an existing file, so the list is deleted first to make it hold
        ' Name alone.
        File.Delete(Path.Combine(Program, "RushDomainList.csv"))
        Call New Text(Program & "\RushDomainList.csv", Name).WriteFile()
        ' At minute 59 the test sleeps into the next hour, at least one second past it, so the
        ' hour cannot change between working out the zone and pressing 开始.
        If Date.UtcNow.Minute = 59 Then Threading.Thread.Sleep((61 - Date.UtcNow.Second) * 1000)
        Dim Zone As String = Environment.GetEnvironmentVariable("TZ")
        Dim Summer As Boolean = Today >= DateSerial(Today.Year, 3, 27) And Today < DateSerial(Today.Year, 10, 30)
        ' Worked case: in summer at 10 UTC, (27 - 10) Mod 24 is 17, which is above 14, so Hours
        ' becomes -7 and the zone is Etc/GMT+7, whose sign is inverted and means seven hours
        ' behind, so the local time is 03:xx; 27 - Hour is never negative, so the result stays in
        ' 0 to 23.
        Dim Hours As Integer = (If(Summer, 27, 26) - Date.UtcNow.Hour) Mod 24
        If Hours > 14 Then Hours -= 24
        Environment.SetEnvironmentVariable("TZ", "Etc/GMT" & If(Hours > 0, "-", "+") & Math.Abs(Hours))
        ' TimeZoneInfo caches the local zone, so the cache is cleared for the new TZ to take
        ' effect, and cleared again after TZ is restored.
        TimeZoneInfo.ClearCachedData()
        Try
            Handle(Panel, "MyButton1_Click")
            Return Registered(Name)
        Finally
            ' TZ is restored even when no registration line appears, so later tests run on the
            ' real clock.
            Environment.SetEnvironmentVariable("TZ", Zone)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Function

    <Fact>
    Public Sub RushPanelsSendTheTypedAccountOrTheDefaultDomainPassword()
        ' Not closed: the panels' rush entries go on logging to them after the test.
        Dim Host As New Form
        Dim Typed As New DrasaRo.RushApp With {._IsVip = True}
        Dim Untouched As New DrasaRo.RushApp With {._IsVip = True}
        Dim Plain As New DrasaRo.RushDo With {._IsLog = True}
        Host.Controls.AddRange({Typed, Untouched, Plain})
        Host.Show()
        Part(Typed, "TextBox1")._Text = "agent"
        Part(Typed, "TextBox2")._Text = "secret"
        Part(Typed, "DOMAIN_PASSWORD")._Text = "dp"
        Dim Name As String = "a" & Now.Ticks & ".com"
        ' Only the typed RushApp sends its own account and password; the untouched RushApp and the
        ' plain RushDo both end with 12345678 as the domain password.
        Assert.Equal(Name & "|chaojizhan.com|agent|secret|dp", RushFromPanel(Typed, Name))
        Assert.EndsWith("|12345678", RushFromPanel(Untouched, "u" & Now.Ticks & ".com"))
        Assert.EndsWith("|12345678", RushFromPanel(Plain, "p" & Now.Ticks & ".com"))
    End Sub

    <Fact>
    Public Sub EachFreeNameIsRegisteredOnceAndItsAnswerShown()
        Dim Names As List(Of String) = Enumerable.Range(0, 3).Select(Function(i) "once" & Now.Ticks & i & ".com").ToList()
        Dim Log As New List(Of String)
        For Each Name As String In Names
            Dim Entry As New Rush_Do_li(Name, 0) With {._Userid = "agent", ._Password = "secret"}
            AddHandler Entry.RunEvent, Sub(s)
                                           SyncLock Log : Log.Add(s) : End SyncLock
                                       End Sub
            ' The checks run five a second, so a second one finds the name free before the first
            ' registration is answered.
            For Each Check As Integer In {1, 2}
                ReportFree(Entry, Name)
            Next
        Next
        Assert.True(WaitFor(Function()
                                SyncLock Log : Return Names.All(Function(n) Log.Any(Function(l) l.Contains("Success: " & n & " 注册成功"))) : End SyncLock
                            End Function))
        ' A further second lets a late duplicate registration show before counting; three requests
        ' and three successes for three names, each reported free twice, prove one registration
        ' per name.
        Threading.Thread.Sleep(1000)
        SyncLock Log
            Assert.Equal(3, Log.Where(Function(l) l.Contains("已发送注册请求")).Count())
            Assert.Equal(3, Log.Where(Function(l) l.Contains("Success")).Count())
            Assert.DoesNotContain(Log, Function(l) l.Contains("Failed"))
        End SyncLock
    End Sub
End Class
