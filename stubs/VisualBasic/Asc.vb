' Stand-in for Microsoft.VisualBasic's Asc, which Mono answers with 63 ("?") for any character
' outside the system's 8-bit code page, so the code's test for Chinese text (a negative Asc) never
' holds here. The code was written for a Chinese Windows, whose ANSI code page is 936 (GBK): there
' a double-byte character gives its lead and trail bytes as one negative 16-bit number. Compiled
' into CyvoTo and DoLib, where it stands before the imported Microsoft.VisualBasic.Asc.
Friend Module AnsiCode
    Public Function Asc(ByVal s As String) As Integer
        Dim Bytes() As Byte = System.Text.Encoding.GetEncoding(936).GetBytes(s.Substring(0, 1))
        If Bytes.Length = 1 Then Return Bytes(0)
        Return BitConverter.ToInt16({Bytes(1), Bytes(0)}, 0)
    End Function
End Module
