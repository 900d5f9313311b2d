''' <summary>
''' Check the rule engine: RuleDoth expands a bracketed rule into names built from one item of each
''' segment and raises ReturnDo with "Add" for each name, while MyReplace turns tags and comma lists
''' into a pipe-joined segment string, validates it and tidies comma text. _AppIsRun is set before
''' AllRun, and names are compared in the order they are raised, so [4][1,2][.com] must yield 41.com
''' before 42.com.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub RuleExpandsToItsNames()
        Dim Names As New List(Of String)
        Dim Rule As New CyvoTo.RuleDoth("[4][1,2][.com]")
        AddHandler Rule.ReturnDo, Sub(act As String, d As CyvoTo.D_info)
                                      If act = "Add" Then Names.Add(d.Dname)
                                  End Sub
        Rule._AppIsRun = True
        Rule.AllRun()
        Assert.Equal({"41.com", "42.com"}, Names.ToArray)
    End Sub
End Class

Public Class RuleLanguageTests
    Private ReadOnly Rule As New CyvoTo.MyReplace

    <Fact>
    Public Sub TagsLiteralsAndEmptyItemsExpand()
        Assert.Equal("baidu|.com,.net", Rule.ChgStr(Rule.ReplaceK("Baidu [,.com，.net]")))
        Assert.Equal("wo|a,b|ni|.com", Rule.ChgStr("[wo][a,b][ni][.com]"))
        Dim Segs() As String = Split(Rule.ChgStr("[数字][字母][.com]"), "|")
        ' Segment sizes multiply: 10 digits times 26 letters gives 260 names.
        Assert.Equal(10 * 26, Split(Segs(0), ",").Length * Split(Segs(1), ",").Length)
        Assert.Equal("1,3,5,7,9,x", Rule.ChgStr("[奇数,x]"))
        Assert.All(Split(Rule.ChgStr("[两位单拼]"), ","), Sub(s) Assert.Equal(2, s.Length))
        Assert.Contains("zhong", Split(Rule.ReplaceCaseK("五位单拼"), ","))
        Assert.Contains("010", Split(Rule.ReplaceCaseK("区号"), ","))
        Assert.Equal("其他", Rule.ReplaceCaseK("其他"))
    End Sub

    <Fact>
    Public Sub OnlyEnumerableRulesPass()
        Assert.True(Rule.validate("4|1,2|.com"))
        ' An empty segment, a space inside a segment and an empty rule are all refused.
        Assert.False(Rule.validate("4||.com"))
        Assert.False(Rule.validate("ab|c d"))
        Assert.False(Rule.validate(""))
    End Sub

    <Fact>
    Public Sub TextHelpersFilterAndTidy()
        Assert.Equal("a.com" & vbCrLf & "b.com", Rule.ReplaceC("a.com,,b.com,a.com", ",", vbCrLf))
        Assert.Equal("a,b", Rule.TrimLR(",,a,b,", ","))
        Assert.True(Rule.MyInstr("2,3", "3", ","))
        Assert.False(Rule.MyInstr("2,3", "4", ","))
        Assert.True(Rule.MyInstr("全部", "com", ","))
    End Sub
End Class
