''' <summary>
''' Holds one target URL, parameter string and label set at construction, sends them over HTTP when
''' asked, and reports the reply text through MyEvents tagged with that label. GetHttp sends the
''' parameters as a query string. PostHttp escapes them with URLEncoding and posts them as a form
''' body. NewPostHttp posts them unescaped and reads the reply as Big5. Each send runs synchronously
''' on the caller's thread, so the event fires before the Sub returns. The private helpers below the
''' send methods rebuild characters from percent-escaped bytes by way of binary strings, and none of
''' the send methods call them.
''' </summary>
Public Class HttpPostGet
    '事件

    Public Event MyEvents(Lab As String, reslut As String)

    Dim NowUrl As String = ""
    Dim NowPar As String = ""
    Dim NowLab As String = ""
    Public Sub New(ByVal lab As String, ByVal url As String, ByVal para As String)
        '初始化表单参数
        NowUrl = url
        NowPar = para
        NowLab = lab
        Dim p = String.Concat(NowUrl, "?", NowPar)
    End Sub
    Public Sub GetHttp()
        ' Joins the two as "url?par"; with an empty parameter string the request still goes to
        ' "url?".
        Dim p = String.Concat(NowUrl, "?", NowPar)
        RaiseEvent MyEvents(NowLab, httpsend_get(p))
    End Sub
    Public Sub PostHttp()
        RaiseEvent MyEvents(NowLab, http_post(NowUrl, NowPar))
    End Sub
    Public Sub NewPostHttp()
        Debug.Print(NowPar)
        ' NewPost has no Try block, so a failed request throws out of this Sub and MyEvents is not
        ' raised.
        RaiseEvent MyEvents(NowLab, NewPost(NowUrl, NowPar))
    End Sub
#Region "发送HTTP-GET"
    Private Function httpsend_get(ByVal geturl As String) As String
        Try
            Dim Url As String = geturl
            Dim myuri As Uri = New Uri(geturl)
            Dim Http As System.Net.WebRequest = System.Net.WebRequest.Create(Url)
            Dim httpReq As System.Net.HttpWebRequest = CType(Http, System.Net.HttpWebRequest)
            httpReq.KeepAlive = True
            ' Timeout is in milliseconds, so 300000 allows five minutes.
            httpReq.Timeout = 300000
            httpReq.Method = "GET"
            Dim asWebAns As System.Net.WebResponse = httpReq.GetResponse()
            Dim httpResp As System.Net.HttpWebResponse = CType(asWebAns, System.Net.HttpWebResponse)
            Dim HttpStatus As Integer = CType(httpResp.StatusCode, Integer)
            Dim st As System.IO.Stream = httpResp.GetResponseStream()
            Dim re As New System.IO.StreamReader(st, System.Text.Encoding.Default)
            Dim sr As String = re.ReadToEnd()
            httpsend_get = sr
            re.Close()
            st.Close()
            asWebAns.Close()
            Http.Abort()
        Catch ex_msg As System.Net.WebException
            ' Errors never reach the caller as exceptions; the listener gets the fixed text
            ' "Server Error" for WebException, which GetResponse also throws for non-success
            ' status codes, or "App Error" for anything else.
            httpsend_get = "Server Error"
        Catch ex_app As System.Exception
            httpsend_get = "App Error"
        End Try
    End Function
#End Region

#Region "发送HTTP-POST"
    Private Function http_post(ByVal geturl As String, ByVal text As String) As String
        Try
            Dim Url As String = geturl
            Dim myuri As Uri = New Uri(geturl)
            Dim Http As System.Net.WebRequest = System.Net.WebRequest.Create(Url)
            Dim httpReq As System.Net.HttpWebRequest = CType(Http, System.Net.HttpWebRequest)
            httpReq.KeepAlive = True
            ' 3000000 milliseconds is fifty minutes.
            httpReq.Timeout = 3000000
            httpReq.Method = "POST"
            ' Escaping first turns double-byte characters into %XX text, so the ASCII encoding
            ' below only sees single-byte characters.
            Dim parstr = URLEncoding(text)
            Dim encoding As New System.Text.ASCIIEncoding()
            Dim postData As Byte() = encoding.GetBytes(parstr)
            httpReq.ContentType = "application/x-www-form-urlencoded"
            httpReq.ContentLength = parstr.Length
            Dim newStream As System.IO.Stream = httpReq.GetRequestStream()
            newStream.Write(postData, 0, postData.Length)
            newStream.Close()
            Dim asWebAns As System.Net.WebResponse = httpReq.GetResponse()
            Dim httpResp As System.Net.HttpWebResponse = CType(asWebAns, System.Net.HttpWebResponse)
            Dim HttpStatus As Integer = CType(httpResp.StatusCode, Integer)
            Dim st As System.IO.Stream = httpResp.GetResponseStream()
            Dim re As New System.IO.StreamReader(st, System.Text.Encoding.Default)
            Dim sr As String = re.ReadToEnd()
            http_post = sr
            re.Close()
            st.Close()
            asWebAns.Close()
            Http.Abort()
        Catch ex_msg As System.Net.WebException
            With ex_msg
                ' Unlike the GET path, the listener receives the WebException message itself as
                ' the result.
                http_post = .Message.ToString
            End With
        Catch ex_app As System.Exception
            http_post = "App Error"
        End Try
    End Function
#End Region
    Private Function NewPost(ByVal geturl As String, ByVal text As String)
        Dim Url As Uri = New Uri(geturl)
        Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(Url), System.Net.HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        ' The text is not passed through URLEncoding here, and ASCII.GetBytes turns any non-ASCII
        ' character into "?".
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
        request.ContentLength = data.Length
        Dim newStream As System.IO.Stream = request.GetRequestStream
        newStream.Write(data, 0, data.Length)
        newStream.Close()
        Dim response As System.Net.HttpWebResponse = CType(request.GetResponse, System.Net.HttpWebResponse)
        ' The reply is decoded as Big5, while the other two paths use Encoding.Default.
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream, System.Text.Encoding.GetEncoding("BIG5"))
        Dim str As String = sr.ReadToEnd
        response.Close()
        Return str
    End Function
#Region "URL特殊字符Escape"
    ''' <summary>
    ''' Walks the string one character at a time. Characters whose Asc code is below 255 are copied
    ''' unchanged, and every other character is written as two %XX bytes.
    ''' </summary>
    Private Function URLEncoding(ByVal vstrIn) As String
        Dim strReturn As String = ""
        Dim i As Integer, intAsc As Integer, strTemp As String
        Dim j, k As Integer

        For i = 1 To Len(vstrIn)

            strTemp = Mid(vstrIn, i, 1)
            If Math.Abs(Asc(strTemp)) < 255 Then  '拉丁文
                strReturn &= strTemp
            Else  '汉字 
                intAsc = Asc(strTemp)
                ' Asc can return a negative value for a double-byte character; adding 65536 maps
                ' it into the unsigned 16-bit range.
                If intAsc < 0 Then intAsc = intAsc + 65536
                ' Worked example: 45217 (&HB0A1) And 65280 gives 45056, \ 255 gives 176 (&HB0),
                ' and k is &HA1, so the output is "%B0%A1".
                j = (intAsc And 65280) \ 255
                k = intAsc And 255
                strReturn &= "%" & Hex(j) & "%" & Hex(k)
            End If
        Next
        URLEncoding = strReturn
        strReturn = Nothing
        i = Nothing
        strTemp = Nothing
        intAsc = Nothing
        j = Nothing
        k = Nothing
    End Function
#End Region

#Region "转换编码"
    ''' <summary>
    ''' Copies the text through unchanged except at "%" marks, where the nine-character run is
    ''' decoded as one unit.
    ''' </summary>
    Private Function UTF2GB(ByVal UTFStr As String) As String
        UTF2GB = ""
        Dim i
        For i = 1 To Len(UTFStr)
            If Mid(UTFStr, i, 1) = "%" Then
                ' A group such as "%E4%B8%AD" needs eight characters after the "%". Shorter tails
                ' are copied literally, and after a group i jumps by 8 so the loop resumes past
                ' it.
                If Len(UTFStr) >= i + 8 Then
                    UTF2GB &= ConvChinese(Mid(UTFStr, i, 9))
                    i = i + 8
                Else
                    UTF2GB &= Mid(UTFStr, i, 1)
                End If
            Else
                UTF2GB &= Mid(UTFStr, i, 1)
            End If
        Next i
    End Function
#End Region

#Region "2进制转汉字"
    Private Function ConvChinese(ByVal x) As String
        ConvChinese = ""
        Dim i, j As Integer
        Dim t
        ' Drops the leading "%" and splits the rest into hex byte strings; each one then becomes
        ' an 8-character bit string.
        Dim str() As String = Split(Mid(x, 2), "%")
        Dim tmp
        t = 0
        j = 0
        For i = 0 To UBound(str)
            str(i) = c16to2(str(i)) '16进制转二进制
        Next i
        For i = 0 To UBound(str) - 1
            ' t is the position of the first 0, one more than the count of leading 1 bits. The
            ' inner loop consumes that many bytes, minus one, and advances i past each
            ' continuation byte.
            t = InStr(str(i), "0")
            tmp = ""
            For j = 1 To t - 1
                If j = 1 Then
                    str(i) = Right(str(i), Len(str(i)) - t)
                    tmp = tmp & str(i)
                Else
                    i = i + 1
                    ' Continuation bytes lose their first two bits, the "10" marker.
                    str(i) = Right(str(i), Len(str(i)) - 2)
                    tmp = tmp & str(i)
                End If
            Next j
            ' Worked example: E4 gives 11100100 (t=4, keeps 0100), then B8 keeps 111000 and AD
            ' keeps 101101. The 16 bits make "4E2D", four hex digits, so ChrW is used; a shorter
            ' result uses Chr.
            If Len(c2to16(tmp)) = 4 Then
                ConvChinese = ConvChinese & ChrW(Int("&H" & c2to16(tmp))) '2进制转10进制再转CHAR
            Else
                ConvChinese = ConvChinese & Chr(Int("&H" & c2to16(tmp)))
            End If
        Next
    End Function
#End Region
#Region "2进制转16进制"
    ''' <summary>
    ''' Converts four bits at a time from the left, so "10100100" becomes "A" &amp; "4".
    ''' </summary>
    Private Function c2to16(ByVal x) As String
        Dim i As Integer
        c2to16 = ""
        i = 1
        For i = 1 To Len(x) Step 4
            c2to16 = c2to16 & Hex(c2to10(Mid(x, i, 4)))
        Next
    End Function
