' Finds the index of the ListViewItem whose second column equals the key and raises ReDoinfo with
' that index and the value passed in.
Imports System.Windows.Forms
Public Class FindList
    Private maxId As Integer
    Private sKey As String

    Private Lia As New List(Of ListViewItem)
    Private IdVal As String = ""
    Public Event ReDoinfo(ByVal id As Integer, ByVal Val As String)

    Public Sub New()

    End Sub

    Public Sub New(ByVal key As String, ByVal li As List(Of ListViewItem), ByVal lv As String)
        sKey = key
        Lia = li '排序列表
        IdVal = lv '排序值
    End Sub

    Public Sub FindKey() '查找鼠标所在
        Try
            ' FindIndex gives -1 when no item matches, and that -1 is still raised. An item with
            ' no second column throws, and a message box is shown instead.
            Dim id_c As Integer = Lia.FindIndex(New Predicate(Of ListViewItem)(AddressOf FindName)) '查找地址
            RaiseEvent ReDoinfo(id_c, IdVal)
        Catch ex As Exception '异常处理
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Private Function FindName(ByVal v As ListViewItem) As Integer
        Return v.SubItems(1).Text = sKey
    End Function

End Class
