''' <summary>
''' Launches a stored URL through the shell with Process.Start, and writes the URL to debug output
''' if that fails.
''' </summary>
Public Class OpenUrl
    Dim Url As String
    Sub New()

    End Sub
    Sub New(ByVal _url As String)
        Url = _url
    End Sub
    Sub Open()
        Try
            System.Diagnostics.Process.Start(Url)
        Catch ex As Exception
            Debug.Print("url=" + Url)
        End Try
    End Sub
End Class
