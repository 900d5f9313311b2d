' Starts one download thread per URL, saving each result as a numbered .txt file in a fixed folder
' under the startup path. Progress reports from DownLoad come into NowDown_DownPro. "Downing"
' reports are forwarded as Myevents, and each "Downed" file is handed to a Text object whose
' ReCnFile runs on its own thread. GetTxt_MyEvent counts Text callbacks and raises one closing
' "Downed" event. All events are raised on worker threads, not the UI thread.
Imports System.Windows.Forms

Public Class GetCnSer
    Public Event Myevents(ByVal [file] As String, ByVal stag As String, ByVal Fsize As Double, ByVal Receive As Double, ByVal PValue As Integer)

    Private TimeRun As Boolean = True
    Dim DelUrl As New ArrayList
    Dim DelDay As String = ""

    Public Property _TimeRun() As Boolean
        Get
            Return TimeRun
        End Get
        Set(ByVal value As Boolean)
            TimeRun = value
        End Set
    End Property

    ''' <summary>
    ''' ArrayList is a reference type, so DelUrl refers to the caller's list rather than a copy.
    ''' </summary>
    Public Sub New(ByVal u As ArrayList, ByVal d As String)
        DelUrl = u
        DelDay = d
    End Sub

    ''' <summary>
    ''' This differs from runByAct only by the 100 ms pause after each start, so with 3 URLs the
    ''' threads start at about 0, 100 and 200 ms.
    ''' </summary>
    Public Sub run()
        For i As Integer = 0 To DelUrl.Count - 1
            '开始下载
            Dim NowDown As New DownLoad(DelUrl(i), Application.StartupPath + "\待删域名列表\", CStr(i) & ".txt")
            AddHandler NowDown.DownPro, New DownLoad.DownProEventHandler(AddressOf NowDown_DownPro)
            Dim Thread_D As System.Threading.Thread
            Thread_D = New System.Threading.Thread(AddressOf NowDown.DownStar)
            Thread_D.Start()
            System.Threading.Thread.Sleep(100)
        Next
    End Sub

    Public Sub runByAct()
        For i As Integer = 0 To DelUrl.Count - 1
            '开始下载
            Dim NowDown As New DownLoad(DelUrl(i), Application.StartupPath + "\待删域名列表\", CStr(i) & ".txt")
            AddHandler NowDown.DownPro, New DownLoad.DownProEventHandler(AddressOf NowDown_DownPro)
            Dim Thread_D As System.Threading.Thread
            Thread_D = New System.Threading.Thread(AddressOf NowDown.DownStar)
            Thread_D.Start()
        Next
    End Sub

    ''' <summary>
    ''' This runs on the download thread. Only "Downing" reaches Myevents; other stag values are
    ''' dropped here.
    ''' </summary>
    Private Sub NowDown_DownPro(ByVal [file] As String, ByVal stag As String, ByVal Fsize As Double, ByVal Receive As Double, ByVal PValue As Integer)
        Debug.Print([file])
        Select Case stag
            Case "Downed"
                Debug.Print([file])
                ' The path is plain concatenation, so [file] has to be a name relative to the
                ' download folder.
                Dim txt As New Text(Application.StartupPath + "\待删域名列表\" & [file])
                AddHandler txt.MyEvent, New Text.MyEventEventHandler(AddressOf GetTxt_MyEvent)
                Dim txtThread As System.Threading.Thread
                txtThread = New System.Threading.Thread(AddressOf txt.ReCnFile)
                txtThread.Start()
            Case "Downing"
                RaiseEvent Myevents([file], stag, Fsize, Receive, PValue)
        End Select

    End Sub

    ''' <summary>
    ''' RunT is shared by every Text callback and is never reset, so only the third callback in this
    ''' object's lifetime fires the closing event; a fourth does nothing.
    ''' </summary>
    Dim RunT As Integer = 0
    Private Sub GetTxt_MyEvent(ByVal act As String, ByVal str As String)
        Try
            RunT += 1
            If RunT = 3 Then
                ' The closing event reports 100 for size, received and percent, and builds the
                ' name from DelDay; for example, "abc" gives "CNabc.txt".
                RaiseEvent Myevents("CN" & DelDay & ".txt", "Downed", 100, 100, 100)
            End If
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try

    End Sub
End Class
