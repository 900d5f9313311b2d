Imports System.IO
Imports System.Reflection
Imports CyvoTo

Public Class RushTests
    <Fact>
    Public Sub ResellerSettingsAreSavedAndReadBack()
        Dim Ini As String = Path.Combine(Path.GetTempPath(), "ResellerClub" & Now.Ticks & ".ini")
        Dim Save As New iniClass(Ini, "[Reseller]|Reid=7001|ApiKey=k-1|customer-id=c9|[UserCom]|reg-contact-id=11|[UserCn]|reg-contact-id=22|[dPassword]|DOMAIN_PASSWORD=pw")
        Save.reCreatIni()
        Assert.True(WaitFor(Function() File.Exists(Ini) AndAlso File.ReadAllText(Ini).Contains("pw")))
        Dim Read As New iniClass(Ini)
        Assert.Equal("k-1", Read.INIRead(Ini, "Reseller", "ApiKey"))
        Dim All As New Dictionary(Of String, String)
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
        GetType(Rush_Do_li).GetMethod("Doth_ReDoinfo", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Entry, {Free})
    End Sub

    ''' <summary>Reports Name free to Entry and returns the registration line the stand-in logged for it.</summary>
    Private Function RushFree(ByVal Entry As Rush_Do_li, ByVal Name As String) As String
        ReportFree(Entry, Name)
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
        Dim Entry As New Rush_Do_li(Name, 1) With {._Reid = "7001", ._ApiKey = "key-9", ._Userid = "cust-5", ._ComId = "com-3", ._CnId = "cn-4"}
        Assert.Equal(Name & "|httpapi.com|7001|key-9|cust-5|com-3", RushFree(Entry, Name))
    End Sub

    <Fact>
    Public Sub AgentRushSendsTheTypedAccount()
        Dim Name As String = "a" & Now.Ticks & ".com"
        Dim Entry As New Rush_Do_li(Name, 0) With {._Userid = "agent", ._Password = "secret", ._DoPassword = "dp"}
        Assert.Equal(Name & "|chaojizhan.com|agent|secret|dp", RushFree(Entry, Name))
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
        Threading.Thread.Sleep(1000)
        SyncLock Log
            Assert.Equal(3, Log.Where(Function(l) l.Contains("已发送注册请求")).Count())
            Assert.Equal(3, Log.Where(Function(l) l.Contains("Success")).Count())
            Assert.DoesNotContain(Log, Function(l) l.Contains("Failed"))
        End SyncLock
    End Sub
End Class
