' Fetches a page by GET or form POST and extracts text between two delimiters with a lazy regex.
' The result is delivered either through MyEvents or as a return value. Instance members use the
' URL and body from the constructor and the _StrTop/_StrBottom delimiters, which must be set
' first. The functions that take str are standalone helpers. Delimiters go into the pattern
' unescaped, so characters such as "." or "(" keep their regex meaning.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Net

Public Class GetSource
    Private strPage As String = ""
    Private strData As String = ""
    Private StrTop As String = ""
    Private StrBottom As String = ""
    Public Event MyEvents(ByVal str As String)

    Public Property _StrTop() As String
        Get
            Return StrTop
        End Get
        Set(ByVal value As String)
            StrTop = value
        End Set
    End Property
    Public Property _StrBottom() As String
        Get
            Return StrBottom
        End Get
        Set(ByVal value As String)
            StrBottom = value
        End Set
    End Property

    Public Sub New(ByVal _url As String)

        strPage = _url
    End Sub

    ''' <summary>
    ''' This constructor is the only one that sets strData, the body that postData sends.
    ''' </summary>
    Public Sub New(ByVal _url As String, ByVal _data As String)

        strPage = _url
        strData = _data
    End Sub

    ''' <summary>
    ''' Without an explicit encoding, StreamReader reads UTF-8 and switches only if it finds a
    ''' byte-order mark. An error returns "ERROR! " text, which the extraction methods then search
    ''' like page content.
    ''' </summary>
    Public Function GetHTML() As [String]
        Dim sHTML As String = "NULL"
        Try
            '创建Web访问对象
            Dim wReq As HttpWebRequest = DirectCast(WebRequest.Create(strPage), HttpWebRequest)
            '通过Web访问对象获取响应内容
            Dim wResp As HttpWebResponse = DirectCast(wReq.GetResponse(), HttpWebResponse)
            '通过响应内容流创建 StreamReader对象，开始读取内容
            Dim myStreamReader As New StreamReader(wResp.GetResponseStream())
            '读取内容到字符串sHTML
            sHTML = myStreamReader.ReadToEnd()
            wResp.Close()

        Catch ex As Exception
            sHTML = "ERROR! " + ex.Message.ToString()
        End Try
        '返回页面的HTML代码
        Return sHTML
    End Function

    ''' <summary>
    ''' Failures are swallowed, so a failed post raises no event.
    ''' </summary>
    Public Sub PostHttp()
        Try
            'post提交数据到指定的url
            Dim sHTML As String = postData()
            RaiseEvent MyEvents(sHTML)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Encoding.ASCII turns non-ASCII characters into "?", so strData must already be URL-encoded.
    ''' The response is always decoded as GB2312, and any failure here propagates to the caller.
    ''' </summary>
    Public Function postData()
        Dim uri As New Uri(strPage) 'url
        Dim wReq As HttpWebRequest = HttpWebRequest.Create(uri)
        wReq.Method = "POST"
        wReq.ContentType = "application/x-www-form-urlencoded"
        Dim dataBytes() As Byte = Encoding.ASCII.GetBytes(strData)
        ' 需要发送的数据
        wReq.ContentLength = dataBytes.Length
        'Set the request length header to indicate the content length 
        Dim postStream As IO.Stream = wReq.GetRequestStream()
        'Open the stream 
        postStream.Write(dataBytes, 0, dataBytes.Length)
        'Write the bytes (our data) to the outgoing POST body
        postStream.Close()
        Dim wResp As HttpWebResponse = wReq.GetResponse()
        '获取HttpWebResponse对象 

        Dim myStreamReader As New StreamReader(wResp.GetResponseStream(), System.Text.Encoding.GetEncoding("GB2312"))
        '通过响应内容流创建StreamReader对象，开始读取内容 

        Dim sTmp As String = myStreamReader.ReadToEnd()
        wResp.Close()
        Return sTmp
    End Function

    ''' <summary>
    ''' Only the first match is used. With no match, mat(0) throws, the exception is caught and no
    ''' event is raised.
    ''' </summary>
    Public Sub GetLabel()
        Try
            Dim str As String = GetHTML()
            Dim str_top As String = StrTop
            Dim str_bottom As String = StrBottom
            ' With top "<b>" and bottom "</b>", the pattern becomes "<b>((.|\n)*?)</b>". The lazy
            ' quantifier takes the shortest span, and "(.|\n)" lets it cross line breaks, which
            ' "." alone does not.
            Dim str_cfg As String = (str_top & "((.|\n)*?)" & str_bottom) & ""
            Dim str_tmp As String = ""

            Dim reg As Regex = New Regex(str_cfg)
            Dim mat As MatchCollection = reg.Matches(str)
            str_tmp = mat(0).Value
            ' Replace removes every literal occurrence of the delimiters, including any inside the
            ' captured text, so "<b>x</b>" becomes "x".
            str_tmp = Replace(str_tmp, str_top, "")
            str_tmp = Replace(str_tmp, str_bottom, "")
            RaiseEvent MyEvents(str_tmp)
            reg = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One event is raised per match, with a 1 s pause after each, so 5 matches take about 5 s.
    ''' There is no Try, so regex errors reach the caller.
    ''' </summary>
    Public Sub GetLabels()
        Dim str As String = GetHTML()
        Dim str_top As String = StrTop
        Dim str_bottom As String = StrBottom
        Dim str_cfg As String = (str_top & "((.|\n)*?)" & str_bottom) & ""
        Dim str_tmp As String = ""

        Dim reg As Regex = New Regex(str_cfg)
        Dim mat As MatchCollection = reg.Matches(str)
        For ipos As Integer = 0 To mat.Count - 1
            str_tmp = mat.Item(ipos).Value
            str_tmp = Replace(str_tmp, str_top, "")
            str_tmp = Replace(str_tmp, str_bottom, "")
            RaiseEvent MyEvents(str_tmp)
            System.Threading.Thread.Sleep(1000)
        Next
        reg = Nothing
    End Sub

    Public Sub GetAll()
        Try
            Dim str As String = GetHTML()
            ' The whole page is raised, including "ERROR! " text when the fetch fails.
            RaiseEvent MyEvents(str)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Matches are joined with a leading comma, so "&lt;b&gt;a&lt;/b&gt;" and
    ''' "&lt;b&gt;c&lt;/b&gt;" produce ",a,c"; no match returns "".
    ''' </summary>
    Public Function GetLabel(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String)
        Dim str_cfg As String = (str_top & "((.|\n)*?)" & str_bottom) & ""
        Dim str_tmp As String = ""
        Dim reg As Regex = New Regex(str_cfg)
        Dim mat As MatchCollection = reg.Matches(str)
        For ipos As Integer = 0 To mat.Count - 1
            str_tmp &= "," & mat.Item(ipos).Value ' mat。Item（pos’的值
        Next
        str_tmp = Replace(str_tmp, str_top, "")
        str_tmp = Replace(str_tmp, str_bottom, "")
        GetLabel = str_tmp
        reg = Nothing
    End Function

    ''' <summary>
    ''' Each match overwrites the last, so only the final one is returned; matches "a" and "c"
    ''' return "c".
    ''' </summary>
    Public Function GetDate(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String)
        Dim str_cfg As String = (str_top & "((.|\n)*?)" & str_bottom) & ""
        Dim str_tmp As String = ""
        Dim reg As Regex = New Regex(str_cfg)
        Dim mat As MatchCollection = reg.Matches(str)
        For ipos As Integer = 0 To mat.Count - 1
            str_tmp = mat.Item(ipos).Value ' mat。Item（pos’的值
        Next
        str_tmp = Replace(str_tmp, str_top, "")
        str_tmp = Replace(str_tmp, str_bottom, "")
        GetDate = str_tmp
        reg = Nothing
    End Function

    ''' <summary>
    ''' This returns the delimiter-stripped text of the last match, or "" when nothing matches.
    ''' </summary>
    Public Function GetTinHtml(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String)
        Dim str_cfg As String = (str_top & "((.|\n)*?)" & str_bottom) & ""
        Dim str_tmp As String = ""
        Dim reg As Regex = New Regex(str_cfg)
        Dim mat As MatchCollection = reg.Matches(str)
        For ipos As Integer = 0 To mat.Count - 1
            str_tmp = mat.Item(ipos).Value ' mat。Item（pos’的值
        Next
        str_tmp = Replace(str_tmp, str_top, "")
        str_tmp = Replace(str_tmp, str_bottom, "")
        GetTinHtml = str_tmp
        reg = Nothing
    End Function

    ''' <summary>
    ''' Works like the comma-joining GetLabel but also removes spaces, turning ",a b,c" into
    ''' ",ab,c". Any error, such as an invalid pattern, is printed and "" is returned.
    ''' </summary>
    Public Function GetTin(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String)
        Try
            Dim str_cfg As String = (str_top & "((.|\n)*?)" & str_bottom) & ""
            Dim str_tmp As String = ""
            Dim reg As Regex = New Regex(str_cfg)
            Dim mat As MatchCollection = reg.Matches(str)
            For ipos As Integer = 0 To mat.Count - 1
                str_tmp &= "," & mat.Item(ipos).Value ' mat。Item（pos’的值
            Next

            str_tmp = Replace(str_tmp, str_top, "")
            str_tmp = Replace(str_tmp, str_bottom, "")
            ' Only the space character is removed; tabs and line breaks remain.
            str_tmp = Replace(str_tmp, " ", "")
            GetTin = str_tmp
            reg = Nothing
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
            ex = Nothing
            GetTin = ""
        End Try
    End Function
End Class
