''' <summary>
''' A user control that paints itself as a flat button into a bitmap shown by PictureBox1. The mouse
''' handlers set MouseState and call DrawBg. DrawBg rebuilds the whole picture at the control's
''' current size from the colour set for that state, a one-pixel border, an optional icon and the
''' caption. Loading, resizing, changing the caption and changing the icon flag also redraw it.
''' </summary>
Public Class MyButton

    ''' <summary>
    ''' MouseState picks the colour set in DrawBg: 0 normal, 1 pressed, 2 hover or released, 3 disabled.
    ''' Any other value draws as normal.
    ''' </summary>
    Private MouseState As Integer = 0, Line_Color As Color, Back_Color As Color, Text_Color As Color, Active As Boolean = False, _Text As String = "", ShowIco As Boolean = False, Ico As Image
    ''' <summary>
    ''' Setting the caption redraws at once, so the change shows without waiting for a mouse event.
    ''' </summary>
    Public Property TextStr() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
            DrawBg()
        End Set
    End Property
    Public Property _ShowIco() As Boolean
        Get
            Return ShowIco
        End Get
        Set(ByVal value As Boolean)
            ShowIco = value
            DrawBg()
        End Set
    End Property
    ''' <summary>
    ''' Setting the image does not redraw; the image appears on the next DrawBg call, such as after
    ''' a resize, a mouse event or setting _ShowIco.
    ''' </summary>
    Public Property _Ico() As Image
        Get
            Return Ico
        End Get
        Set(ByVal value As Image)
            Ico = value
        End Set
    End Property


    Private Sub MyButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DrawBg()
    End Sub

    ''' <summary>
    ''' Each call builds a new bitmap rather than drawing on the control. Any exception is caught
    ''' and leaves the previous picture in place, for example when a zero width or height makes the
    ''' bitmap fail, or when ShowIco is on and there is no image.
    ''' </summary>
    Private Sub DrawBg()
        Try
            Dim b As New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format32bppArgb)
            Dim g As Graphics = Graphics.FromImage(b)
            Dim f As New Font(Me.Font.FontFamily, Me.Font.Size)
            Dim p As New SolidBrush(Color.Black)
            Dim format As New StringFormat
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center

            Select Case MouseState
                Case 0  '常态
                    Line_Color = Color.FromArgb(145, 157, 162)
                    Back_Color = Color.FromArgb(235, 238, 239)
                    Text_Color = Color.FromArgb(49, 57, 61)
                Case 1  '按下
                    Line_Color = Color.FromArgb(110, 159, 17)
                    Back_Color = Color.FromArgb(147, 202, 42)
                    Text_Color = Color.FromArgb(255, 255, 255)
                Case 2
                    Line_Color = Color.FromArgb(12, 140, 199)
                    Back_Color = Color.FromArgb(78, 182, 230)
                    Text_Color = Color.FromArgb(255, 255, 255)
                Case 3  '失效
                    Line_Color = Color.FromArgb(80, 86, 95)
                    Back_Color = Color.FromArgb(105, 118, 138)
                    Text_Color = Color.FromArgb(255, 255, 255)
                Case Else
                    Line_Color = Color.FromArgb(145, 157, 162)
                    Back_Color = Color.FromArgb(235, 238, 239)
                    Text_Color = Color.FromArgb(49, 57, 61)
            End Select
            g.Clear(Back_Color)
            Dim pBG As New Pen(Line_Color)
            g.DrawRectangle(pBG, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))

            If ShowIco Then
                format.Alignment = StringAlignment.Near
                ' The icon fills a square of side Height minus 10, inset 5 pixels, and the caption
                ' starts just past it, left aligned. For a 120 by 30 button the icon is 20 by 20
                ' at (5,5) and the text area runs from x 35 with width 85.
                g.DrawImage(Ico, New Rectangle(5, 5, Me.Height - 10, Me.Height - 10), New Rectangle(0, 0, Ico.Width, Ico.Height), GraphicsUnit.Pixel)
                g.DrawString(_Text, f, p, New Rectangle(5 + Me.Height, 0, Me.Width - Me.Height - 5, Me.Height), format)
            Else
                g.DrawString(_Text, f, p, New Rectangle(5, 0, Me.Width, Me.Height), format)
            End If

            PictureBox1.Image = b
            g.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        MouseState = 2
        DrawBg()
    End Sub

    Private Sub MyButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        MouseState = 1
        DrawBg()
    End Sub

    ''' <summary>
    ''' Releasing keeps the highlighted state 2; only MouseLeave returns to the normal colours.
    ''' </summary>
    Private Sub MyButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        MouseState = 2
        DrawBg()
    End Sub

    Private Sub MyButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        MouseState = 0
        DrawBg()
    End Sub

    Private Sub MyButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        DrawBg()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
