''' <summary>
''' Checks that a word with two readings yields a name for each. Latina is started paused on its own
''' thread and released after 1.5 seconds. It must then finish within 10 seconds, with both .com
''' spellings among its "Add" events.
''' </summary>
Public Class LatinaTests
    <Fact>
    Public Sub HeteronymGivesEveryReading()
        BesideProgram("CnLib.Dll")
        Dim Added As New List(Of String)
        Dim Word As New CyvoTo.Latina("重庆", ".com") With {._AppIsRun = True, ._RulePause = True}
        AddHandler Word.Settle, Sub(a As String, d As CyvoTo.D_info)
                                    If a = "Add" Then SyncLock Added : Added.Add(d.Dname) : End SyncLock
                                End Sub
        ' Started paused: the word waits for the pause to end.
        Dim Run As New Threading.Thread(AddressOf Word.Getlist) With {.IsBackground = True}
        Run.Start()
        Threading.Thread.Sleep(1500)
        Word._RulePause = False
        Assert.True(Run.Join(10000))
        Assert.Contains("zhongqing.com", Added)
        Assert.Contains("chongqing.com", Added)
    End Sub
End Class
