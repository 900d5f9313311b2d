Imports System.Windows.Forms

Public Class Mysave

    Public Event ReSaveStr(ByVal Tit As String, ByVal Con As String)
    Dim Tem As New List(Of ListViewItem)
    Dim Tit As String
    ''' <summary>
    ''' Keeps the caller's list itself, so later changes to it show up in SaveList.
    ''' </summary>
    Sub New(ByVal t As String, ByVal item As List(Of ListViewItem))
        Tit = t
        Tem = item
    End Sub
    ''' <summary>
    ''' Joins sub-item texts with commas and rows with CRLF, without quoting: rows ("a","b") and
    ''' ("c","d") give "a,b" CRLF "c,d". An empty leading text gets no comma, so ("", "x") gives
    ''' "x".
    ''' </summary>
    Public Sub SaveList()
        Dim Str$ = ""
        For i As Integer = 0 To Tem.Count - 1
            Dim s As String = ""
            For ii As Integer = 0 To Tem(i).SubItems.Count - 1
                If s = "" Then
                    s = Tem(i).SubItems(ii).Text
                Else
                    s &= "," & Tem(i).SubItems(ii).Text
                End If
            Next
            If Str = "" Then
                Str = s
            Else
                Str &= vbCrLf & s
            End If
        Next
        RaiseEvent ReSaveStr(Tit, Str)
    End Sub
End Class
