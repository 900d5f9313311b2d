Imports System.IO
Imports System.Reflection
Imports CyvoTo

''' <summary>The engine's and controls' public calls that no panel makes.</summary>
Public Class ToolTests
    Private Shared Function TempFile(ByVal Name As String) As String
        Return Path.Combine(Path.GetTempPath(), Now.Ticks & Name)
    End Function

    <Fact>
    Public Sub ResellerClubRegistersThroughTheApi()
        Dim Name As String = "rc" & Now.Ticks & ".com"
        Dim Answers As New List(Of String)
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
            New HttpPostGet("post", "http://httpapi.com/api/domains/register.xml", "auth-userid=1&api-key=k&domain-name=" & Name),
            New HttpPostGet("new", "http://httpapi.com/api/domains/register.xml", "auth-userid=1&api-key=k&domain-name=" & Name)}
        For Each Req As HttpPostGet In Requests
            AddHandler Req.MyEvents, Sub(lab, re) Got.Add(lab & ":" & re)
        Next
        Requests(0).GetHttp()
        Requests(1).PostHttp()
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
                                       For x As Integer = 370 To 405
                                           For y As Integer = 90 To 108
                                               If b.GetPixel(x, y).A > 0 Then Inked = True
                                           Next
                                       Next
                                   End Sub
        Pic.DrawUpdate()
        Assert.Equal(New Size(410, 120), Size)
        Assert.True(Inked)
    End Sub

    <Fact>
    Public Sub TextReadsAndWritesFiles()
        Dim Folder As String = TempFile("text")
        Dim Name As String = Folder & "\sub\list.txt"
        Dim Got As New List(Of String)
        Dim Writer As New Text(Name, "A.com,  b.net")
        AddHandler Writer.MyEvent, Sub(t, re) Got.Add(t & ":" & re)
        Writer.CreatFile()
        Writer.CreatFile()
        Assert.Equal({"CreatFile:OK", "AppendFile:OK"}, Got.ToArray)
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
        Dim Filter As New Text(Name) With {._StrLen = "3", ._StrTyp = "0", ._StrSuff = "全部", ._ThSleep = 1}
        AddHandler Filter.ReturnDo, Sub(a, d) If a = "Add" Then Added.Add(d.Dname)
        Filter.GetByL()
        Assert.Equal({"abc.net"}, Added.ToArray)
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
        Dim Log As New RenteRix.PrintWindow With {.Height = 117, ._LiH = 24}
        For i As Integer = 1 To 8
            Log.AddNewLi("line " & i)
        Next
        Dim Kept As List(Of String) = GetType(RenteRix.PrintWindow).GetField("StrArr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Log)
        Assert.Equal({"line 4", "line 5", "line 6", "line 7", "line 8"}, Kept.ToArray)
    End Sub
End Class
