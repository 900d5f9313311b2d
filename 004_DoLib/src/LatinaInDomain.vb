''' <summary>
''' Checks one name made by Latina through DomainQ and reports it with the word it came from in
''' Beian.
''' </summary>
Public Class LatinaInDomain
    Public Event MyEvent(ByVal act As String, ByVal d As DoInfo)
    Private Source As String
    Private DoName As DoInfo
    Public Sub New(ByVal s As String, ByVal d As String)
        Source = s
        DoName = New DoInfo(d)
    End Sub
    Public Sub Run()
        Dim Quest As New DomainQ(DoName)
        AddHandler Quest.ReDoinfo, AddressOf Quest_ReDoinfo
        Quest.DoMainIsReg()
    End Sub
    Private Sub Quest_ReDoinfo(ByVal re As DoInfo)
        re.Beian = Source
        RaiseEvent MyEvent("Edit", re)
    End Sub
End Class