#End Region
#Region "2进制转10进制"
    Private Function c2to10(ByVal x)
        Dim i = 0

        c2to10 = 0
        If x = "0" Then
            Exit Function
        End If
        For i = 0 To Len(x) - 1
            ' Reads bits from the right with weights 2^i, so "1101" gives 1+4+8 = 13.
            If Mid(x, Len(x) - i, 1) = "1" Then
                c2to10 = c2to10 + (2 ^ i)
            End If
        Next
    End Function
#End Region
#Region "16进制转2进制"
    Private Function c16to2(ByVal x)
        Dim t, c10
        Dim i As Integer, tmp As String
        t = 0
        tmp = ""
        For i = 1 To Len(Trim(x))
            ' Each hex digit becomes binary, left-padded to four bits, so "B8" becomes "10111000".
            c10 = c10to2(CInt(Int("&h" & Mid(x, i, 1))))
            Do While Len(c10) < 4
                c10 = "0" & c10
            Loop
            tmp = tmp & c10
        Next
        c16to2 = tmp
    End Function
#End Region

#Region "10进制转2进制"
    Private Function c10to2(ByVal x)
        Dim s, t, i
        s = Math.Sign(x)
        c10to2 = ""
        x = Math.Abs(x)
        Dim z = 0
        z = 1
        ' Finds the smallest z with x < 2^z, which is the digit count; for 5 the loop stops at
        ' z=3, and the loop below emits "101". Negative inputs get a "-" prefix.
        Do Until x < 2 ^ z
            z = z + 1
        Loop
        t = x
        i = 0
        For i = z To 1 Step -1
            If t >= 2 ^ (i - 1) Then
                t = t - 2 ^ (i - 1)
                c10to2 = c10to2 & "1"
            Else
                c10to2 = c10to2 & "0"
            End If
        Next
        If s = -1 Then
            c10to2 = "-" & c10to2
        End If
    End Function
#End Region
End Class
