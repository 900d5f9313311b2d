''' <summary>
''' Announces one name made by Latina as "Add", with the word it came from in Beian; Latina then
''' looks it up through DomainQ itself.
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
        DoName.Beian = Source
        RaiseEvent MyEvent("Add", DoName)
    End Sub
End Class
