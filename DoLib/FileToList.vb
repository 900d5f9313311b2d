' Reads a text file through a MyDes instance and reports its key/value lines through MyReturn.
' GetList reads on a new thread and splits every line on "≡". GetLab reads on the calling thread
' and reports only lines starting with the constructor's label, which is "Nopara" by default.
Imports System.Threading
Public Class FileToList
    Public Event MyReturn(ByVal lab As String, ByVal re As String) 'id val

    Private FileName As String = ""
    Private Lab As String = "Nopara"

    Public Sub New(ByVal f As String) '默认全部传递

        Me.FileName = f

    End Sub
    Public Sub New(ByVal f As String, ByVal l As String) '传递 文件地址 label

        Me.FileName = f
        Me.Lab = l

    End Sub


    Public Sub GetList() '进行相关遍历
        Dim ReadThread As Thread
        Dim TheDec As New MyDes("", FileName)
        AddHandler TheDec.ReturnStr, AddressOf TheDec_ReturnStr
        ReadThread = New Thread(AddressOf TheDec.ReadStr)
        ReadThread.Start()

    End Sub

    Private Sub TheDec_ReturnStr(ByVal re As String) '遍历完成 可以降文件按行解析
        Dim re_list As Array = Split(re, vbCrLf)
        Dim re_temp As String, re_list_temp As Array
        For i_cir As Integer = 0 To UBound(re_list)
            re_temp = re_list(i_cir)
            re_list_temp = Split(re_temp, "≡")
            ' Lines without "≡" are skipped, and fields after the second are ignored: "a≡b≡c"
            ' raises ("a", "b").
            If UBound(re_list_temp) >= 1 Then
                RaiseEvent MyReturn(re_list_temp(0), re_list_temp(1)) '上传数据
            End If
        Next
    End Sub

    Public Sub GetLab() '只读取特定标签 只读一个
        Dim TheDec As New MyDes("", FileName)
        Dim re_temp As String = TheDec.ReadStrFn.ToString()

        Dim re_list As Array = Split(re_temp, vbCrLf)
        Dim re_list_temp As String
        For i_cir As Integer = 0 To UBound(re_list)
            re_list_temp = re_list(i_cir)
            If Microsoft.VisualBasic.Left(re_list_temp, Len(Lab)) = Lab Then
                ' Matches by prefix, then drops one separator character: Lab "port" and line
                ' "port≡80" give "80".
                RaiseEvent MyReturn(Lab, Microsoft.VisualBasic.Right(re_list_temp, Len(re_list_temp) - Len(Lab) - 1))
            End If
        Next
    End Sub

End Class
