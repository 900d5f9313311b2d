''' <summary>
''' Blocks the calling thread for St milliseconds, then raises RunOver with that same count.
''' </summary>
Public Class Sleep
    Private St As Integer = 10

    Public Event RunOver(ByVal t As Integer)
    Public Sub New(ByVal t As Integer)
        St = t
    End Sub
    Public Sub Run()
        Threading.Thread.Sleep(St)
        RaiseEvent RunOver(St)
    End Sub
End Class
