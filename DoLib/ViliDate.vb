Imports System.Text.RegularExpressions

''' <summary>
''' Tests an input against a regular expression.
''' </summary>
Public Class ViliDate
    Public Property _Input As String = ""
    Public Property _Reg As String = ""
    Public Sub New()
    End Sub
    Public Sub New(ByVal input As String, ByVal pattern As String)
        _Input = input
        _Reg = pattern
    End Sub
    Public Function vilidate() As Boolean
        Return Regex.IsMatch(_Input, _Reg)
    End Function
End Class
