''' <summary>
''' Estimates a price for a domain name and reports it through Dprice. GetPrice searches Baidu for
''' the part before the first dot and scrapes the result count from the page. It divides that count
''' by 8, scales it by the suffix and clamps the result to a range. Any failure reports "0".
''' </summary>
Public Class DoPrice
    Private DoName As String
    Private id As String

    Public Sub New(ByVal d As String) '传递 名称和包括的页面

        Me.DoName = d


    End Sub

    Public Sub GetPrice()
        Try
            Dim i_hou As String, i_qian As String
            ' With no dot, InStr returns 0 and Left gets -1, which throws and lands in the catch.
            i_qian = Microsoft.VisualBasic.Left(DoName, InStr(DoName, ".") - 1)
            i_hou = Microsoft.VisualBasic.Right(DoName, Len(DoName) - InStr(DoName, "."))

            Dim GetHtm As GetHtml '定义 类
            Dim newGet As GetSource
            Dim M_html As String, MSum As String
            Dim UrlHa As String

            UrlHa = "http://www.baidu.com/s?wd=" & i_qian
            GetHtm = New GetHtml()
            M_html = GetHtm.GetHTML(UrlHa, "UTF-8")

            newGet = New GetSource(UrlHa)
            MSum = newGet.GetDate(M_html, "百度为您找到相关结果约", "个")
            ' Example: a count of "1,600,000" gives 200000, a .cn name scales that to 120000, and
            ' it is reported as "120000.00". When nothing matches, MSum is empty, so the division
            ' throws and the catch reports 0.
            Dim Money As Double = MSum.Replace(",", "") / 8
            If UCase(i_hou) = "COM" Then
                Money = Money * 1
            ElseIf UCase(i_hou) = "CN" Then
                Money = Money * 0.6
            ElseIf UCase(i_hou) = "NET" Then
                Money = Money * 0.5
            Else
                If InStr(i_hou, ".") Then
                    Money = Money * 0.2
                Else
                    Money = Money * 0.3
                End If
            End If
            Dim cc As String
            If Money > 2000000 Then
                cc = "2000000.00+"
            ElseIf Money < 500 Then
                cc = "500.00-"
            Else
                cc = Format(Money, "0.00")
            End If

            RaiseEvent Dprice(DoName, cc)
        Catch ex As Exception
            RaiseEvent Dprice(DoName, 0)
        End Try
    End Sub

    Public Event Dprice(ByVal n As String, ByVal p As String)


End Class
