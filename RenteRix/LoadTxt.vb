''' <summary>
''' Wraps TextBox1 and MyButton1. Both properties pass straight through to TextBox1, and the button
''' loads text on a worker thread and then shows it in TextBox1 on the UI thread.
''' </summary>
Public Class LoadTxt
    Public Delegate Sub LoadHandler(ByVal str As String)
    Public Property _DefText As String
        Get
            Return TextBox1._defaultTxt
        End Get
        Set(ByVal value As String)
            TextBox1._defaultTxt = value
        End Set
    End Property
    Public Property _text As String
        Get
            Return TextBox1._Text
        End Get
        Set(ByVal value As String)
            TextBox1._Text = value
        End Set
    End Property
    Private FordFn As New CyvoTo.Ford
    Private Sub LoadTxt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub MyButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Click
        Dim s As String = ""
        s = FordFn.GetAs()
        ' An empty result from GetAs stops here, before any thread starts.
        If s = "" Then Exit Sub
        Dim f As New CyvoTo.Text(s)
        AddHandler f.MyEvent, AddressOf Gettext_MyEvent
        ' GetStrC runs off the UI thread, and its result comes back through Gettext_MyEvent.
        Dim myThread As New Threading.Thread(AddressOf f.GetStrC)
        myThread.Start()
    End Sub
    Private Sub Gettext_MyEvent(ByVal typ As String, ByVal re As String)
        If typ = "GetStr" Then
            Dim cFnDl As New LoadHandler(AddressOf LoadFile)
            ' Invoke runs LoadFile on the control's own thread; other typ values are ignored.
            Me.Invoke(cFnDl, re)
        End If
    End Sub
    Private Sub LoadFile(ByVal re As String)
        TextBox1._IsRich = False
        ' Line breaks and dots both become commas, so "a.com" and "b.net" on two lines give
        ' "a,com,b,net".
        TextBox1._Text = re.Replace(vbCrLf, ",").Replace(".", ",")
    End Sub
    Private Sub MyButton1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Load

    End Sub
End Class
