Imports System.IO
Imports System.Reflection
Imports CyvoTo

''' <summary>The engine's and controls' public calls that no panel makes.</summary>
Public Class ToolTests
    ''' <summary>
    ''' Prefixes Name with the current ticks, so set.xml becomes &lt;ticks&gt;set.xml in the temp
    ''' folder and separate calls do not share files.
    ''' </summary>
    Private Shared Function TempFile(ByVal Name As String) As String
        Return Path.Combine(Path.GetTempPath(), Now.Ticks & Name)
    End Function

    <Fact>
    Public Sub ResellerClubRegistersThroughTheApi()
        Dim Name As String = "rc" & Now.Ticks & ".com"
        Dim Answers As New List(Of String)
        ' The empty key goes first and key-1 second, so Answers(0) must be an ERROR and Answers(1)
        ' must be Success.
        For Each Key As String In {"", "key-1"}
            Dim Reg As New ResellerClub("7001", Key, Name, "c1", "11", "11", "11", "11")
            AddHandler Reg.myEvent, Sub(re)
                                        SyncLock Answers : Answers.Add(re) : End SyncLock
                                    End Sub
            Reg.Doreg()
            Dim Count As Integer = Answers.Count
            Assert.True(WaitFor(Function() Answers.Count > Count))
        Next
        Assert.StartsWith("ERROR", Answers(0))
        Assert.Equal("Success", Answers(1))
    End Sub

    <Fact>
    Public Sub HttpPostGetRaisesLabelAndAnswer()
        Dim Got As New List(Of String)
        Dim Name As String = "hp" & Now.Ticks & ".com"
        Dim Requests As New List(Of HttpPostGet) From {
            New HttpPostGet("get", "http://api.zgsj.com/agentserver/assist/", "d_name=ab.com"),
            New HttpPostGet("post", "https://httpapi.com/api/domains/register.xml", "auth-userid=1&api-key=k&domain-name=" & Name),
            New HttpPostGet("new", "https://httpapi.com/api/domains/register.xml", "auth-userid=1&api-key=k&domain-name=" & Name)}
        ' Each request raises MyEvents with its label, which is the first constructor argument,
        ' and with the answer; Got is indexed in call order.
        For Each Req As HttpPostGet In Requests
            AddHandler Req.MyEvents, Sub(lab, re) Got.Add(lab & ":" & re)
        Next
        Requests(0).GetHttp()
        Requests(1).PostHttp()
        ' The same Name is sent again after the plain post registered it, so the answer is
        ' expected to say it is not available.
        Requests(2).NewPostHttp()
        Assert.Equal("get:<returninfo>yes</returninfo>", Got(0))
        Assert.Contains("<string>Success</string>", Got(1))
        Assert.Contains("is not available", Got(2))
    End Sub

    <Fact>
    Public Sub XmlFileIsCreatedFilledReadEditedAndDeleted()
        Dim Xml As String = TempFile("set.xml")
        Dim Doc As New CSysXML(Xml, "string")
        Assert.False(Doc.XML_Create())
        Assert.True(Doc.XML_Create())
        ' XML_Insert takes the parent path, the element name, an attribute name and value, and the
        ' inner text; root gets item id=1, that item gets str_name ABC, then root gets item id=2
        ' with the text two.
        Assert.True(Doc.XML_Insert("root", "item", "id", "1", ""))
        Assert.True(Doc.XML_Insert("root/item", "str_name", "", "", "ABC"))
        Assert.True(Doc.XML_Insert("root", "item", "id", "2", "two"))
        Assert.Equal("ABC", Doc.GetElement("item", "str_name"))
        Assert.True(Doc.SaveElement("item", "str_name", "XYZ"))
        Assert.True(Doc.XML_Edit("1"))
        Assert.Contains("<str_name>CBA</str_name>", File.ReadAllText(Xml))
        Assert.True(Doc.XML_delete("2"))
        Assert.DoesNotContain("id=""2""", File.ReadAllText(Xml))
        Dim Last As String = Nothing
        ' Here the first argument is XML text, not a path; the handler overwrites Last each time
        ' it is raised, so only the final string element is checked.
        Dim Answer As New CSysXML("<a><string>x</string>" & vbLf & "<string>last</string></a>", "string")
        AddHandler Answer.MyEvents, Sub(re) Last = re
        Answer.GetXmlByLine()
        Assert.Equal("last", Last)
    End Sub

    <Fact>
    Public Sub UpdatePictureShowsFileAndPercent()
        Dim Size As Size
        Dim Inked As Boolean = False
        Dim Pic As New DrawPng("update.zip", 50)
        AddHandler Pic.Return_Pic, Sub(img As Image)
                                       Dim b As New Bitmap(img)
                                       Size = b.Size
                                       ' The picture must be 410 by 120, and the box from x 370 to
                                       ' 405 and y 90 to 108, at its lower right, must hold a
                                       ' pixel with A > 0, meaning any drawn pixel whatever its
                                       ' colour.
                                       For x As Integer = 370 To 405
                                           For y As Integer = 90 To 108
                                               If b.GetPixel(x, y).A > 0 Then Inked = True
                                           Next
                                       Next
                                   End Sub
        ' The asserts follow DrawUpdate directly, so Return_Pic must be raised before DrawUpdate
        ' returns.
        Pic.DrawUpdate()
        Assert.Equal(New Size(410, 120), Size)
        Assert.True(Inked)
    End Sub

    <Fact>
    Public Sub TextReadsAndWritesFiles()
        Dim Folder As String = TempFile("text")
        ' Paths are built with backslashes and read back with forward slashes, so both forms must
        ' reach the same file.
        Dim Name As String = Folder & "\sub\list.txt"
        Dim Got As New List(Of String)
        Dim Writer As New Text(Name, "A.com,  b.net")
        AddHandler Writer.MyEvent, Sub(t, re) Got.Add(t & ":" & re)
        Writer.CreatFile()
        ' A second CreatFile on the existing file appends to it and reports AppendFile:OK.
        Writer.CreatFile()
        ' A 300-character file name is too long to create, so CreatFile must report Fail through
        ' MyEvent instead of throwing.
        Dim TooLong As New Text(Folder & "\" & New String("x"c, 300) & ".txt", "x")
        AddHandler TooLong.MyEvent, Sub(t, re) Got.Add(t & ":" & re)
        TooLong.CreatFile()
        Assert.Equal({"CreatFile:OK", "AppendFile:OK", "CreatFile:Fail"}, Got.ToArray)
        Call New Text(Folder & "\valued.txt") With {._FileValue = "f.com"}.ReCreatFile()
        Assert.Equal("f.com", File.ReadAllText(Folder & "/valued.txt").Trim())
        Call New Text(Name, "c.org").WriteFile()
        Assert.Equal({"A.com,  b.net", "c.org"}, File.ReadAllLines(Folder & "/sub/list.txt"))
        Got.Clear()
        Dim Reader As New Text(Name)
        AddHandler Reader.MyEvent, Sub(t, re) Got.Add(t & ":" & re)
        Reader.GetStr()
        Reader.GetStrS()
        Reader.GetStrC()
        Reader.GetStrV()
        Reader.GetStrD()
        ' Expected results: GetStr gives the raw text; GetStrS lowercases it and turns each comma
        ' or space run and each line end into one space, so "A.com,  b.net" becomes "a.com b.net
        ' "; GetStrC puts one name on each CRLF line; GetStrV matches the raw text once CR is
        ' removed; GetStrD raises Fous, then one AddStr for each lowercased name.
        Assert.Equal("GetStr:A.com,  b.net" & vbLf & "c.org" & vbLf, Got(0))
        Assert.Equal("GetStr:a.com b.net c.org ", Got(1))
        Assert.Equal("GetStr:a.com" & vbCrLf & "b.net" & vbCrLf & "c.org", Got(2))
        Assert.Equal("GetStr:A.com,  b.net" & vbLf & "c.org" & vbLf, Got(3).Replace(vbCr, ""))
        Assert.Equal({"Fous:", "AddStr:a.com", "AddStr:b.net", "AddStr:c.org"}, Got.Skip(4).ToArray)
        Call New Text(Name, "d.com").ReCreatFile()
        Call New Text().CreatNewFile(Folder & "\other\new.txt", "e.com")
        Assert.Equal("e.com", File.ReadAllText(Folder & "/other/new.txt").Trim())
        Got.Clear()
        Dim Files As New Text(Folder & "\sub")
        AddHandler Files.MyEvent, Sub(t, re) Got.Add(t & ":" & re)
        Files.GetFiles()
        Assert.Equal("GetStr:list.txt", Got(0))
        File.WriteAllLines(Name, {"[head]", "ab.com", "abc.net", "12.com"})
        Dim Added As New List(Of String)
        ' _StrLen 3 keeps names whose part before the dot has three characters and 全部 accepts any
        ' suffix, so ab.com and 12.com drop out, [head] is skipped, and only abc.net is added.
        Dim Filter As New Text(Name) With {._StrLen = "3", ._StrTyp = "0", ._StrSuff = "全部", ._ThSleep = 1}
        AddHandler Filter.ReturnDo, Sub(a, d) If a = "Add" Then Added.Add(d.Dname)
        Filter.GetByL()
        Assert.Equal({"abc.net"}, Added.ToArray)
        ' Opening with FileShare.None and closing at once throws IOException if any reader above
        ' still holds list.txt open.
        Call New FileStream(Folder & "/sub/list.txt", FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        ' A CN list that cannot be written keeps its source and is not reported done.
        File.WriteAllText(Folder & "/0.txt", "== list ==" & vbLf & " 2001-02-03 " & vbLf & "[a.cn]")
        ' A directory is put where the CN output file belongs, a path named from the list's date
        ' line, so writing that file fails; ReCnFile must then keep 0.txt and raise no MyEvent.
        Dim Blocked As String = Path.Combine(Program, "待删域名列表", "CN2001-02-03.txt")
        Directory.CreateDirectory(Blocked)
        Got.Clear()
        Dim Cn As New Text(Folder & "\0.txt")
        AddHandler Cn.MyEvent, Sub(t, re) Got.Add(t & ":" & re)
        Cn.ReCnFile()
        Directory.Delete(Blocked)
        Assert.True(File.Exists(Folder & "/0.txt"))
        Assert.Empty(Got)
    End Sub

    <Fact>
    Public Sub ComboBarPicksOnlyRowsItHolds()
        Dim Up As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using Host As New Form
            Dim Box As New RenteRix.ComboBar With {.Width = 200, ._NullStr = "选择"}
            Host.Controls.Add(Box)
            Box._AllData = New List(Of String) From {"a", "b", "c", "d", "e"}
            Host.Show()
            ' Height is set to _MaxHeight so all five rows lie inside the control.
            Box.Height = Box._MaxHeight
            ' Below the five rows, and then the last row.
            For Each Y As Integer In {32 + 8 * 28 + 5, 32 + 4 * 28 + 5}
                Up.Invoke(Box, {New MouseEventArgs(MouseButtons.Left, 1, 10, Y, 0)})
            Next
            Assert.Equal({4}, Box._SelectLi.ToArray)
            Assert.Equal(",e", Box._SelectStr)
            ' A wheel turn on a list shorter than its track keeps the thumb below the title.
            GetType(Control).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, {New MouseEventArgs(MouseButtons.None, 0, 10, 60, -120)})
            Assert.Equal(32.0F, CType(Part(Box, "Bar"), RectangleF).Y)
            ' A shorter list starts with nothing chosen.
            Box._AllData = New List(Of String) From {"x", "y"}
            Assert.Empty(Box._SelectLi)
            ' With nothing chosen, _SelectStr is _NullStr followed by two spaces.
            Assert.Equal("选择  ", Box._SelectStr)
        End Using
    End Sub

    <Fact>
    Public Sub TextBtnAnswersTheWordsItShows()
        Dim Got As New List(Of String)
        Dim Words As New RenteRix.TextBtn With {.Size = New Size(300, 100), ._dStr = "aaa bbb ccc"}
        AddHandler Words.ReturnStr, Sub(s) Got.Add(s)
        ' RectList holds one rectangle for each word of aaa bbb ccc; the third is copied before
        ' the text changes.
        Dim Rects As List(Of RectangleF) = Part(Words, "RectList")
        Dim Third As RectangleF = Rects(2)
        Words._dStr = "x"
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Words, {New MouseEventArgs(MouseButtons.Left, 1, Third.X + 2, Third.Y + 2, 0)})
        ' x has no third word, so a click where ccc was must raise nothing.
        Assert.Empty(Got)
    End Sub

    <Fact>
    Public Sub GridKeepsEachEntryInTheTabOfItsStatusAndDeletesTheRowShown()
        Using Host As New Form With {.Size = New Size(800, 400)}
            Dim Grid As New RenteRix.GridView With {.Size = New Size(700, 300), .IsVip = True}
            Host.Controls.Add(Grid)
            Grid._SetHead = New List(Of DataGridViewTextBoxColumn) From {New DataGridViewTextBoxColumn With {.Name = "Id"}, New DataGridViewTextBoxColumn With {.Name = "DoName"}, New DataGridViewTextBoxColumn With {.Name = "Act"}}
            ' The tab order fixes the indexes: 0 全部, 1 已注册, 2 未注册, 3 超时; each EditValue files the
            ' entry under the tab for its IsReg.
            Grid._TabLi = New ArrayList From {"全部", "已注册", "未注册", "超时"}
            Host.Show()
            For Each Name As String In {"a.com", "b.com", "c.com"}
                Grid.AddValue(New D_info(Name) With {.Action = "删除数据"})
                Grid.EditValue(New D_info(Name) With {.IsReg = "未被注册", .Action = "删除数据"})
            Next
            ' Editing a.com again to 已被注册 moves it from 未注册 to 已注册, so tab 2 keeps b.com and
            ' c.com.
            Grid.EditValue(New D_info("a.com") With {.IsReg = "已被注册", .Action = "删除数据"})
            Dim Tabs As List(Of List(Of D_info)) = Part(Grid, "Tabs")
            Assert.Equal({"a.com"}, Tabs(1).Select(Function(d) d.Dname))
            Assert.Equal({"b.com", "c.com"}, Tabs(2).Select(Function(d) d.Dname))
            ' 删除数据 on the first row of 未注册 takes b.com out of that tab.
            GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New MouseEventArgs(MouseButtons.Left, 1, CInt(Part(Grid, "TabWidth")) * 2 + 5, 10, 0)})
            ' Column 2 of row 0 is the Act cell of b.com, the first row shown; b.com is removed
            ' from tab 2, while 全部 still holds all three entries.
            Grid.GetType().GetMethod("MyTable_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {Nothing, New DataGridViewCellEventArgs(2, 0)})
            Assert.Equal({"c.com"}, Tabs(2).Select(Function(d) d.Dname))
            Assert.Equal(3, Tabs(0).Count)
        End Using
    End Sub

    <Fact>
    Public Sub RememberTogglesOnMouseUp()
        Dim Toggle As New RenteRix.remember
        Dim Up As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance)
        Up.Invoke(Toggle, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
        Assert.True(Toggle._Isremember)
        Up.Invoke(Toggle, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
        Assert.False(Toggle._Isremember)
        Assert.NotNull(Toggle.BackgroundImage)
    End Sub

    <Fact>
    Public Sub PrintWindowKeepsTheNewestLinesThatFit()
        ' Height 117 over a line height of 24 is 4.875 lines; five lines are kept, so a partly
        ' shown line counts and the oldest three of eight are dropped.
        Dim Log As New RenteRix.PrintWindow With {.Height = 117, ._LiH = 24}
        For i As Integer = 1 To 8
            Log.AddNewLi("line " & i)
        Next
        Dim Kept As List(Of String) = GetType(RenteRix.PrintWindow).GetField("StrArr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Log)
        Assert.Equal({"line 4", "line 5", "line 6", "line 7", "line 8"}, Kept.ToArray)
    End Sub
End Class
