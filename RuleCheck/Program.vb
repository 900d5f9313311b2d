''' <summary>
''' Runs the rule typed on the command line, such as "[ab,cd][.com,.cn]", through DoLib.RuleDoth
''' and prints each name with the registration answer WHOIS gives for it.
''' </summary>
Module Program
    Private Names As Integer = 0
    Private Answers As Integer = 0

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.WriteLine("usage: RuleCheck.exe ""[ab,cd][.com,.cn]""")
            Return 2
        End If
        Dim Rule As New DoLib.RuleDoth(args(0)) With {._AppIsRun = True, ._RulePause = False}
        AddHandler Rule.ReturnDo, AddressOf Rule_ReturnDo
        Rule.AllRun()
        Dim Until As Date = Now.AddSeconds(60)
        Do While Threading.Interlocked.CompareExchange(Answers, 0, 0) < Names AndAlso Now < Until
            Threading.Thread.Sleep(100)
        Loop
        Return If(Answers = Names, 0, 1)
    End Function

    Private Sub Rule_ReturnDo(ByVal act As String, ByVal d As DoLib.DoInfo)
        If act = "Add" Then
            Threading.Interlocked.Increment(Names)
        Else
            Console.WriteLine(d.Dname & vbTab & d.IsReg)
            Threading.Interlocked.Increment(Answers)
        End If
    End Sub
End Module
