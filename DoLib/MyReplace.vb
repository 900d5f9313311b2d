''' <summary>
''' Splits a space-separated text into tokens, keeps those that ViliDate accepts against a
''' domain-name pattern for six suffixes, removes duplicates, and reports them either one per
''' ReturnStr event followed by the "#RunOver#" marker, or together through one ReturnList event.
''' The input is fixed at construction.
''' </summary>
Public Class MyReplace
    Dim Input As String = ""
    Public Event ReturnList(ByVal re As List(Of String))
    Public Event ReturnStr(ByVal re As String)

    Sub New(ByVal i As String)
        Input = i
    End Sub
    Public Sub ReplaceC_Str()
        Dim st As String = Input
        Try
            Dim strArray As Array = Split(st, " ")
            Dim LS As New List(Of String)
            Dim N As String = ""
            For Each s As String In strArray
                Dim vi As New ViliDate
                ' Only the lowercased copy is validated; the original token is kept, so "Ab.COM"
                ' passes and is emitted unchanged, and Distinct, being case-sensitive, keeps both
                ' "ab.com" and "Ab.com".
                vi._Input = LCase(s)
                ' A label of 2 to 62 letters, digits or hyphens that neither starts nor ends with
                ' a hyphen, then one or more suffixes: "abc.com.cn" matches, "a.com" and "-ab.com"
                ' do not.
                vi._Reg = "^([a-z0-9][a-z0-9\-]{0,60}[a-z0-9])(\.com|\.net|\.org|\.cc|\.cn|\.tv)+$"

                If vi.vilidate Then
                    LS.Add(s)
                End If
            Next
            For Each l In LS.Distinct
                ' Results are spaced 100 ms apart.
                Threading.Thread.Sleep(100)
                RaiseEvent ReturnStr(l)
            Next

        Catch ex As Exception
        End Try

        ' The end marker is raised even after an exception, so a listener always gets it.
        RaiseEvent ReturnStr("#RunOver#")
    End Sub


    Public Sub ReplaceC_List()
        Dim st As String = Input
        Dim tlist As New List(Of String)
        Try
            Dim strArray As Array = Split(st, " ")
            Dim LS As New List(Of String)
            For Each s As String In strArray
                ' Here the token is passed as is, without the lowercasing done in ReplaceC_Str.
                Dim vi As New ViliDate(s, "^([a-z0-9][a-z0-9\-]{0,60}[a-z0-9])(\.com|\.net|\.org|\.cc|\.cn|\.tv)+$")
                If vi.vilidate Then
                    LS.Add(s)
                End If
            Next
            st = ""
            For Each l In LS.Distinct
                tlist.Add(l)
            Next
        Catch ex As Exception
        End Try
        RaiseEvent ReturnList(tlist)
    End Sub
    ''' <summary>
    ''' Splits on "|", removes duplicates and rejoins with a leading "|": "a|b|a" gives "|a|b".
    ''' </summary>
    Private Function ReplaceC(ByVal str As String) As String
        Dim st As String = str
        Try
            Dim strArray As Array = Split(st, "|")
            Dim LS As New List(Of String)
            For Each s As String In strArray
                LS.Add(s)
            Next
            st = ""
            For Each l In LS.Distinct
                st &= "|" & l
            Next


        Catch ex As Exception
        End Try
        Return st
    End Function

End Class
