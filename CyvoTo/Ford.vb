Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' File and folder helpers of the panels and of Text: the open-file dialog, existence checks,
''' folder creation, folder listings and the MD5 digest.
''' </summary>
Public Class Ford
    Private AppIsRun As Boolean = False
    Public Property _AppIsRun As Boolean
        Get
            Return AppIsRun
        End Get
        Set(ByVal value As Boolean)
            AppIsRun = value
        End Set
    End Property
    ''' <summary>
    ''' The chosen file's path, or "" when the dialog is cancelled.
    ''' </summary>
    Public Function GetAs() As String
        Using Dlg As New OpenFileDialog
            If Dlg.ShowDialog() = DialogResult.OK Then Return Dlg.FileName
        End Using
        Return ""
    End Function
    ''' <summary>
    ''' True when a file or a folder stands at the path.
    ''' </summary>
    Public Function blnFileExist(ByVal path As String) As Boolean
        Return File.Exists(path) OrElse Directory.Exists(path)
    End Function
    Public Sub BuildFord(ByVal path As String)
        Directory.CreateDirectory(path)
    End Sub
    ''' <summary>
    ''' The names of the folder's files, one a line.
    ''' </summary>
    Public Function GetAllFile(ByVal folder As String) As String
        Dim Names As New List(Of String)
        For Each f As String In Directory.GetFiles(folder)
            Names.Add(Path.GetFileName(f))
        Next
        Return Join(Names.ToArray, vbCrLf)
    End Function
    ''' <summary>
    ''' The lower-case hex MD5 of the ASCII text: 32 digits, or the middle 16 when Code is 16.
    ''' </summary>
    Public Function MD5Y(ByVal strSource As String, ByVal Code As Short) As String
        Dim result() As Byte = Security.Cryptography.MD5.Create().ComputeHash(New System.Text.ASCIIEncoding().GetBytes(strSource))
        Dim strEncrypt As String = ""
        For i As Integer = If(Code = 16, 4, 0) To If(Code = 16, 11, 15)
            strEncrypt += Hex(result(i)).PadLeft(2, "0").ToLower
        Next
        Return strEncrypt
    End Function
End Class
