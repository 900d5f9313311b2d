Imports System.IO
Imports System.Threading
Imports DoLib

''' <summary>One test a public job of the older engine, against the stand-ins.</summary>
Public Class DoLibTests
    ''' <summary>
    ''' A registered name answers with three dates joined by "|" in one string, a free name with
    ''' just "no", and GetStatus gives the status word in lower case.
    ''' </summary>
    <Fact>
    Public Sub RegistrationAnswerGivesDatesOrNo()
        Dim Ask As New domain
        Assert.Equal("2024-07-01|1994-07-30|2029-07-31", Ask.DoMainIsReg("ab.com"))
        Assert.Equal("no", Ask.DoMainIsReg("cd.com"))
        Assert.Equal("pendingdelete", Ask.GetStatus("weiruan.com"))
    End Sub

    <Fact>
    Public Sub SingleDomainLineHasItsDates()
        Dim Line As String = Nothing
        Dim One As New SingleDomain("ab.com" & vbCrLf)
        ' Line holds only the latest MyEvent text. TroDomain runs on the same object after
        ' TsoDomain, so the second expected line is the first one with three more fields appended.
        AddHandler One.MyEvent, Sub(re) Line = re
        One.TsoDomain()
        Assert.Equal("ab.com|已被注册|1994年07月30日|2024年07月01日|2029年07月31日", Line)
        One.TroDomain()
        Assert.Equal("ab.com|已被注册|1994年07月30日|2024年07月01日|2029年07月31日|2024年07月08日 凌晨：02:00:00|ok|暂不执行", Line)
        Dim Free As New SingleDomain("cd.com")
        AddHandler Free.MyEvent, Sub(re) Line = re
        Free.TsoDomain()
        ' A free name gets the same five fields, with the three date fields unknown. The "ab.com"
        ' input carried a trailing vbCrLf that does not reach the output line.
        Assert.Equal("cd.com|未被注册|未知|未知|未知", Line)
    End Sub

    <Fact>
    Public Sub WhoisQueryFindsTheLastTableSuffixAndTimesOutWithoutAServer()
        ' As the test's name says, ab.ge is the last suffix in the lookup table, so a scan to the
        ' table's end still gives an answer. ab.zz has no server, and the result is the timeout
        ' text instead.
        Dim Last As New DoInfo("ab.ge")
        Call New DomainQ(Last).DoMainIsReg()
        Assert.Equal("未被注册", Last.IsReg)
        Dim Unknown As New DoInfo("ab.zz")
        Call New DomainQ(Unknown).DoMainIsReg()
        Assert.Equal("获取超时", Unknown.IsReg)
    End Sub

    <Fact>
    Public Sub RuleRunsThroughWhois()
        Dim Answers As New Dictionary(Of String, String)
        ' The two bracketed groups cross into 2 × 2 = 4 names (ab.com, ab.cn, cd.com, cd.cn),
        ' which is why the wait below is for four answers. The flags are set before AllRun so the
        ' run starts active and unpaused.
        Dim Rule As New RuleDoth("[ab,cd][.com,.cn]") With {._AppIsRun = True, ._RulePause = False}
        AddHandler Rule.ReturnDo, Sub(act, d)
                                      ' Only "Edit" events are recorded, keyed by name, so a
                                      ' repeated event for a name overwrites its entry instead of
                                      ' adding one.
                                      If act = "Edit" Then SyncLock Answers : Answers(d.Dname) = d.IsReg : End SyncLock
                                  End Sub
        Rule.AllRun()
        ' WaitFor gives False after its 30-second limit, so a run that never reports all four
        ' names fails here instead of hanging.
        Assert.True(WaitFor(Function() Answers.Count = 4))
        Assert.Equal("已被注册", Answers("ab.com"))
        Assert.Equal("未被注册", Answers("ab.cn"))
        Assert.Equal("已被注册", Answers("cd.cn"))
    End Sub

    <Fact>
    Public Sub CollectedListGetsEmails()
        Dim Mails As New Dictionary(Of String, DoInfo)
        ' The upper-case "AB.com" in the text is expected back as "ab.com", and the Chinese words
        ' around the names are ignored, leaving two results.
        Dim List As New CollDoList("联系 AB.com 或 baidu.cn")
        AddHandler List.ReDoinfo, Sub(d)
                                      SyncLock Mails : Mails(d.Dname) = d : End SyncLock
                                  End Sub
        List.GetEnList()
        Assert.True(WaitFor(Function() Mails.Count = 2))
        Assert.Equal("ab@ab.com", Mails("ab.com").Email)
        Assert.Equal("dns@baidu.cn", Mails("baidu.cn").Email)
        Assert.Equal("cn", Mails("baidu.cn").WhoisSer)
    End Sub

    <Fact>
    Public Sub PriceComesFromSearchCount()
        Dim Price As String = Nothing
        Dim Estimate As New DoPrice("baidu.com")
        AddHandler Estimate.Dprice, Sub(n, p) Price = p
        Estimate.GetPrice()
        ' The price comes back as text with two decimals.
        Assert.Equal("10880.00", Price)
    End Sub

    <Fact>
    Public Sub EncryptedFileReadsBackByLabel()
        ' Ticks in the file name keep runs from sharing a file. Each written line is a label and a
        ' value separated by "≡", and the check below shows the value is not stored as plain text.
        Dim Saved As String = Path.Combine(Path.GetTempPath(), "mydes" & Now.Ticks & ".dat")
        Call New MyDes("user≡alice" & vbCrLf & "pass≡s3cret", Saved).WriteStr()
        Assert.DoesNotContain("alice", File.ReadAllText(Saved))
        Dim Got As New Dictionary(Of String, String)
        Dim Reader As New FileToList(Saved)
        AddHandler Reader.MyReturn, Sub(l, v)
                                        ' Trailing NUL characters are trimmed before storing, so
                                        ' only the text before them is compared.
                                        SyncLock Got : Got(l) = v.TrimEnd(ChrW(0)) : End SyncLock
                                    End Sub
        Reader.GetList()
        Assert.True(WaitFor(Function() Got.Count = 2))
        Assert.Equal("alice", Got("user"))
        Assert.Equal("s3cret", Got("pass"))
    End Sub

    <Fact>
    Public Sub DomainNamesArePickedFromText()
        Dim Got As New List(Of String)
        ' Of the five tokens, "x.y" and "-a.com" are dropped and the second "ab.com" is not
        ' repeated. After the last name comes the "#RunOver#" marker.
        Dim Pick As New MyReplace("ab.com x.y baidu.cn ab.com -a.com")
        AddHandler Pick.ReturnStr, Sub(s) Got.Add(s)
        Pick.ReplaceC_Str()
        ' There is no wait before this check, so every ReturnStr event must have been raised
        ' during ReplaceC_Str.
        Assert.Equal({"ab.com", "baidu.cn", "#RunOver#"}, Got.ToArray)
    End Sub

    <Fact>
    Public Sub RushCheckReportsAFreeName()
        Dim Rushed As String = Nothing
        Dim Check As New RushCheck(New ArrayList From {"cd.com"})
        AddHandler Check.RunRush, Sub(d) Rushed = d
        ' Run keeps checking on its own thread until _IsRun is cleared, which the test does once
        ' the first free name is reported.
        Dim Run As New Thread(AddressOf Check.Run) With {.IsBackground = True}
        Run.Start()
        Assert.True(WaitFor(Function() Rushed IsNot Nothing))
        Check._IsRun = False
        Assert.Equal("cd.com", Rushed)
    End Sub

    <Fact>
    Public Sub ApiAnswersWhetherRegistered()
        Dim Answer As String = Nothing
        Dim Api As New MyApi("ab.com", "", "", "")
        AddHandler Api.MyReturn, Sub(re) Answer = re
        Api.DoisReg()
        Assert.True(WaitFor(Function() Answer IsNot Nothing))
        Assert.Equal("yes", Answer)
    End Sub

    <Fact>
    Public Sub ExamplePrintsEachNameWithItsAnswer()
        ' RuleCheck.exe runs under mono from the test's folder. Standard output is read to its end
        ' before WaitForExit, so a full pipe cannot block the child. Each output line pairs a name
        ' and its answer with a tab.
        Dim Run As New Process With {.StartInfo = New ProcessStartInfo("mono", "RuleCheck.exe ""[ab,cd][.com]""") With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True}}
        Run.Start()
        Dim Output As String = Run.StandardOutput.ReadToEnd()
        Run.WaitForExit()
        Assert.Equal(0, Run.ExitCode)
        Assert.Contains("ab.com" & vbTab & "已被注册", Output)
        Assert.Contains("cd.com" & vbTab & "未被注册", Output)
    End Sub

    <Fact>
    Public Sub LatinaAddsEachNameOnceThenLooksItUp()
        ' CnLib.Dll is copied into the program folder before Latina runs.
        BesideProgram("CnLib.Dll")
        Dim Added As New List(Of String)
        Dim Edited As New List(Of String)
        ' "weixin" and "zz" each give one name. "微信" gives two: weishen.com and weixin.com. That
        ' makes four adds and four lookups, with weixin.com appearing once per source word.
        Dim Words As New Latina("weixin 微信 zz", ".com") With {._AppIsRun = True, ._RulePause = True}
        AddHandler Words.Settle, Sub(act, d)
                                     SyncLock Added
                                         If act = "Add" Then Added.Add(d.Dname & "|" & d.Beian) Else Edited.Add(d.Dname & "|" & d.IsReg)
                                     End SyncLock
                                 End Sub
        ' Started paused: the words wait for the pause to end.
        Dim Run As New Thread(AddressOf Words.Getlist) With {.IsBackground = True}
        Run.Start()
        Thread.Sleep(1500)
        Words._RulePause = False
        Assert.True(WaitFor(Function() Edited.Count >= 4))
        ' The extra second lets any late event arrive, so the exact-match checks below also show
        ' that no fifth name was added.
        Thread.Sleep(1000)
        ' Events arrive from worker threads in no fixed order, so both lists are sorted before
        ' comparing.
        Assert.Equal({"weishen.com|微信", "weixin.com|weixin", "weixin.com|微信", "zz.com|zz"}, Added.OrderBy(Function(x) x).ToArray)
        Assert.Equal({"weishen.com|未被注册", "weixin.com|已被注册", "weixin.com|已被注册", "zz.com|未被注册"}, Edited.OrderBy(Function(x) x).ToArray)
    End Sub

    <Fact>
    Public Sub BaikeCrawlReadsEntriesAndTheirViews()
        BesideProgram("CnLib.Dll")
        Dim Got As New Dictionary(Of String, DoInfo)
        ' Max = 3 with length "2-5" limits the crawl; the two awaited names are among the first
        ' entries it reaches.
        Dim Crawl As New Baike With {.Ftyp = "正序", ._Len = "2-5", .suff = ".com", .Max = 3, .nowRun = True}
        AddHandler Crawl.Return_Doinfo, Sub(act, d)
                                            If act = "Edit" Then SyncLock Got : Got(d.Dname) = d : End SyncLock
                                        End Sub
        Crawl.run()
        Assert.True(WaitFor(Function() Got.ContainsKey("zhongguo.com") AndAlso Got.ContainsKey("beijing.com")))
        Assert.Equal(8837461, Got("zhongguo.com").BdPr)
        Assert.Equal("已被注册", Got("beijing.com").IsReg)
    End Sub
End Class
