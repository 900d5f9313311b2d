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
