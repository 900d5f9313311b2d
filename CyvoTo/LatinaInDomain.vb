''' <summary>
''' Checks one name made by Latina over WHOIS and reports it with the word it came from in Beian.
''' </summary>
Public Class LatinaInDomain
    Public Event MyEvent(ByVal act As String, ByVal d As D_info)
    Private Source As String
    Private DoName As D_info
    Public Sub New(ByVal s As String, ByVal d As String)
        Source = s
        DoName = New D_info(d)
    End Sub
    Public Sub Run()
        Dim Quest As New D_Quest(DoName)
        AddHandler Quest.ReDoinfo, AddressOf Quest_ReDoinfo
        Quest.DoMainIsReg()
    End Sub
    Private Sub Quest_ReDoinfo(ByVal re As D_info)
        re.Beian = Source
        RaiseEvent MyEvent("Edit", re)
    End Sub
End Class
