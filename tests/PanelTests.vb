Imports CyvoTo

''' <summary>Jobs tried through a panel's own code in the main window, as its buttons run them.</summary>
Public Class PanelTests
    ''' <summary>The rows of a panel's result grid in its first tab (全部数据列表).</summary>
    Private Shared Function Rows(ByVal Panel As Control) As List(Of D_info)
        ' Reads GridView1 from the panel, then that grid's Tabs, and returns tab 0; the CType
        ' fails at run time unless Tabs is a list of lists of D_info.
        Return CType(Part(Part(Panel, "GridView1"), "Tabs"), List(Of List(Of D_info)))(0)
    End Function

    <Fact>
    Public Sub PinyinRunsTheArrangementShownEachTimeOnce()
        Using Main As New DrasaRo.MainForm
            Main.Show()
            Dim Panel As DrasaRo.Pinyin = MainWindowTests.ClickMenu(Main, "双拼组合查询")
            Panel._IsVip = True
            ' With 两位单拼 in both boxes and .com as the suffix, the first two names expected are
            ' aiai.com and aian.com.
            For Each Box As String In {"ComboBox1", "ComboBox2"}
                Part(Panel, Box)._SelectStr = "两位单拼"
            Next
            Part(Panel, "ComboBar1")._SelectStr = ".com"
            Handle(Panel, "MyButton1_Click")
            Assert.True(WaitFor(Function() Rows(Panel).Count >= 2))
            Dim First As Object = Part(Panel, "GR")
            Assert.Equal({"aiai.com", "aian.com"}, Rows(Panel).Take(2).Select(Function(d) d.Dname).ToArray)
            ' A second 开始 stops the first run and takes the same lists, not them twice over.
            Handle(Panel, "MyButton1_Click")
            ' The flag is cleared on whatever is held after the second press; finding the earlier
            ' one false shows the first run no longer goes on, whether the second press stopped it
            ' or kept the same object.
            Part(Panel, "GR")._Isrun = False
            Assert.False(First._Isrun)
            ' Str1 must equal a single expansion of 两位单拼, so pressing twice does not join the list
            ' to itself.
            Assert.Equal(New MyReplace().ReplaceCaseK("两位单拼"), Part(Panel, "Str1"))
        End Using
    End Sub

    <Fact>
    Public Sub BaikeSearchStopsTheSearchBeforeIt()
        Using Main As New DrasaRo.MainForm
            Main.Show()
            Dim Panel As DrasaRo.Baidu = MainWindowTests.ClickMenu(Main, "百科词条查询")
            Panel._IsVip = True
            For Each Box As String In {"ComboBar1", "ComboBar2", "ComboBar3", "ComboBar4"}
                Part(Panel, Box)._SelectStr = Part(Panel, Box)._AllData(0)
            Next
            Part(Panel, "ComboBar1")._SelectStr = "随机"
            Handle(Panel, "MyButton1_Click")
            Assert.True(WaitFor(Function() Part(Panel, "NowFind") IsNot Nothing))
            Dim First As CyvoTo.Baike = Part(Panel, "NowFind")
            Handle(Panel, "MyButton1_Click")
            Assert.True(WaitFor(Function() Part(Panel, "NowFind") IsNot First))
            ' Clearing nowRun on the new search and then finding the first one's flag false shows
            ' that the second press stopped the first search.
            Part(Panel, "NowFind").nowRun = False
            Assert.False(First.nowRun)
        End Using
    End Sub

    <Fact>
    Public Sub RushListAddsTheTypedName()
        Dim Name As String = "add" & Now.Ticks & ".com"
        Using Main As New DrasaRo.MainForm
            Main.Show()
            Dim Panel As DrasaRo.RushDoList = MainWindowTests.ClickMenu(Main, "抢注域名列表")
            Part(Panel, "TextBox1")._Text = Name
            Handle(Panel, "MyButton2_Click")
            Assert.True(WaitFor(Function() Rows(Panel).Any(Function(d) d.Dname = Name)))
        End Using
    End Sub

    <Fact>
    Public Sub ResellerSettingsComeBackWhenThePanelOpensAgain()
        ' Each box is filled with its own name in lower case, so every value read back can be
        ' matched to its box.
        Dim Boxes() As String = {"REID_TEXT", "APIKET_TEXT", "CUSTOMER_ID_TEXT", "REG_CONTACT_COM", "REG_CONTACT_CN", "DOMAIN_PASSWORD"}
        Dim Ini As String = IO.Path.Combine(Program, "ResellerClub.ini")
        ' Removing the file first means any file found after saving came from this run.
        IO.File.Delete(Ini)
        ' A window of its own, as the main window's unpaid-version notice would stop the test.
        Using Host As New Form
            Dim Saved As New DrasaRo.Reseller
            Host.Controls.Add(Saved)
            Host.Show()
            For Each Box As String In Boxes
                Part(Saved, Box)._Text = LCase(Box)
            Next
            Handle(Saved, "MyButton1_Click")
            Assert.True(WaitFor(Function() IO.File.Exists(Ini) AndAlso IO.File.ReadAllText(Ini).Contains("domain_password")))
            Dim Reopened As New DrasaRo.Reseller
            Host.Controls.Add(Reopened)
            ' The new panel loads its boxes from the file when it is added; the test waits on the
            ' last box, then compares all six in order.
            Assert.True(WaitFor(Function() Part(Reopened, "DOMAIN_PASSWORD")._Text = "domain_password"))
            Assert.Equal(Boxes.Select(Function(b) LCase(b)), Boxes.Select(Function(b) CStr(Part(Reopened, b)._Text)))
        End Using
    End Sub

    <Fact>
    Public Sub TypedListGivesOneNameALine()
        Using Main As New DrasaRo.MainForm
            Main.Show()
            Dim Panel As DrasaRo.EmailSearch = MainWindowTests.ClickMenu(Main, "域名邮箱采集")
            ' Lines typed into Mono's multiline box are joined with LF alone.
            Part(Part(Panel, "TextBox1"), "TextBox1").Text = "baidu.com" & vbLf & "baidu.cn"
            Handle(Panel, "MyButton2_Click")
            ' Two LF-separated lines must give exactly two rows, each with an address, and the
            ' second row belongs to the second line.
            Assert.True(WaitFor(Function() Rows(Panel).Count = 2 AndAlso Rows(Panel).All(Function(d) d.Email.Contains("@"))))
            Assert.Equal("dns@baidu.cn", Rows(Panel)(1).Email)
        End Using
    End Sub

    ''' <summary>Whether a control draws dark pixels (text) in Area.</summary>
    Private Shared Function Inked(ByVal Drawn As Control, ByVal Area As Rectangle) As Boolean
        ' Renders the whole control into a bitmap and scans Area column by column, stopping at the
        ' first pixel darker than brightness 0.3; Area must lie inside the control or GetPixel
        ' throws, and an empty Area yields False.
        Using Shot As New Bitmap(Drawn.Width, Drawn.Height)
            Drawn.DrawToBitmap(Shot, New Rectangle(0, 0, Drawn.Width, Drawn.Height))
            Return Enumerable.Range(Area.Left, Area.Width).Any(Function(x) Enumerable.Range(Area.Top, Area.Height).Any(Function(y) Shot.GetPixel(x, y).GetBrightness() < 0.3))
        End Using
    End Function

    <Fact>
    Public Sub GridDrawsChineseCellsAndItsSaveLink()
        Using Main As New DrasaRo.MainForm
            Main.Show()
            Dim Grid As RenteRix.GridView = Part(MainWindowTests.ClickMenu(Main, "单个域名查询"), "GridView1")
            Grid.AddValue(New D_info("baidu.com") With {.IsReg = "已被注册", .Action = "无法注册"})
            ' DoEvents lets the grid lay out the new row before its cell rectangle is read.
            Application.DoEvents()
            Dim Table As DataGridView = Part(Grid, "MyTable")
            Dim Link As LinkLabel = Part(Grid, "LinkLabel1")
            ' Column 2 of row 0 is the 是否注册 cell, which holds 已被注册; if the cell is not displayed,
            ' the rectangle is empty and Inked returns False.
            Dim Cell As Rectangle = Table.GetCellDisplayRectangle(2, 0, False)
            Assert.True(Inked(Table, Cell), "是否注册 cell")
            Assert.True(Inked(Link, Link.ClientRectangle), "保存 link")
        End Using
    End Sub
End Class
