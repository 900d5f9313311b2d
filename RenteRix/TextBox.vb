''' <summary>
''' A user control that wraps TextBox1 with a painted white background, a grey border, an optional
''' icon and placeholder text. setBox lays TextBox1 out either as a multiline box filling the
''' control or as one vertically centred line that leaves a square for the icon. DrawBg paints the
''' background bitmap, and the property setters call one or both of these. Focus handlers swap the
''' placeholder in and out unless _IsRich is set, and every text change raises Change.
''' </summary>
Public Class TextBox

    Private OneLine As Boolean = True, ShowIco As Boolean = False, Ico As Image, defaultTxt As String = "", IsPassWord As Boolean = False, Lines As Integer = 0, isRich As Boolean = False
    Public Event Change(ByVal re As String)
    Public Property _IsPassword() As Boolean
        Get
            Return IsPassWord
        End Get
        Set(ByVal value As Boolean)
            IsPassWord = value
            If value = True Then
                TextBox1.PasswordChar = "*"c
            Else
                TextBox1.PasswordChar = ""
            End If
        End Set
    End Property
    Public Property _OneLine() As Boolean
        Get
            Return OneLine
        End Get
        Set(ByVal value As Boolean)
            OneLine = value
            setBox()
        End Set
    End Property
    Public Property _Text() As String
        Get
            ' Lines are handed on joined with CR LF, as Windows' TextBox joins them (Mono's: LF).
            Return TextBox1.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End Get
        Set(ByVal value As String)
            TextBox1.Text = value
        End Set
    End Property
    ''' <summary>
    ''' The placeholder is also put in the box at once, which fires TextChanged and so raises Change
    ''' with an empty string.
    ''' </summary>
    Public Property _defaultTxt() As String
        Get
            Return defaultTxt
        End Get
        Set(ByVal value As String)
            defaultTxt = value
            TextBox1.Text = value
            Call setBox()
        End Set
    End Property
    Public Property _ShowIco() As Boolean
        Get
            Return ShowIco
        End Get
        Set(ByVal value As Boolean)
            ShowIco = value
            setBox()
            DrawBg()
        End Set
    End Property
    Public Property _Lines() As Integer
        Get
            ' This is the upper bound of the line array, so one less than the line count: three
            ' lines give 2, and empty text gives -1.
            Return TextBox1.Lines.GetUpperBound(0)
        End Get
        Set(ByVal value As Integer)
            Lines = value
        End Set
    End Property

    Public Property _Ico() As Image
        Get
            Return Ico
        End Get
        Set(ByVal value As Image)
            Ico = value
        End Set
    End Property

    Public Property _IsRich As Boolean
        Get
            Return isRich
        End Get
        Set(value As Boolean)
            isRich = value
        End Set
    End Property

    Private Sub TextBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setBox()
    End Sub

    Private Sub setBox()
        Try
            If OneLine = False Then
                TextBox1.Multiline = True
                TextBox1.ScrollBars = ScrollBars.Vertical
                TextBox1.Location = New Size(2, 2)
                TextBox1.Size = New Size(Me.Width - 4, Me.Height - 4)
                TextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Else
                ' The icon takes a square of side Height at the left. For a 200 by 30 control the
                ' box is 162 wide and starts at x 35.
                If ShowIco Then
                    TextBox1.Width = Me.Width - 8 - Me.Height
                    TextBox1.Left = 5 + Me.Height
                Else
                    TextBox1.Width = Me.Width - 8
                    TextBox1.Left = 5
                End If
                TextBox1.Multiline = False
                ' Half the gap is a Double that is rounded to Integer on assignment, so a gap of 9
                ' gives 4.5, which rounds to even, giving 4.
                TextBox1.Top = (Me.Height - TextBox1.Height) / 2
                TextBox1.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DrawBg()
        Try
            Dim b As New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format32bppArgb)
            Dim g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            ' The icon is drawn only in single-line mode, matching setBox, which leaves room for
            ' it only then.
            If OneLine And ShowIco Then
                g.DrawImage(Ico, New Rectangle(5, 5, Me.Height - 10, Me.Height - 10), New Rectangle(0, 0, Ico.Width, Ico.Height), GraphicsUnit.Pixel)
            End If
            Dim p As New Pen(Color.FromArgb(200, 200, 200), 1)
            g.DrawRectangle(p, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            Me.BackgroundImage = b
            g.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        DrawBg()
    End Sub

    ''' <summary>
    ''' With _IsRich off, an empty box gets the placeholder back on leaving and loses it on
    ''' entering. Typed text that equals the placeholder is also cleared on entering.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        If isRich = False Then
            If TextBox1.Text = "" And defaultTxt <> "" Then
                TextBox1.Text = defaultTxt
            End If
        End If
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If isRich = False Then
            If TextBox1.Text = defaultTxt And defaultTxt <> "" Then
                TextBox1.Text = ""
            End If
        End If
    End Sub

    Public Sub AddText(ByVal s As String)
        TextBox1.AppendText(s + vbCrLf)
    End Sub

    ''' <summary>
    ''' Listeners get an empty string while the text equals the placeholder, and otherwise the text
    ''' in angle brackets. An empty box with a placeholder set therefore gives "&lt;&gt;".
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If _defaultTxt = _Text Then
            RaiseEvent Change("")
        Else
            RaiseEvent Change("<" + TextBox1.Text + ">")
        End If
    End Sub
End Class
