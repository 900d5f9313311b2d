' Downloads one url into a local folder, but skips the download when the local copy is at least as
' large as the remote file. DownStar asks AllowDown, which compares GetFileSize of the target path
' with the size GetInfo reads from an HTTP response or an FTP SIZE request. If the remote file is
' larger, DownStar starts an asynchronous WebClient download. Progress and the end of the transfer
' come back through DownPro with a stage of "Downing", "Downed" or "DownErr". A skipped download
' reports 2 in each number field and a finished one reports 1.
Imports System.Net, System.IO, System.Text
Public Class DownLoad
    Dim WithEvents myWebclient As New WebClient() '这个是下载用的核心控件
    Public Event DownPro(ByVal file As String, ByVal stag As String, ByVal Fsize As Double, ByVal Receive As Double, ByVal PValue As Integer) '下载事件

    Dim WebUrl As String = "" '下载地址
    Dim FilePath As String = "" '网页目录
    Dim FileName As String = "" '文件名称
    Dim DiskPath As String = "" '本地存放地址
    Private StopRun As Boolean = False '是否终止下载

    '下载核心部分（非下载控件）============================开始



    Public Property _Stop() As Boolean
        Get
            Return StopRun
        End Get
        Set(ByVal value As Boolean)
            StopRun = value
        End Set
    End Property

    ''' <summary>
    ''' An empty Fname takes the name from the end of the url.
    ''' </summary>
    Public Sub New(ByVal url As String, ByVal Path As String, ByVal Fname As String) '传递 文件地址 存放目录 名称
        '创建时需要传入第三个参数
        WebUrl = url '文件路径
        FilePath = Path '存放目录
        FileName = Fname '文件名称

        '如果名称为空
        If FileName = "" Then
            FileName = Microsoft.VisualBasic.Right(WebUrl, Len(WebUrl) - InStrRev(WebUrl, "/")) '从路径中读出名称
        End If
        DiskPath = FilePath & "\" & FileName '路径
    End Sub

    Public Sub DownStar() '开始下载 
        If AllowDown() Then
            ' Returns at once; progress and the end of the transfer arrive later through the
            ' WebClient handlers below.
            myWebclient.DownloadFileAsync(New Uri(WebUrl), DiskPath) '进行异步下载
        Else
            RaiseEvent DownPro(FileName, "Downed", 2, 2, 2) '表示已经存在下载完毕
        End If
    End Sub

    Private Function AllowDown() As Boolean '判断是否允许下载
        Dim ipath As Double, idata As FileIn
        ipath = GetFileSize(DiskPath) '获取本地文件大小
        idata = GetInfo(WebUrl) '获取下载文件信息
        ' A remote size of 5000 against a local 5000 skips the download. A missing local file
        ' counts as 0, so any positive remote size downloads. A remote size of 0 (failed or
        ' unsupported url) or -1 (HTTP length not sent) always skips.
        If idata.FileSize <= ipath Then
            If idata.FileSize = 0 Then
                MsgBox("数据不存在")
            End If
            Return False  '本地文件已经较大 取消下载 同时用于版本控制
        End If
        Return True
    End Function

    Private Sub myWebclient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles myWebclient.DownloadProgressChanged
        ' TotalBytesToReceive is -1 when the server sends no length.
        Dim itotal As Double = e.TotalBytesToReceive
        Dim istag As Double = e.BytesReceived
        Dim iper As Integer = e.ProgressPercentage '获取下载信息
        RaiseEvent DownPro(FileName, "Downing", itotal, istag, iper) '回传表示正在下载
    End Sub

    Private Sub myWebclient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebclient.DownloadFileCompleted
        ' A cancelled or failed download reports "DownErr" instead of "Downed".
        RaiseEvent DownPro(FileName, IIf(e.Cancelled Or e.Error IsNot Nothing, "DownErr", "Downed"), 1, 1, 1) '表示已经下载完毕
    End Sub

    ''' <summary>
    ''' Sums file lengths under DirPath, recursing with the default of True. An exception stops the
    ''' count at that level and keeps what was added before it.
    ''' </summary>
    Private Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long '获取文件夹的信息
        Dim flds As New IO.DirectoryInfo(DirPath)
        Dim RValue As Long
        Dim fl As IO.FileInfo
        Dim d As IO.DirectoryInfo

        Try
            For Each fl In flds.GetFiles()
                RValue += fl.Length
            Next

            If IncludeSubFolders Then
                For Each d In flds.GetDirectories()
                    RValue += GetFolderSize(d.FullName)
                Next
            End If
        Catch ex As Exception
            ex.ToString()
        End Try
        Return RValue
    End Function

    ''' <summary>
    ''' Returns the length in bytes, or 0 when the file is missing or the path is invalid; AllowDown
    ''' treats that 0 as nothing downloaded yet.
    ''' </summary>
    Public Function GetFileSize(ByVal sFileName As String) As Long
        'Me.GetFileSize    获取指定文件大小
        Dim dblFileSize As Double = 0
        Try
            Dim objFile As System.IO.FileInfo = New System.IO.FileInfo(sFileName)
            dblFileSize = objFile.Length
        Catch Exp As Exception
            dblFileSize = 0
        End Try
        GetFileSize = CLng(dblFileSize)

    End Function

    Private Function GetInfo(ByVal URL As String) As FileIn '获取网页信息
        Dim Info As New FileIn ' 实例类
        Try
            Info.FileType = URL.Substring(InStrRev(URL, ".") + 1, Len(URL) - InStrRev(URL, ".") - 1) '读信息
            Info.FileName = URL.Substring(InStrRev(URL, "/") + 1, Len(URL) - InStrRev(URL, "/") - 1) '读信息
            If URL.ToLower.StartsWith("http://") Or URL.ToLower.StartsWith("https://") Then '判断是否是 web
                ' GetResponse sends a GET with default settings. Only the headers are used, and
                ' the response is closed without reading the body. MaximumResponseHeadersLength is
                ' measured in kilobytes.
                Dim MyWebReq As HttpWebRequest = WebRequest.Create(URL)
                MyWebReq.MaximumAutomaticRedirections = 4
                MyWebReq.MaximumResponseHeadersLength = 4
                MyWebReq.Credentials = CredentialCache.DefaultCredentials
                Dim MyWebResp As HttpWebResponse = MyWebReq.GetResponse
                Info.FileSize = MyWebResp.ContentLength '读信息
                Info.FileOther = MyWebResp.Server
                MyWebResp.Close()
            ElseIf URL.ToLower.StartsWith("ftp://") Then '评断是否是ftp
                Dim ftpRequest As FtpWebRequest = WebRequest.Create(URL) '评断是不是 

                ' The FTP SIZE command returns the file size, which ContentLength exposes.
                ftpRequest.Method = "SIZE" '请求信息
                ftpRequest.UseBinary = True
                Dim ftpResponse As FtpWebResponse = Nothing
                ftpResponse = ftpRequest.GetResponse()
                Dim ftpStream As IO.Stream = ftpResponse.GetResponseStream
                Info.FileSize = ftpResponse.ContentLength '读取信息
                ftpStream.Close()
                ftpResponse.Close()
                Info.FileOther = ftpResponse.WelcomeMessage
            Else '其他则为未知
                ' Schemes other than http, https and ftp get the "molu" marker and size 0, so
                ' AllowDown refuses the download.
                Info.FileName = "molu" '提示未知文件
                Info.FileType = "molu"
                Info.FileSize = 0
                Info.FileOther = "molu"
            End If
        Catch ex As Exception
            ' Any request failure gives "404" markers and size 0, which also refuses the download
            ' and shows the message box.
            Info.FileName = "404" '提示未知文件
            Info.FileType = "404"
            Info.FileSize = 0
            Info.FileOther = "404"
        End Try
        Return Info

    End Function

End Class
