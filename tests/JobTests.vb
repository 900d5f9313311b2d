Imports System.IO
Imports System.Threading
Imports CyvoTo

''' <summary>
''' One test a job of the panels, through the engine classes each panel starts, against the
''' WHOIS and web stand-in.
''' </summary>
Public Class JobTests
    ''' <summary>Collects a run's "Edit" results by name.</summary>
    Private Class Results
        ''' <summary>
        ''' Added keeps every "Add" name in arrival order, duplicates included. Edited keeps only
        ''' the last D_info for each name.
        ''' </summary>
        Public ReadOnly Added As New List(Of String)
        Public ReadOnly Edited As New Dictionary(Of String, D_info)
        Public Sub Take(ByVal act As String, ByVal d As D_info)
            ' One lock on the instance guards both collections, because Take runs on the engine's
            ' threads while Has runs on the test thread.
            SyncLock Me
                If act = "Add" Then Added.Add(d.Dname) Else Edited(d.Dname) = d
            End SyncLock
        End Sub
        Public Function Has(ByVal Name As String) As Boolean
            SyncLock Me
                Return Edited.ContainsKey(Name)
            End SyncLock
        End Function
    End Class

    <Fact>
    Public Sub SingleDomainShowsRegisteredAndFree()
        Dim Got As New Results
        ' The group's first choice is empty, so one expansion is the bare "baidu". The wait covers
        ' only the .com and .net names.
        Dim Rule As New RuleDoth("baidu[,.com,.net]") With {._AppIsRun = True}
        AddHandler Rule.ReturnDo, AddressOf Got.Take
        Rule.AllRun()
        Assert.True(WaitFor(Function() Got.Has("baidu.com") AndAlso Got.Has("baidu.net")))
        Dim Taken As D_info = Got.Edited("baidu.com")
        Assert.Equal("已被注册", Taken.IsReg)
        ' Dates come back as yyyy-MM-dd, and the status word in lower case.
        Assert.Equal("1999-10-11", Taken.RegTime)
        Assert.Equal("2028-10-11", Taken.OverTime)
        Assert.Equal("clientdeleteprohibited", Taken.Status)
        Assert.Equal("未被注册", Got.Edited("baidu.net").IsReg)
        Assert.Equal("立即注册", Got.Edited("baidu.net").Action)
        ' CNNIC answers a free name in one line shorter than 64 bytes.
        Dim FreeCn As New D_info("kongbai.cn")
        ' D_Quest here takes the D_info itself and fills it during DoMainIsReg, so FreeCn is read
        ' straight after the call.
        Call New D_Quest(FreeCn).DoMainIsReg()
        Assert.Equal("未被注册", FreeCn.IsReg)
    End Sub

    <Fact>
    Public Sub BaikeOrderedCrawlTurnsTitlesIntoNames()
        BesideProgram("CnLib.Dll")
        Dim Words As New List(Of String)
        Dim Got As New Results
        Dim Crawl As New Baike With {.Ftyp = "顺序", .Styp = "纯汉字", ._Len = "二位,三位", .suff = ".com", .Max = 19, .nowRun = True}
        AddHandler Crawl.Return_Words, Sub(w As BaiKeC)
                                           SyncLock Words : Words.Add(w._Words) : End SyncLock
                                       End Sub
        AddHandler Crawl.Return_Doinfo, AddressOf Got.Take
        Crawl.run()
        ' Both a looked-up name and at least three titles must arrive before checking the order.
        Assert.True(WaitFor(Function() Got.Has("zhongguo.com") AndAlso Words.Count >= 3))
        ' The crawl asks for entries 0, 1, 2, ... in order, so the first titles are the first entries.
        Assert.Subset(New HashSet(Of String)({"中国", "北京", "微信", "音乐", "长城"}), New HashSet(Of String)(Words.Take(3)))
        Assert.Equal("中国", Got.Edited("zhongguo.com").Beian)
        Assert.Equal(8837461, Got.Edited("zhongguo.com").BdPr)
        Assert.Equal("已被注册", Got.Edited("zhongguo.com").IsReg)
        ' Clearing nowRun stops a crawl that would go on through every id.
        Dim Everything As New Baike With {.Ftyp = "顺序", .Max = 1000000, .IsVip = True, .nowRun = True}
        Dim Crawling As New Thread(AddressOf Everything.run) With {.IsBackground = True}
        Crawling.Start()
        Thread.Sleep(500)
        Everything.nowRun = False
        Assert.True(Crawling.Join(5000))
    End Sub

    <Fact>
    Public Sub AssociationFromWeiFindsDictionaryWords()
        BesideProgram("CnLib.Dll")
        Dim Got As New Results
        Dim Seed As New assnClass("微", ".com")
        AddHandler Seed.MyReturn, AddressOf Got.Take
        Seed.Run()
        ' Association needs more lookups, so this wait gets 60 seconds instead of the default 30.
        Assert.True(WaitFor(Function() Got.Has("weixin.com") AndAlso Got.Has("weixiao.com"), 60))
        Assert.Equal("微信", Got.Edited("weixin.com").Beian)
        Assert.Equal("已被注册", Got.Edited("weixin.com").IsReg)
        Assert.Equal("未被注册", Got.Edited("weixiao.com").IsReg)
    End Sub

    ''' <summary>
    ''' Downloads a namejet list as ReadyDel does, or under the url's own name, and filters it with
    ''' Text.GetStrL, which lets go of the file when done.
    ''' </summary>
    Private Function DeletedOn(ByVal Day As Date, Optional ByVal Named As Boolean = True) As Results
        ' Ticks make the folder new for each call, so a list from an earlier run cannot be found.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "namejet" & Now.Ticks)
        Directory.CreateDirectory(Folder)
        ' With Named, the list is saved as yyyy-MM-dd.txt. Otherwise "" is passed and the file
        ' keeps the url's M-dd-yyyy.txt name, with the month lacking a leading zero.
        Dim File As String = If(Named, Format(Day, "yyyy-MM-dd"), Format(Day, "M-dd-yyyy")) & ".txt"
        Dim Done As Boolean = False
        Dim Down As New DownLoad("http://www.namejet.com/download/" & Format(Day, "M-dd-yyyy") & ".txt", Folder, If(Named, File, ""))
        AddHandler Down.DownPro, Sub(f, stag, a, b, c) If stag = "Downed" Then Done = True
        Down.DownStar()
        Assert.True(WaitFor(Function() Done))
        Dim Got As New Results
        Dim List As New Text(Folder & "\" & File, "") With {._StrLen = "0", ._StrTyp = "0", ._StrSuff = "全部"}
        AddHandler List.ReturnDo, AddressOf Got.Take
        List.GetStrL()
        ' Every added name must have its lookup result before the list is returned.
        Assert.True(WaitFor(Function() Got.Edited.Count = Got.Added.Count))
        ' Opening with FileShare.None throws while any handle is still open, so the test fails if
        ' GetStrL kept the file.
        Call New FileStream(Folder & "/" & File, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        Return Got
    End Function

    <Fact>
    Public Sub PendingDeletionsOfTodayCanBeCaught()
        Dim Got As Results = DeletedOn(Today)
        ' Sorted, since the adds come from worker threads in no fixed order.
        Assert.Equal({"weiruan.com", "yinyue.com"}, Got.Added.OrderBy(Function(n) n).ToArray)
        Assert.Equal("pendingdelete", Got.Edited("weiruan.com").Status)
        Assert.Equal("可以抢注", Got.Edited("weiruan.com").DoStaStr)
        Assert.Equal("com", Got.Edited("weiruan.com").WhoisSer)
    End Sub

    <Fact>
    Public Sub DeletedNamesOfPastDaysAreFree()
        ' A list from two days back, kept under the url's own name, gives one name, and it is now
        ' free.
        Dim Got As Results = DeletedOn(Today.AddDays(-2), False)
        Assert.Equal({"kafei.com"}, Got.Added.ToArray)
        Assert.Equal("未被注册", Got.Edited("kafei.com").IsReg)
    End Sub

    <Fact>
    Public Sub CnDeletionListsAreFoundAfterDownload()
        ' The folder is emptied first so files left by earlier runs cannot satisfy the checks
        ' below.
        Dim Folder As String = Path.Combine(Program, "待删域名列表")
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        Dim Today_ As String = Format(Today, "yyyy-MM-dd")
        Dim Urls As New ArrayList From {"http://www.cnnic.cn/download/registar_list/1todayDel.txt", "http://www.cnnic.cn/download/registar_list/future1todayDel.txt", "http://www.cnnic.cn/download/registar_list/future2todayDel.txt"}
        Dim Finished As String = ""
        Dim Cn As New GetCnSer(Urls, Today_)
        AddHandler Cn.Myevents, Sub(f, stag, a, b, c) If stag = "Downed" Then Finished = f
        Cn.runByAct()
        Assert.True(WaitFor(Function() Finished <> ""))
        ' The finished file is named "CN", then the date given to GetCnSer, then ".txt".
        Assert.Equal("CN" & Today_ & ".txt", Finished)
        ' Lines without a "." are skipped, leaving only the names from today's list.
        Assert.Equal({"haha.cn", "youxi.cn"}, File.ReadAllLines(Path.Combine(Folder, Finished)).Where(Function(l) l.Contains(".")).ToArray)
        ' A future list is saved under the next day's date.
        Assert.Contains("xiaomi.cn", File.ReadAllText(Path.Combine(Folder, "CN" & Format(Today.AddDays(1), "yyyy-MM-dd") & ".txt")))
    End Sub

    <Fact>
    Public Sub RushListShowsWhatWasAdded()
        Dim Csv As String = Path.Combine(Program, "RushDomainList.csv")
        ' Deleting first makes the list hold only the two names written next. Both are read back,
        ' so the second WriteFile does not replace the first.
        File.Delete(Csv)
        Call New Text(Program & "\RushDomainList.csv", "weiruan.com").WriteFile()
        Call New Text(Program & "\RushDomainList.csv", "lvyou.com").WriteFile()
        Dim Got As New Results
        Dim List As New Text(Program & "\RushDomainList.csv", "")
        AddHandler List.ReturnDo, AddressOf Got.Take
        List.GetStrAll()
        Assert.True(WaitFor(Function() Got.Has("weiruan.com") AndAlso Got.Has("lvyou.com")))
        Assert.Equal("pendingdelete", Got.Edited("lvyou.com").Status)
    End Sub

    <Fact>
    Public Sub EmailsComeFromTheWhoisRecord()
        Dim Got As New Results
        Dim Mail As New GetDoEmail("baidu.com" & vbNewLine & "baidu.cn")
        AddHandler Mail.ReEmail, AddressOf Got.Take
        Mail.Run()
        Assert.True(WaitFor(Function() Got.Has("baidu.com") AndAlso Got.Has("baidu.cn")))
        Assert.Equal("domainmaster@baidu.com", Got.Edited("baidu.com").Email)
        Assert.Equal("dns@baidu.cn", Got.Edited("baidu.cn").Email)
    End Sub

    <Fact>
    Public Sub PhonesComeFromTheWhoisRecord()
        Dim Got As New Results
        ' _IsPhone switches the collection from e-mails to phones. A .cn name answers with a
        ' message that no phone can be had for CN names.
        Dim Phone As New GetDoEmail("baidu.com" & vbNewLine & "baidu.cn") With {._IsPhone = True}
        AddHandler Phone.ReEmail, AddressOf Got.Take
        Phone.Run()
        Assert.True(WaitFor(Function() Got.Has("baidu.com") AndAlso Got.Has("baidu.cn")))
        Assert.Equal("13911112222", Got.Edited("baidu.com")._Phone)
        Assert.Equal("CN域名无法获取手机号码", Got.Edited("baidu.cn")._Phone)
    End Sub

    <Fact>
    Public Sub RegisterNowRegistersAFreeName()
        ' Ticks give a name that no earlier run can have registered.
        Dim Name As String = "t" & Now.Ticks & ".com"
        Dim Answer As String = Nothing
        Dim Reg As New DomainRegApi(Name)
        AddHandler Reg.MyReturn, Sub(re) Answer = re
        Reg.RunRush()
        Assert.True(WaitFor(Function() Answer IsNot Nothing))
        Assert.Contains("成功", Answer)
        Dim Again As D_info = Nothing
        Dim Quest As New D_Quest(Name)
        AddHandler Quest.ReDoinfo, Sub(d) Again = d
        Quest.DoMainIsReg()
        ' ReDoinfo is raised during DoMainIsReg, so Again is set without waiting.
        Assert.Equal("已被注册", Again.IsReg)
    End Sub

    <Fact>
    Public Sub PriceFollowsSearchResults()
        Dim Priced As D_info = Nothing
        Dim Quest As New D_Quest("baidu.com")
        AddHandler Quest.ReDoinfo, Sub(d) Priced = d
        Quest.GetPrice()
        Assert.Equal("10880.00", Priced._Price)
    End Sub

    <Fact>
    Public Sub TwoSyllableGroupsMakeNames()
        Dim Rule As New MyReplace
        Dim Got As New Results
        ' The same syllable list fills both halves of the "AB" pattern.
        Dim Syllables As String = Rule.ReplaceCaseK("两位单拼")
        Dim Group As New ByGroup(Syllables, Syllables, "AB", ".com") With {._Isrun = True}
        AddHandler Group.ReturnDo, AddressOf Got.Take
        Dim Run As New Thread(AddressOf Group.Combine)
        Run.Start()
        Assert.True(WaitFor(Function() Got.Added.Count >= 3))
        Group._Isrun = False
        ' The first three names keep "ai" and change the second syllable, so the second group
        ' varies fastest.
        Assert.Equal({"aiai.com", "aian.com", "aiao.com"}, Got.Added.Take(3).ToArray)
    End Sub

    <Fact>
    Public Sub BaikeAssociationFollowsEachEntrysLinks()
        BesideProgram("CnLib.Dll")
        Dim Words As New List(Of String)
        Dim Crawl As New Baike With {.Ftyp = "联想", .Styp = "纯汉字", ._Len = "二位", .suff = ".com", .Max = 19, .nowRun = True}
        AddHandler Crawl.Return_Words, Sub(w As BaiKeC)
                                           SyncLock Words : Words.Add(w._Words) : End SyncLock
                                       End Sub
        Dim Run As New Thread(AddressOf Crawl.run) With {.IsBackground = True}
        Run.Start()
        ' The home page's first link is entry 1 (北京); entry 2 (微信) is only linked from there.
        Dim Found As Boolean = WaitFor(Function()
                                           SyncLock Words : Return Words.Contains("微信") : End SyncLock
                                       End Function)
        ' The crawl is stopped before asserting, so its thread ends even when Found is False.
        Crawl.nowRun = False
        Assert.True(Found)
    End Sub
End Class
