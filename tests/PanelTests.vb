Imports CyvoTo

''' <summary>Jobs tried through a panel's own code in the main window, as its buttons run them.</summary>
Public Class PanelTests
    ''' <summary>The rows of a panel's result grid in its first tab (全部数据列表).</summary>
    Private Shared Function Rows(ByVal Panel As Control) As List(Of D_info)
        Return CType(Part(Part(Panel, "GridView1"), "Tabs"), List(Of List(Of D_info)))(0)
    End Function

    <Fact>
    Public Sub PinyinRunsTheArrangementShownEachTimeOnce()
        Using Main As New DrasaRo.MainForm
            Main.Show()
            Dim Panel As DrasaRo.Pinyin = MainWindowTests.ClickMenu(Main, "双拼组合查询")
            Panel._IsVip = True
            For Each Box As String In {"ComboBox1", "ComboBox2"}
                Part(Panel, Box)._SelectStr = "两位单拼"
            Next
            Part(Panel, "ComboBar1")._SelectStr = ".com"
            Handle(Panel, "MyButton1_Click")
            Assert.True(WaitFor(Function() Rows(Panel).Count >= 2))
            Part(Panel, "GR")._Isrun = False
            Assert.Equal({"aiai.com", "aian.com"}, Rows(Panel).Take(2).Select(Function(d) d.Dname).ToArray)
            ' A second 开始 takes the same lists, not them twice over.
            Handle(Panel, "MyButton1_Click")
            Part(Panel, "GR")._Isrun = False
            Assert.Equal(New MyReplace().ReplaceCaseK("两位单拼"), Part(Panel, "Str1"))
        End Using
    End Sub
End Class
