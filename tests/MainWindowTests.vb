Imports System.Reflection

Public Class MainWindowTests
    ''' <summary>
    ''' Clicks the row of the menu title in the main window's LeftMenu and returns what the content
    ''' area shows afterwards.
    ''' </summary>
    Friend Shared Function ClickMenu(ByVal Main As DrasaRo.MainForm, ByVal Title As String) As Control
        ' At the screen's corner, so that each row is on the screen wherever windows opened before.
        Main.Location = Point.Empty
        Dim Menu As RenteRix.LeftMenu = Main.Controls.OfType(Of RenteRix.LeftMenu).Single()
        Dim Rows As List(Of CyvoTo.LeftMenuLi) = Part(Menu, "MenuList")
        Dim Row As Integer = Rows.FindIndex(Function(r) r._Title = Title)
        Dim Over As New Point(20, CInt((Row + 0.5) * Menu.Height / Rows.Count))
        Cursor.Position = Menu.PointToScreen(Over)
        Dim Send = Sub(Handler As String, Y As Integer) GetType(Control).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Menu, {New MouseEventArgs(MouseButtons.Left, 1, Over.X, Y, 0)})
        Send("OnMouseMove", Over.Y)
        ' Mono hands the press on to the menu as the disabled strip under the pointer got it, in
        ' the strip's coordinates; the moves and the release come in the menu's own.
        Dim Strip As Control = Part(Menu, "MenuBox")
        Send("OnMouseDown", Over.Y - Strip.Top)
        Send("OnMouseUp", Over.Y)
        Application.DoEvents()
        Return Main.Controls.OfType(Of Panel).Single().Controls.Cast(Of Control).SingleOrDefault()
    End Function

    <Fact>
    Public Sub EachMenuTitleShowsItsPanel()
        Dim Expected As New Dictionary(Of String, String) From {
            {"单个域名查询", "SingelDomain"}, {"规则生成查询", "RuleDo"}, {"数字组合查询", "Number"}, {"批量输入查询", "ReplaceDo"},
            {"百科词条查询", "Baidu"}, {"双拼组合查询", "Pinyin"}, {"三拼组合查询", "Pinyin"}, {"双英组合查询", "Pinyin"},
            {"三英组合查询", "Pinyin"}, {"联想生成查询", "asso"}, {"域名批量估价", "Gujia"}, {"待删域名查询", "ReadyDel"},
            {"过期域名捡漏", "ReadyDel"}, {"抢注域名列表", "RushDoList"}, {"通用版抢注机", "RushDo"}, {"RESELLERCLUB", "Reseller"},
            {"万网版抢注机", "RushApp"}, {"新网版抢注机", "RushApp"}, {"中国数据版抢注", "RushApp"}, {"定制版抢注机", "RushApp"},
            {"域名邮箱采集", "EmailSearch"}, {"手机采集发送", "EmailSearch"}}
        Using Main As New DrasaRo.MainForm
            Main.Show()
            For Each Pair In Expected
                Dim Panel As Object = ClickMenu(Main, Pair.Key)
                Assert.Equal(Pair.Value, Panel.GetType().Name)
                Assert.True(Panel._IsLog)
                Assert.False(Panel._IsVip)
            Next
            Assert.Equal(DrasaRo.PyTyp._SameWord, CType(ClickMenu(Main, "三英组合查询"), Object)._StrType)
            Assert.True(CType(ClickMenu(Main, "过期域名捡漏"), Object)._IsOver)
            Assert.True(CType(ClickMenu(Main, "手机采集发送"), Object)._IsPhone)
            Assert.Equal("新网版抢注机", CType(ClickMenu(Main, "新网版抢注机"), Object)._Tit)
            ' A title without a panel leaves the content as it is.
            Assert.Equal("RushApp", ClickMenu(Main, "我的账户情况").GetType().Name)
        End Using
    End Sub
End Class
