' Fetches web pages and cuts text out of them between a start marker and an end marker. Each
' instance keeps its url, an optional POST body and the markers. GetAll, PostHttp and the
' parameterless GetLabel send their results to MyEvents on the calling thread. The helpers that
' take a string build a regex of start marker, shortest span and end marker, then strip the marker
' texts from what matched.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Public Class GetSource
    ''' <summary>
    ''' Target url for every request; strData is the urlencoded body, which only postData sends.
    ''' </summary>
    Dim strPage As String = ""
    Dim strData As String = ""

    Dim StrTop As String = "" '顶部
    Dim StrBottom As String = "" '低部

    Public Sub New(ByVal _url As String) '默认全部传递
        strPage = _url
    End Sub

    Public Sub New(ByVal _url As String, ByVal _data As String) '向控件传递 Post 数据
        strPage = _url
        strData = _data
    End Sub

    Public Property _StrTop() As String
        Get
            Return StrTop
        End Get
        Set(ByVal value As String)
            StrTop = value '顶部
        End Set
    End Property

    Public Property _StrBottom() As String
        Get
            Return StrBottom
        End Get
        Set(ByVal Value As String)
            StrBottom = Value '低部
        End Set
    End Property

    Public Function GetHTML() As String '获取网页内容，以字符串形式返回
        Dim strHtml As String = "NULL"
        Try

            Dim myWebRequest As HttpWebRequest = WebRequest.Create(strPage)
            Dim myWebResponse As HttpWebResponse = myWebRequest.GetResponse

            ' No encoding is given, so the reader uses UTF-8 unless the body starts with a byte
            ' order mark.
            Dim sReader As StreamReader = New StreamReader(myWebResponse.GetResponseStream)
            strHtml = sReader.ReadToEnd
            myWebResponse.Close()

        Catch ex As Exception
            ' Failures return "ERROR! " plus the message instead of throwing, so GetAll and
            ' GetLabel pass that text on as if it were page content.
            strHtml = "ERROR! " & ex.Message.ToString
        End Try
        Return strHtml
    End Function


    ''' <summary>
    ''' Any failure is swallowed and no event is raised, so a listener hears nothing back.
    ''' </summary>
    Sub PostHttp() '使用Post上传数据到指定页面
        'strData格式为：key=value&key=value..，多个参数用“&”隔开；
        'strPage为目标页面地址；
        Try
            Dim htmltext As String = postData()
            RaiseEvent MyEvents(htmltext) '处理事件

        Catch Err As Exception
        End Try

    End Sub

    Public Event MyEvents(ByVal str As String) '事件

    Function postData()
        Dim Url As New Uri(strPage) '构建Uri实例

        '初始化WebRequest
        Dim newWebRequest As HttpWebRequest = WebRequest.Create(Url)
        newWebRequest.Method = "POST" '请求方法
        newWebRequest.ContentType = "application/x-www-form-urlencoded" '内容类型
        '将字符串转化为字节数组
        Dim byte1 As Byte() = Encoding.ASCII.GetBytes(strData) 'byte1（要转化的字符串）
        newWebRequest.ContentLength = byte1.Length

        Dim newStream As Stream = newWebRequest.GetRequestStream '将请求流写入字节流
        newStream.Write(byte1, 0, byte1.Length)

        Dim myWebResponse As HttpWebResponse = newWebRequest.GetResponse
        ' The reply is decoded as GB2312 whatever charset the server declares.
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream, System.Text.Encoding.GetEncoding("GB2312"))   '读取响应的流
        Dim backstr As String = sr.ReadToEnd
        myWebResponse.Close()

        Return backstr '字符串返回
    End Function

    Sub GetLabel() '获取 label的内容，获取多个的时候 传递并返回 Array
        Dim str As String = GetHTML() '获取页面全部内容

        Dim objMatchCollection As MatchCollection '整理数据
        ' The markers go into the pattern unescaped, so regex characters in them act as syntax.
        ' "(.|\n)*?" takes the shortest text up to the next end marker, across newlines.
        Dim reg_para As String = "" & StrTop & "((.|\n)*?)" & StrBottom & ""
        Dim i_cir As Integer, re_String As String = ""
        Dim objRegex As Regex = New Regex(reg_para)
        objMatchCollection = objRegex.Matches(str)

        For i_cir = 0 To objMatchCollection.Count - 1
            re_String = objMatchCollection.Item(i_cir).Value '获取返回值
            re_String = Microsoft.VisualBasic.Replace(re_String, StrTop, "")
            re_String = Microsoft.VisualBasic.Replace(re_String, StrBottom, "") '去掉尾部
            ' Raises one event per match with a one-second pause after each, so three matches
            ' block the caller for about three seconds.
            RaiseEvent MyEvents(re_String) '事件
            Threading.Thread.Sleep(1000)
        Next i_cir
        objRegex = Nothing
    End Sub

    Public Sub GetAll() '获取全部内容
        Try
            Dim getCont As String
            getCont = GetHTML() '读取网页全部
            RaiseEvent MyEvents(getCont)
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetLabel(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String) '传递需要分段的字符串 和特征
        Dim objMatchCollection As MatchCollection '整理数据
        Dim reg_para As String = "" & str_top & "((.|\n)*?)" & str_bottom & ""
        Dim i_cir As Integer, re_String As String = ""
        Dim objRegex As Regex = New Regex(reg_para)
        objMatchCollection = objRegex.Matches(str)

        For i_cir = 0 To objMatchCollection.Count - 1
            ' Each match gets a leading comma: "<b>x</b>" and "<b>y</b>" with markers "<b>" and
            ' "</b>" give ",x,y".
            re_String = re_String & "," & objMatchCollection.Item(i_cir).Value
        Next i_cir
        ' Replace removes the marker texts anywhere in the joined string, including inside the
        ' captured content.
        re_String = Microsoft.VisualBasic.Replace(re_String, str_top, "")
        re_String = Microsoft.VisualBasic.Replace(re_String, str_bottom, "") '去掉尾部
        GetLabel = re_String
        objRegex = Nothing

    End Function

    Public Function GetDate(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String) '传递需要分段的字符串 和特征 for date 获取歌词内容
        Dim objMatchCollection As MatchCollection '整理数据
        Dim reg_para As String = "" & str_top & "((.|\n)*?)" & str_bottom & ""
        Dim i_cir As Integer, re_String As String = ""
        Dim objRegex As Regex = New Regex(reg_para)
        objMatchCollection = objRegex.Matches(str)

        ' Each pass overwrites the one before, so only the last match survives. With no match the
        ' result is an empty string, which makes DoPrice's division throw and report 0.
        For i_cir = 0 To objMatchCollection.Count - 1
            re_String = objMatchCollection.Item(i_cir).Value
        Next i_cir
        re_String = Microsoft.VisualBasic.Replace(re_String, str_top, "")
        re_String = Microsoft.VisualBasic.Replace(re_String, str_bottom, "") '去掉尾部
        GetDate = re_String
        objRegex = Nothing
    End Function

    ''' <summary>
    ''' Gives the same result as GetDate: the last match with its markers removed, or an empty
    ''' string.
    ''' </summary>
    Public Function GetTinHtml(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String) '传递需要分段的字符串 和特征 for date 获取html 内容  获取内部单独部分
        Dim objMatchCollection As MatchCollection '整理数据
        Dim reg_para As String = "" & str_top & "((.|\n)*?)" & str_bottom & ""
        Dim i_cir As Integer, re_String As String = ""
        Dim objRegex As Regex = New Regex(reg_para)
        objMatchCollection = objRegex.Matches(str)

        For i_cir = 0 To objMatchCollection.Count - 1
            re_String = objMatchCollection.Item(i_cir).Value
        Next i_cir
        re_String = Microsoft.VisualBasic.Replace(re_String, str_top, "")
        re_String = Microsoft.VisualBasic.Replace(re_String, str_bottom, "") '去掉尾部
        GetTinHtml = re_String

        objRegex = Nothing
    End Function

    Public Function GetTin(ByVal str As String, ByVal str_top As String, ByVal str_bottom As String) '传递需要分段的字符串 和特征
        Try
            Dim objMatchCollection As MatchCollection '整理数据
            Dim reg_para As String = "" & str_top & "((.|\n)*?)" & str_bottom & ""
            Dim i_cir As Integer, re_String As String = ""
            Dim objRegex As Regex = New Regex(reg_para)
            objMatchCollection = objRegex.Matches(str)

            For i_cir = 0 To objMatchCollection.Count - 1
                re_String = re_String & "," & objMatchCollection.Item(i_cir).Value
            Next i_cir
            re_String = Microsoft.VisualBasic.Replace(re_String, str_top, "")
            re_String = Microsoft.VisualBasic.Replace(re_String, str_bottom, "") '去掉尾部
            ' Unlike GetLabel, this also removes every space: ",a b" becomes ",ab".
            re_String = Microsoft.VisualBasic.Replace(re_String, " ", "") '去掉尾部
            GetTin = re_String
            objRegex = Nothing
        Catch ex As Exception
            ex = Nothing
            GetTin = ""
        End Try

    End Function

End Class
