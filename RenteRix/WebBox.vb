' Wraps a WebBrowser in a user control with a one-pixel border of a chosen color and intercepts
' the browser's requests to open new windows. Load insets and anchors the browser, WndProc redraws
' the frame after each paint message, and the properties push their values straight to the browser
' or the control. When a page asks for a new window, the link is either passed to the host through
' WebAct or handed to an OpenUrl object run on a separate thread, and the browser's own window is
' cancelled.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports system.Net
Public Class WebBox
    Event WebAct(ByVal re As String)
    Dim Url As String = "about:blank"
    Dim BorderColor As Color = Color.FromArgb(221, 221, 221)
    Dim ShowBar As Boolean = False '显示滚动条
    ''' <summary>
    ''' Read only by the NewWindow handler: False sends every link to WebAct; True sends only links
    ''' with the show-act prefix there.
    ''' </summary>
    Dim newWindow As Boolean = True
    Private Sub WebBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        With WebBrowser1
            .Left = 1
            .Top = 1
            ' The one-pixel inset on every side leaves room for the frame drawn in WndProc.
            .Width = Me.Width - 2
            .Height = Me.Height - 2
            .Anchor = AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            .IsWebBrowserContextMenuEnabled = False '禁止右键菜单
            .WebBrowserShortcutsEnabled = False

        End With
    End Sub
    '根据定义的颜色画边框
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' &HF is WM_PAINT; the frame is drawn after the base paint so that paint cannot cover it,
        ' at Width - 1 and Height - 1 so the right and bottom edges stay inside the control.
        If m.Msg = &HF Then
            With Graphics.FromHwnd(Me.Handle)
                .DrawRectangle(New Pen(BorderColor, 1), Me.ClientRectangle.Left, Me.ClientRectangle.Top, Me.Width - 1, Me.Height - 1)
                .Dispose()
            End With
        End If
    End Sub
    Public Property _Url As String
        Get
            Return Url
        End Get
        Set(ByVal value As String)
            Url = value
            ' New Uri throws unless the value is an absolute URI; setting the browser's Url starts
            ' navigation.
            WebBrowser1.Url = New Uri(value)
        End Set
    End Property
    Public Property _BoderColor As Color
        Get
            Return BorderColor
        End Get
        Set(ByVal value As Color)
            BorderColor = value
            ' The back color also fills the one-pixel gap around the browser, matching the drawn
            ' frame.
            Me.BackColor = value

        End Set
    End Property

    Public Property _ShowBar As Boolean
        Get
            Return ShowBar
        End Get
        Set(ByVal value As Boolean)
            ShowBar = value
            WebBrowser1.ScrollBarsEnabled = value

        End Set
    End Property
    Public Property _NewWindow As Boolean
        Get
            Return newWindow
        End Get
        Set(ByVal value As Boolean)
            newWindow = value

        End Set
    End Property


    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    Public Sub getContext(ByVal s As String)
        MsgBox("inBox= " & s)
    End Sub
    Public Sub Reload()
        WebBrowser1.Refresh()

    End Sub

    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        Try
            Dim s As String
            ' If the active element has no href, the element with id LoginS is read instead; if
            ' that element is missing, the exception is caught below and e.Cancel is never set.
            s = sender.Document.ActiveElement.GetAttribute("href") '可以打开url.需要定义2种情况
            If s = "" Or s Is Nothing Then
                s = sender.Document.getElementById("LoginS").GetAttribute("href")
            End If

            If newWindow = False Then

                RaiseEvent WebAct(s)
            Else


                Dim sFind As String = LCase("http://ShowAct=") '搜索的子字符串
                s = LCase(s)
                If Strings.Left(s, Len(sFind)) = sFind Then

                    RaiseEvent WebAct(s.Replace(sFind, ""))
                Else

                    Dim O As New CyvoTo.OpenUrl(s)

                    ' Open runs on a new thread, so this handler returns without waiting for it.
                    Dim oThrd As New System.Threading.Thread(AddressOf O.Open)
                    oThrd.Start()
                End If
            End If


            ' Cancelling keeps the browser from opening its own window for any link handled above.
            e.Cancel = True
        Catch ex As Exception

        End Try

    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
End Class
