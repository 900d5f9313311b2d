' Downloads one file from a URL into a folder with WebClient and reports each stage through
' DownPro. DownStar first asks AllowDown, which compares the size of any file already at the
' target path with the remote size that GetInfo fetches. The asynchronous download starts only
' when the remote file is larger. Otherwise DownPro fires at once with "Downed" and the
' placeholder numbers 2, 2, 2. During transfer it carries real byte counts, and at the end it
' carries 1, 1, 1.
Imports System.IO
Imports System.Net

Public Class DownLoad
    '文件名称,状态,文件总字节,完成字节,完成百分比
    Private WithEvents myWebclient As New WebClient
    Private WebUrl As String = ""
    Private FilePath As String = ""
    Private FileName As String = ""
    Private DiskPath As String = ""
    Private StopRun As Boolean = False
    Public Event DownPro(ByVal file As String, ByVal stag As String, ByVal Fsize As Double, ByVal Receive As Double, ByVal PValue As Integer)
    '原型:DownLoad(网址,下载目录,文件名)
    Public Property _Stop As Boolean
        Get
            Return StopRun
        End Get
        Set(ByVal value As Boolean)
            StopRun = value
        End Set
    End Property
    Public Sub New(ByVal url As String, ByVal Path As String, ByVal Fname As String)
        WebUrl = url
        FilePath = Path
        FileName = Fname
        ' An empty name is taken from the end of the url, for the file and for DownPro.
        If FileName = "" Then FileName = Right(WebUrl, Len(WebUrl) - InStrRev(WebUrl, "/"))
        ' A Path that already ends in a backslash produces a doubled separator here.
        DiskPath = FilePath & "\" & FileName
    End Sub
    Public Sub DownStar()
        If AllowDown Then
            ' Returns immediately; progress and completion come back through the two WebClient
            ' handlers below.
            myWebclient.DownloadFileAsync(New Uri(WebUrl), DiskPath)
        Else
            RaiseEvent DownPro(FileName, "Downed", 2, 2, 2)
        End If
    End Sub
    ''' <summary>
    ''' Local 0 bytes (no file) and remote 5000 gives True. Local 5000 and remote 5000 gives False,
    ''' so an equal-sized file counts as done. A remote size of 0 (failure, "404" or an unknown
    ''' scheme) shows a message box and gives False. A length of -1 from a server that omits it is
    ''' also at most any local size, so it gives False without a message.
    ''' </summary>
    Private Function AllowDown() As Boolean
        Dim g As Double = GetFileSize(DiskPath)
        Dim y As FileIn = GetInfo(WebUrl)
        If y.FileSize <= g Then
            If y.FileSize = 0 Then MsgBox("数据不存在")
            Return False
        Else
            Return True
        End If
    End Function
    '响应进度更新的事件
    Private Sub myWebclient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles myWebclient.DownloadProgressChanged
        Dim total As Double = e.TotalBytesToReceive
        Dim current As Double = e.BytesReceived
        Dim percentage As Integer = e.ProgressPercentage
        RaiseEvent DownPro(FileName, "Downing", total, current, percentage)
    End Sub
    Private Sub myWebclient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebclient.DownloadFileCompleted
        ' This also fires on cancel or error, which report "DownErr" instead of "Downed".
        RaiseEvent DownPro(FileName, IIf(e.Cancelled Or e.Error IsNot Nothing, "DownErr", "Downed"), 1, 1, 1) '完全成功下载文件时引發此事件
    End Sub

#Region "bb"
    '获取文件夹大小
    Private Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long
        Dim DirInfo As System.IO.DirectoryInfo
        Dim FileInfo As System.IO.FileInfo
        Dim SubDirInfo As System.IO.DirectoryInfo
        Dim Ret As Long = 0
        DirInfo = New System.IO.DirectoryInfo(DirPath)
        Try
            For Each FileInfo In DirInfo.GetFiles
                Ret += FileInfo.Length
            Next
            If IncludeSubFolders = True Then
                For Each SubDirInfo In DirInfo.GetDirectories
                    Ret += GetFolderSize(SubDirInfo.FullName)
                Next
            End If
        Catch ex As Exception
            ex.ToString()
        End Try
        Return Ret
    End Function
    '判断文件大小
    Public Function GetFileSize(ByVal sFileName As String) As Long
        ' A missing or unreadable file makes FileInfo.Length throw, which is reported as 0, the
        ' same as an empty file.
        Dim lngFileLen As Double = 0
        Try
            Dim strFileName As System.IO.FileInfo = New System.IO.FileInfo(sFileName)
            lngFileLen = strFileName.Length
        Catch ex As Exception
            lngFileLen = 0
        End Try
        Return lngFileLen
    End Function
    '获取信息
    Private Function GetInfo(ByVal URL As String) As FileIn
        Dim finfo As New FileIn
        Try
            finfo.FileType = URL.Substring(InStrRev(URL, ".") + 1, Len(URL) - InStrRev(URL, ".") - 1)
            finfo.FileName = URL.Substring(InStrRev(URL, "/") + 1, Len(URL) - InStrRev(URL, "/") - 1)
            If URL.ToLower.StartsWith("http://") Or URL.ToLower.StartsWith("https://") Then
                Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(URL)
                request.MaximumAutomaticRedirections = 4
                ' This header limit is in kilobytes.
                request.MaximumResponseHeadersLength = 4
                request.Credentials = System.Net.CredentialCache.DefaultCredentials
                ' The default method is GET. The response is closed right after reading
                ' ContentLength and Server, which drops the body.
                Dim response As System.Net.HttpWebResponse = request.GetResponse()
                finfo.FileSize = response.ContentLength
                finfo.FileOther = response.Server
                response.Close()

            ElseIf URL.ToLower.StartsWith("ftp://") Then
                Dim ftprequest As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create(URL)
                ' The FTP size command returns the size in ContentLength without transferring the
                ' file.
                ftprequest.Method = System.Net.WebRequestMethods.Ftp.GetFileSize
                ftprequest.UseBinary = True
                Dim ftpResponse As System.Net.FtpWebResponse
                ftpResponse = ftprequest.GetResponse
                Dim sr As Stream = ftpResponse.GetResponseStream
                finfo.FileSize = ftpResponse.ContentLength
                sr.Close()
                ftpResponse.Close()
                finfo.FileOther = ftpResponse.WelcomeMessage
            Else
                ' Schemes other than http, https and ftp get size 0, so AllowDown refuses them.
                finfo.FileName = "fenmetra"
                finfo.FileType = "fenmetra"
                finfo.FileSize = 0
                finfo.FileOther = "fenmetra"
            End If
        Catch ex As Exception
            ' Any exception collapses to size 0, which AllowDown treats as missing data.
            finfo.FileName = "404"
            finfo.FileType = "404"
            finfo.FileSize = 0
            finfo.FileOther = "404"
        End Try
        Return finfo
    End Function
#End Region
End Class
