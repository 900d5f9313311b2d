' Downloads a page and decodes it with an encoding the caller names.
Imports System.Net, System.IO, System.Text
Public Class GetHtml

    ''' <summary>
    ''' Never throws: any failure, including an unknown encoding name, returns "ERROR! " followed by
    ''' the message, so callers must test for that prefix.
    ''' </summary>
    Public Function GetHTML(ByVal strPage As String, ByVal CodeType As String) As String '获取网页内容 不同编码设定

        Dim strHtml As String = "NULL"

        Try
            Dim myWebRequest As HttpWebRequest = WebRequest.Create(strPage)
            Dim myWebResponse As HttpWebResponse = myWebRequest.GetResponse
            Dim sReader As StreamReader = New StreamReader(myWebResponse.GetResponseStream, System.Text.Encoding.GetEncoding(CodeType))
            strHtml = sReader.ReadToEnd
            myWebRequest.Abort()
            myWebResponse.Close()
            sReader.Close()
        Catch ex As Exception
            strHtml = "ERROR! " & ex.Message.ToString
        End Try

        Return strHtml

    End Function

End Class
