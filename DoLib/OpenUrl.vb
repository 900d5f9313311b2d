Imports System.Diagnostics
Public Class OpenUrl
    Dim Url As String
    Sub New()

    End Sub
    Sub New(ByVal _url As String)
        Url = _url
    End Sub
    Public Sub au()
        ' Process.Start passes the string to the shell, so a web address opens in the default
        ' browser.
        Process.Start(Url)
    End Sub
End Class
