' Lays out a space-separated string as rows of words painted onto the control's background bitmap,
' and reports which word the user clicks. Setting _dStr splits the text and runs the same layout
' as a resize. DrawWord measures each word, places it after the previous one or at the start of a
' new row, and records its rectangle in RectList. On mouse-up the point is tested against those
' rectangles in order, and the matching word is raised through ReturnStr, so RectList and Words
' are shared state that must stay index-aligned.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text


Public Class TextBtn
    ''' <summary>
    ''' Raised from TextBtn_MouseUp with the entry of Words whose rectangle holds the mouse-up
    ''' point.
    ''' </summary>
    Event ReturnStr(ByVal Word As String)

    Dim RectList As New List(Of RectangleF)
    Dim Words As Array
    Dim Dstr As String = ""
    ''' <summary>
    ''' Keeps b from being Nothing before the first layout; DrawWord replaces it with a bitmap sized
    ''' to the control.
    ''' </summary>
    Dim b As Image = New Bitmap(1, 1)
    Public Property _dStr() As String
        Get
            Return Dstr
        End Get
        Set(ByVal value As String)
            Dstr = value
            ' Consecutive spaces give empty entries, and each entry still gets its own rectangle.
            ' The words are laid out again at once, as a Resize does.
            Words = Strings.Split(Dstr, " ")
            TextBtn_Resize(Me, EventArgs.Empty)
        End Set
    End Property
    Private Sub TextBtn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Draws a fixed string through CreateGraphics, outlines its measured size in red, then
    ''' outlines two character ranges in yellow and blue. Drawing made this way is not kept when the
    ''' control repaints, unlike the background image.
    ''' </summary>
    Private Sub Draw()
        ' 方法DrawString只能绘制按照水平排列的字符串，对于垂直和与水平轴成角度的字符串，
        '则只能使用变换（Transformation）了，看下例

        Dim str$ = "我是阿明，欢迎！"
        Dim g As Graphics = Me.CreateGraphics
        Dim f As Font = New Font("宋体", 20)

        Dim f_sf As StringFormat = New StringFormat()
        g.DrawString(str, f, Brushes.Black, 0, 0, f_sf)

        Dim f_size As SizeF = g.MeasureString(str, f, 1000, f_sf)
        g.DrawRectangle(Pens.Red, 0, 0, f_size.Width, f_size.Height)

        Dim fCR(1) As CharacterRange

        fCR(0) = New CharacterRange(0, 4)
        fCR(1) = New CharacterRange(5, 3)

        ' MeasureCharacterRanges returns one Region per range set here, so Regions(0) and
        ' Regions(1) line up with fCR(0) and fCR(1).
        f_sf.SetMeasurableCharacterRanges(fCR)
        Dim rectF As RectangleF = New RectangleF(0, 0, 500, 100)
        Dim Regions() As Region = g.MeasureCharacterRanges(str, f, rectF, f_sf)
        Dim rect1 As RectangleF = Regions(0).GetBounds(g)

        g.DrawRectangle(Pens.Yellow, Rectangle.Round(rect1)) '画前4个字符所占的区域
        Dim rect2 As RectangleF = Regions(1).GetBounds(g)

        g.DrawRectangle(Pens.Blue, Rectangle.Round(rect2))    '画后3个字符所占的区域
        f.Dispose()


        g.Dispose()

    End Sub
    Private Sub DrawWord()
        Dim w As Integer = Me.Width
        Dim h As Integer = Me.Height

        ' RectList index i must match Words(i), because MouseUp uses the same index to return the
        ' clicked word.
        RectList.Clear()
        b = New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(b)
        g.Clear(Color.White)

        ' Text sizes come from this separate scratch surface, so measuring never touches the
        ' bitmap that becomes the background.
        Dim GB As Graphics = Graphics.FromImage(New Bitmap(100, 100, Imaging.PixelFormat.Format32bppArgb))
        Dim b1 = New SolidBrush(Color.Blue)
        Dim fnt As Font = New Font(Me.Font.FontFamily, Me.Font.Size)
        Dim Rect As RectangleF = New RectangleF(0, 0, 1, 1)

        ' Before _dStr is set, Words is Nothing and UBound throws. The Resize handler swallows this
        ' and the background stays unchanged.
        For i = 0 To UBound(Words)
            Dim sf As StringFormat = New StringFormat()

            GB.DrawString(Words(i), fnt, Brushes.Black, 0, 0, sf)

            ' The layout width of 1000 bounds the measured width of a single word.
            Dim sz As SizeF = GB.MeasureString(Words(i), fnt, 1000, sf)
            If i = 0 Then
                Rect = New RectangleF(0, 0, sz.Width, sz.Height)
            Else
                ' A word starts a new row when it would pass the right edge. With w = 100, a
                ' previous rect at Left 60, Width 30 and a word 20 wide gives 60 + 30 + 20 = 110 >
                ' 100, so it goes to x 0 at the previous Top plus Height; a 5-wide word would fit
                ' at x 90. A word wider than the control still gets a row to itself and is
                ' clipped.
                If RectList(i - 1).Left + RectList(i - 1).Width + sz.Width > w Then
                    Rect = New RectangleF(0, RectList(i - 1).Top + RectList(i - 1).Height, sz.Width, sz.Height)
                Else
                    Rect = New RectangleF(RectList(i - 1).Left + RectList(i - 1).Width, RectList(i - 1).Top, sz.Width, sz.Height)
                End If
            End If
            RectList.Add(Rect)
            g.DrawString(Words(i), fnt, b1, Rect)
        Next

        ' Assigning the finished bitmap as BackgroundImage makes the words persist across
        ' repaints.
        Me.BackgroundImage = b
    End Sub

    ''' <summary>
    ''' Runs on every size change, so the wrap points follow the new width.
    ''' </summary>
    Private Sub TextBtn_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            DrawWord()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim p As New Point(e.X, e.Y)
        ' Rectangles are tested in layout order and the first hit wins; since inRect includes
        ' edges, a point on the border shared by two adjacent words returns the earlier one.
        For i = 0 To RectList.Count - 1
            If inRect(RectList(i), p) Then
                RaiseEvent ReturnStr(Words(i)) '返回单击的字符
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Edges count as inside: a point exactly at X + Width still returns True. No return type is
    ''' declared, so the Boolean comes back as Object.
    ''' </summary>
    Private Function inRect(ByVal rect As RectangleF, ByVal poi As Point)
        If poi.X < rect.X Then Return False
        If poi.X > rect.X + rect.Width Then Return False
        If poi.Y < rect.Y Then Return False
        If poi.Y > rect.Y + rect.Height Then Return False
        Return True
    End Function

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Same layout call as TextBtn_Resize, with errors likewise discarded; it has no Handles
    ''' clause.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DrawWord()
        Catch ex As Exception

        End Try
    End Sub


End Class
