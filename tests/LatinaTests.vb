Public Class LatinaTests
    <Fact>
    Public Sub HeteronymGivesEveryReading()
        BesideProgram("CnLib.Dll")
        Dim Added As New List(Of String)
        Dim Word As New CyvoTo.Latina("重庆", ".com") With {._AppIsRun = True, ._RulePause = False}
        AddHandler Word.Settle, Sub(a As String, d As CyvoTo.D_info)
                                    If a = "Add" Then SyncLock Added : Added.Add(d.Dname) : End SyncLock
                                End Sub
        Word.Getlist()
        Assert.Contains("zhongqing.com", Added)
        Assert.Contains("chongqing.com", Added)
    End Sub
End Class
