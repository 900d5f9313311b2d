' Performs a synchronous GET and decodes the body with an encoding chosen by the caller. Failures
' come back as text starting with "ERROR! " instead of an exception, so callers must check that
' prefix.
Imports System.Text
Imports System.IO
Imports System.Net

Public Class GetHtml
    ''' <summary>
    ''' CodeType goes to Encoding.GetEncoding, for example "utf-8" or "GB2312"; an unknown name
    ''' throws inside the Try and is returned as error text.
    ''' </summary>
    Public Function GetHTML(ByVal strPage As String, ByVal CodeType As String) As [String]
        Dim sHTML As String = "NULL"
        Try
            '创建Web访问对象
            Dim wReq As HttpWebRequest = DirectCast(WebRequest.Create(strPage), HttpWebRequest)
            '通过Web访问对象获取响应内容
            Dim wResp As HttpWebResponse = DirectCast(wReq.GetResponse(), HttpWebResponse)
            '通过响应内容流创建StreamReader对象，开始读取内容
            Dim myStreamReader As New StreamReader(wResp.GetResponseStream(), System.Text.Encoding.GetEncoding(CodeType))
            '读取内容到字符串sHTML
            sHTML = myStreamReader.ReadToEnd()
            '释放资源
            wReq.Abort()
            wResp.Close()
            myStreamReader.Close()
        Catch ex As Exception
            sHTML = "ERROR! " + ex.Message.ToString()
        End Try
        '返回页面的HTML代码
        Return sHTML
    End Function
End Class
