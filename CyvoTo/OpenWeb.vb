Imports System.Threading
Public Class OpenWeb
    ''' <summary>
    ''' 标记URL
    ''' </summary>
    ''' <remarks></remarks>
    Private MarkUrl As String = "http://www.portal.example/api/mark.asp"
    ''' <summary>
    ''' 跳转URL
    ''' </summary>
    ''' <remarks></remarks>
    Private GotoUrl As String = "http://www.portal.example/api/re.asp"

    Private user As String = ""
    Private Pass As String = ""
    Private Mid As String = ""

    Public Sub New()

    End Sub
    Public Sub New(ByVal u As String, ByVal p As String, ByVal url As String)
        user = u
        Pass = p
        GotoUrl = url
    End Sub
    Public Sub Open()
        ' Mid is built from the user name plus the current timestamp through Ford.MD5Y. It is
        ' stored in a field so the callback can append the same value to GotoUrl.
        Mid = New Ford().MD5Y(user & checkTime(), 16)
        ' user and Pass are concatenated into the query string without URL encoding.
        Dim mUrl As String = MarkUrl + "?m=" + Mid + "&u=" + user + "&p=" + Pass
        Dim getSession As New GetSource(mUrl)
        AddHandler getSession.MyEvents, AddressOf getSession_MyEvents
        ' The request runs on a new thread, so Open returns before any reply arrives, and the
        ' handler attached above does the follow-up.
        Dim SessionThread As New Thread(AddressOf getSession.GetAll)
        SessionThread.Start()

    End Sub
    Private Sub getSession_MyEvents(ByVal re As String)
        ' Only the exact reply "ConnOk" opens the target page; any other reply is ignored.
        If re = "ConnOk" Then
            If InStr(GotoUrl, "?") <> 0 Then
                System.Diagnostics.Process.Start(GotoUrl + "&m=" + Mid)
            Else
                System.Diagnostics.Process.Start(GotoUrl + "?m=" + Mid)
            End If
        End If
    End Sub
    ''' <summary>
    ''' 取标记值
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkTime()
        ' Gives a yyyyMMddHHmmss string in which each part is zero-padded to two digits, for
        ' example Right("00" & 7, 2) = "07".
        Return Year(Now) & Right("00" & Month(Now), 2) & Right("00" & Day(Now), 2) & Right("00" & Hour(Now), 2) & Right("00" & Minute(Now), 2) & Right("00" & Second(Now), 2)
    End Function


End Class
