''' <summary>
''' A drop-down multi-select control: a title row MinHeight tall shows the chosen items (or the
''' NullStr placeholder), and clicking it toggles between MinHeight and MaxHeight to reveal a
''' scrollable list with a check icon per row. Drawing is done off-screen. Setting allocates the
''' bitmaps and calls DrawNormal and DrawList, which paint every row into ListBg and the selection
''' text into SelectBg. DrawNow then copies the visible slice of ListBg, the text, the border, the
''' button and a custom scroll bar into AllBg, which PictureBox1 displays. Mouse handlers change
''' SelectLi, Height or Bar.Y and then redraw. Losing focus collapses the control.
''' </summary>
Public Class ComboBar
    ''' <summary>
    ''' MinHeight is both the collapsed height and the top of the list area and scroll track.
    ''' MaxHeight is the expanded height and the track's bottom, so the list viewport is MaxHeight -
    ''' MinHeight, 288 pixels by default.
    ''' </summary>
    Private MinHeight As Int32 = 32
    Private MaxHeight As Int32 = 320
    ''' <summary>
    ''' Row i occupies ListBg from y = i * LiHeight to (i + 1) * LiHeight.
    ''' </summary>
    Private LiHeight As Int32 = 28
    Private OnlyOne As Boolean = False
    ''' <summary>
    ''' DrawList rebuilds this on every redraw, so a value set through _SelectStr lasts only until
    ''' the next DrawList.
    ''' </summary>
    Private SelectStr As String = ""
    Private NullStr As String = ""

    ''' <summary>
    ''' Row indices in click order; a second click on a row removes it, so no index appears twice.
    ''' </summary>
    Private SelectLi As New List(Of Int32)
    Private AllData As New List(Of String)
    ''' <summary>
    ''' Thumb rectangle in control coordinates. Its width of 20 is also the scroll strip width and
    ''' the sprite square size, and Y runs from MinHeight down to MaxHeight - Height.
    ''' </summary>
    Private Bar As New RectangleF(0, 0, 20, MaxHeight - MinHeight)
    ''' <summary>
    ''' Minimum thumb height, added to the proportional part in the thumb-height formula.
    ''' </summary>
    Private BarMin As Double = 32
    Private BarPic As Image = My.Resources.Scroll_Bar_Normal
    ''' <summary>
    ''' Column of BarPic used for the thumb: 20 normally and 40 while dragging. The value 40 doubles
    ''' as the drag flag read by MouseMove and MouseUp; the track always uses column 0.
    ''' </summary>
    Private BarPicX As Int32 = 20
    ''' <summary>
    ''' Distance from the thumb's top to the point grabbed, so dragging does not make the thumb
    ''' jump.
    ''' </summary>
    Private BarMouseY As Int32 = 0
    Private MousePush As Boolean = False

    ''' <summary>
    ''' ListBg holds all rows at full length, SelectBg the selection text, and AllBg the composed
    ''' image shown in PictureBox1.
    ''' </summary>
    Private ListBg As Image = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
    Private SelectBg As Image = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
    Private AllBg As Image = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)

    Public Property _AllData() As List(Of String)
        Get
            Return AllData
        End Get
        Set(ByVal value As List(Of String))
            AllData = value
            ' A new list starts with nothing chosen and the thumb at the top.
            SelectLi.Clear()
            Bar.Y = MinHeight
            If AllData.Count > 0 Then
                ' Thumb height is (track - BarMin) * track / content + BarMin. With the defaults
                ' and 20 items, (288 - 32) * 288 / 560 + 32 ≈ 163.7. With 5 items it exceeds the
                ' 288-pixel track.
                Bar.Height = (MaxHeight - MinHeight - BarMin) * (MaxHeight - MinHeight) / (AllData.Count * LiHeight) + BarMin
            Else
                Bar.Height = MaxHeight - MinHeight
            End If
            Setting()
        End Set
    End Property
    Public Property _NullStr() As String
        Get
            Return NullStr
        End Get
        Set(ByVal value As String)
            NullStr = value
            ' Setting runs DrawList, which overwrites SelectStr again from SelectLi.
            SelectStr = value
            Setting()
        End Set
    End Property
    Public Property _MinHeight() As Int32
        Get
            Return MinHeight
        End Get
        Set(ByVal value As Int32)
            ' No redraw or resize happens here; the new value takes effect at the next Setting,
            ' DrawNow or load.
            MinHeight = value
        End Set
    End Property

    Public Property _MaxHeight() As Int32
        Get
            Return MaxHeight
        End Get
        Set(ByVal value As Int32)
            MaxHeight = value
        End Set
    End Property

    Public Property _LiHeight() As Int32
        Get
            Return LiHeight
        End Get
        Set(ByVal value As Int32)
            LiHeight = value
        End Set
    End Property

    Public Property _OnlyOne() As Boolean
        Get
            Return OnlyOne
        End Get
        Set(ByVal value As Boolean)
            OnlyOne = value
        End Set
    End Property

    Public Property _SelectStr() As String
        Get
            Return SelectStr
        End Get
        Set(ByVal value As String)
            SelectStr = value
        End Set
    End Property

    Public Property _SelectLi() As List(Of Int32)
        Get
            Return SelectLi
        End Get
        Set(ByVal value As List(Of Int32))
            ' The given list itself becomes the selection store, so later clicks add to and remove
            ' from the caller's list.
            SelectLi = value
        End Set
    End Property
    Private Sub ComboBar_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The control always starts collapsed, with the thumb at the top of the track.
        Me.Height = MinHeight
        Bar.Y = MinHeight
        Setting()
    End Sub
    ''' 绘图
    Private Sub Setting()
        ' Bitmaps are recreated at the current size, then the collapsed image and the row and
        ' selection images are drawn. The list only appears once DrawNow composes them.
        Try
            If AllData.Count > 0 Then
                ' With no rows the previous ListBg is kept. The width is 2 less than the control
                ' so the border stays visible.
                ListBg = New Bitmap(Width - 2, AllData.Count * LiHeight, Imaging.PixelFormat.Format32bppArgb)
                SelectBg = New Bitmap(Width - 2, MinHeight, Imaging.PixelFormat.Format32bppArgb)
            End If
            ' AllBg must match Width and Height, which is why Resize calls Setting.
            AllBg = New Bitmap(Width, Height, Imaging.PixelFormat.Format32bppArgb)
            DrawNormal()
            DrawList()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' 绘制列表
    Private Sub DrawList()
        ' Paints every row into ListBg, marks the selected ones, and rebuilds SelectStr and
        ' SelectBg from SelectLi.
        Try
            Dim FenmetraFont As New Font(Font.FontFamily, Font.Size) '字体
            Dim BrushBlack As New SolidBrush(Color.Black) '笔刷：黑色
            Dim stringFormat As New StringFormat '文本格式：文字的对齐方式
            stringFormat.LineAlignment = StringAlignment.Center

            Dim Select_Ico As Image = My.Resources._Select
            Dim grap As Graphics = Graphics.FromImage(ListBg)
            grap.Clear(Color.White)
            ' The left 41×24 half of the _Select sprite is the unchecked icon.
            Dim RectImg As New Rectangle(0, 0, 41, 24)
            SelectStr = ""
            If AllData.Count > 0 Then '绘制列表内容
                For i As Int32 = 0 To AllData.Count - 1
                    Dim RectStr As New Rectangle(5, i * LiHeight, Width - 50, LiHeight)
                    grap.DrawString(AllData(i).ToString, FenmetraFont, BrushBlack, RectStr, stringFormat)
                    ' The icon's right edge lands at Width - 24, clear of the 20-pixel scroll
                    ' strip.
                    Dim RectDraw0 As New Rectangle(Width - 45 - 20, i * LiHeight + 2, 41, 24)
                    grap.DrawImage(Select_Ico, RectDraw0, RectImg, GraphicsUnit.Pixel)

                    Dim RectDraw As New Pen(Color.FromArgb(200, 200, 200), 1) '边框提示样式
                    RectDraw.DashStyle = Drawing2D.DashStyle.Dash '边框提示样式
                    ' A dashed separator is drawn along the top edge of each row.
                    grap.DrawLine(RectDraw, New Point(5, LiHeight * i), New Point(Width - 10, LiHeight * i))
                Next
            End If
            If SelectLi.Count > 0 Then '绘制选择框和标题栏的内容
                For i As Int32 = 0 To SelectLi.Count - 1
                    ' Selected rows are overdrawn with the right half of the sprite (x 41 to 82),
                    ' the checked icon.
                    Dim RectDraw0 As New Rectangle(Width - 45 - 20, SelectLi(i) * LiHeight + 2, 41, 24)
                    RectImg = New Rectangle(41, 0, 41, 24)
                    grap.DrawImage(Select_Ico, RectDraw0, RectImg, GraphicsUnit.Pixel)
                    ' Items are joined in click order with a leading comma: clicking rows 2 then 0
                    ' of A,B,C gives ",C,A".
                    SelectStr += "," + AllData(SelectLi(i))
                Next
            Else
                ' With nothing selected, the placeholder plus two spaces is shown instead.
                SelectStr = NullStr + "  "
            End If
            ' The ListBg graphics are used only to measure; SelectBg is made 30 pixels wider than
            ' the text.
            Dim Measured As SizeF = grap.MeasureString(SelectStr, FenmetraFont)
            SelectBg = New Bitmap(Measured.Width + 30, Measured.Height, Imaging.PixelFormat.Format32bppArgb)
            grap.Dispose()
            grap = Graphics.FromImage(SelectBg)
            Dim RectStr0 As New Rectangle(5, 0, SelectBg.Width, SelectBg.Height)
            grap.DrawString(SelectStr, FenmetraFont, BrushBlack, RectStr0, stringFormat)

            ' The same thumb-height formula as in _AllData, recomputed so the thumb tracks the
            ' current row count and LiHeight.
            Bar.Height = (MaxHeight - MinHeight - BarMin) * (MaxHeight - MinHeight) / (AllData.Count * LiHeight) + BarMin
            grap.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' 绘制连态图片
    Private Sub DrawNormal()
        ' Paints the collapsed look into AllBg and shows it: border, the NullStr title, the
        ' divider and the drop-down icon.
        Try
            Dim FenmetraFont As New Font(Font.FontFamily, Font.Size) '字体
            Dim BrushBlack As New SolidBrush(Color.Black) '笔刷：黑色
            Dim stringFormat As New StringFormat '文本格式：文字的对齐方式
            stringFormat.LineAlignment = StringAlignment.Center
            Dim A_Grap As Graphics = Graphics.FromImage(AllBg)
            A_Grap.Clear(Color.White)

            Dim Pen As New Pen(Color.FromArgb(200, 200, 200), 1) '边框样式
            A_Grap.DrawRectangle(Pen, New Rectangle(0, 0, Width - 1, Height - 1)) '绘制边框
            A_Grap.DrawString(NullStr, FenmetraFont, BrushBlack, New Rectangle(5, 0, Width - 1, MinHeight), stringFormat) '标题
            A_Grap.DrawLine(Pen, New Point(Width - MinHeight, 3), New Point(Width - MinHeight, MinHeight - 6))  '标题栏分界线
            ' The 10×16 icon is centred in the right-hand square MinHeight wide: with MinHeight 32
            ' it sits at x = Width - 21, y = 8.
            A_Grap.DrawImage(My.Resources.CombIco, New Rectangle(Width - MinHeight + (MinHeight - 10) / 2, (MinHeight - 16) / 2, 10, 16), New Rectangle(0, 0, 10, 16), GraphicsUnit.Pixel) '标题栏按钮

            A_Grap.Dispose()
            PictureBox1.Image = AllBg
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Sub

    ''' 鼠标单击事件
    Private Sub ComboBar_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            ' Releasing after a thumb drag only ends the drag, so it never also toggles a row.
            If BarPicX = 40 Then
                BarPicX = 20
                DrawNow()
                Exit Sub
            End If
            If e.Y > MinHeight Then
                Dim Num As Int32 = Int((e.Y - MinHeight + (AllData.Count * LiHeight - (Height - MinHeight)) * (e.Y - MinHeight) / (Height - MinHeight)) / LiHeight)
                ' Row = scroll fraction × hidden rows + offset in view. With 20 items, the thumb
                ' halfway gives 0.5 × (20 - 288/28) ≈ 4.86, and a click at y = 100 adds 68/28 ≈
                ' 2.43, so Int gives row 7.
                Num = Int((Bar.Y - MinHeight) / (MaxHeight - MinHeight - Bar.Height) * (AllData.Count - (MaxHeight - MinHeight) / LiHeight) + (e.Y - MinHeight) / LiHeight)
                ' Clicks below the last row are ignored.
                If Num >= 0 And Num < AllData.Count Then
                    Dim Select0 As Boolean = False
                    ' A row already selected is removed; otherwise it is appended.
                    For i As Int32 = 0 To SelectLi.Count - 1
                        If SelectLi(i) = Num Then
                            Select0 = True
                            SelectLi.RemoveAt(i)
                            Exit For
                        End If
                    Next
                    If Not Select0 Then
                        SelectLi.Add(Num)
                    End If
                End If
            Else
                ' A click on the title row toggles the height. The height change raises Resize,
                ' which reallocates AllBg before the redraw below.
                If Height > MinHeight Then
                    Height = MinHeight
                Else
                    Height = MaxHeight
                End If
            End If
            ' DrawList refreshes the checks and text, then DrawNow composes them.
            DrawList()
            DrawNow()
        Catch ex As Exception
            Height = MaxHeight
        End Try
    End Sub

    ''' <summary>
    ''' Not bound to an event; LostFocus calls it. It ends any drag and redraws without the scroll
    ''' bar, showing the list from its top (source y 0) whatever the thumb position.
    ''' </summary>
    Private Sub ComboBar_MouseLeave()
        Try
            BarPicX = 20
            Dim Grap As Graphics = Graphics.FromImage(AllBg)
            Grap.Clear(Color.White) '刷新背景
            Dim RectDrawSRC As New Rectangle(0, 0, Width, Height - MinHeight) '提取原图矩形
            Dim RectDrawDEST As New Rectangle(0, MinHeight, Width, Height - MinHeight) '绘制目标矩形
            Grap.DrawImage(ListBg, RectDrawDEST, RectDrawSRC, GraphicsUnit.Pixel) '绘制列表
            RectDrawSRC = New Rectangle(0, 0, Width - MinHeight, SelectBg.Height) '提取原图矩形
            ' The text is clipped to Width - MinHeight so it never covers the button area.
            RectDrawDEST = New Rectangle(0, 10, Width - MinHeight, SelectBg.Height) '绘制目标矩形
            Grap.DrawImage(SelectBg, RectDrawDEST, RectDrawSRC, GraphicsUnit.Pixel) '绘制选择框和标题栏的内容

            Dim Pen As New Pen(Color.FromArgb(200, 200, 200), 1) '边框样式
            Grap.DrawLine(Pen, New Point(0, MinHeight - 1), New Point(Width, MinHeight - 1)) '绘制分界线

            Grap.DrawRectangle(Pen, New Rectangle(0, 0, Width - 1, Height - 1)) '绘制边框
            Grap.DrawLine(Pen, New Point(Width - MinHeight, 3), New Point(Width - MinHeight, MinHeight - 6)) '按钮栏分界线
            Grap.DrawImage(My.Resources.CombIco, New Rectangle(Width - MinHeight + (MinHeight - 10) / 2, (MinHeight - 16) / 2, 10, 16), New Rectangle(0, 0, 10, 16), GraphicsUnit.Pixel) '标题栏按钮
            PictureBox1.Image = AllBg
            Grap.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub ComboBar_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        Setting()
    End Sub

    Private Sub ComboBar_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' A hit needs x inside the right strip of width Bar.Width and y strictly inside the thumb.
        If e.X > Width - Bar.Width AndAlso e.Y > Bar.Y And e.Y < Bar.Y + Bar.Height Then
            BarPicX = 40
            BarMouseY = e.Y - Bar.Y
            DrawNow()
        End If
    End Sub

    ''' 鼠标移动事件
    Private Sub ComboBar_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If BarPicX = 40 Then
            ' The thumb follows the mouse, minus the grab offset stored at MouseDown.
            Bar.Y = e.Y - BarMouseY
            ' Keeps the thumb inside the track, between MinHeight and MaxHeight - Bar.Height; a
            ' thumb taller than the track stays at its top.
            If Bar.Y > MaxHeight - Bar.Height Then Bar.Y = MaxHeight - Bar.Height
            If Bar.Y < MinHeight Then Bar.Y = MinHeight
            DrawNow()
        End If
    End Sub
    ''' 鼠标滚轮事件
    Private Sub ComboBar_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Only the sign of Delta is used. Each notch moves the thumb 20 × track / content pixels,
        ' about 20 × 288 / 560 ≈ 10.3 for 20 items.
        If e.Delta < 0 Then 'Moved Down
            Bar.Y += 20 * (MaxHeight - MinHeight) / (AllData.Count * LiHeight)
        Else 'Moved Up
            Bar.Y -= 20 * (MaxHeight - MinHeight) / (AllData.Count * LiHeight)
        End If
        ' The same clamp as MouseMove keeps the thumb inside the track.
        If Bar.Y > MaxHeight - Bar.Height Then Bar.Y = MaxHeight - Bar.Height
        If Bar.Y < MinHeight Then Bar.Y = MinHeight
        DrawNow()
    End Sub
    Private Sub ComboBar_MouseHover(sender As Object, e As System.EventArgs) Handles Me.MouseHover
        Try
            ' Hovering repaints, showing the list and scroll bar.
            DrawNow()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Composes AllBg in order: the visible list slice, the selection text, the dividers and
    ''' border, the button, then the scroll track and thumb on top.
    ''' </summary>
    Private Sub DrawNow()
        Try
            Dim Grap As Graphics = Graphics.FromImage(AllBg)
            Grap.Clear(Color.White) '刷新背景
            ' Source y = thumb fraction × hidden content. With 20 items expanded, the thumb at top
            ' gives 0 and at bottom gives 560 - 288 = 272, showing the last 288 pixels of rows.
            Dim RectDrawSRC As New Rectangle(0, (Bar.Y - MinHeight) / (Height - MinHeight - Bar.Height) * (AllData.Count * LiHeight - MaxHeight + MinHeight), Width, Height - MinHeight) '提取原图矩形
            Dim RectDrawDEST As New Rectangle(0, MinHeight, Width, Height - MinHeight) '绘制目标矩形
            Grap.DrawImage(ListBg, RectDrawDEST, RectDrawSRC, GraphicsUnit.Pixel) '绘制列表
            RectDrawSRC = New Rectangle(0, 0, Width - MinHeight, SelectBg.Height) '提取原图矩形
            RectDrawDEST = New Rectangle(0, 10, Width - MinHeight, SelectBg.Height) '绘制目标矩形
            Grap.DrawImage(SelectBg, RectDrawDEST, RectDrawSRC, GraphicsUnit.Pixel) '绘制选择框和标题栏的内容

            Dim Pen As New Pen(Color.FromArgb(200, 200, 200), 1) '边框样式
            Grap.DrawLine(Pen, New Point(0, MinHeight - 1), New Point(Width, MinHeight - 1)) '绘制分界线

            Grap.DrawRectangle(Pen, New Rectangle(0, 0, Width - 1, Height - 1)) '绘制边框

            Grap.DrawLine(Pen, New Point(Width - MinHeight, 3), New Point(Width - MinHeight, MinHeight - 6)) '按钮栏分界线
            Grap.DrawImage(My.Resources.CombIco, New Rectangle(Width - MinHeight + (MinHeight - 10) / 2, (MinHeight - 16) / 2, 10, 16), New Rectangle(0, 0, 10, 16), GraphicsUnit.Pixel) '标题栏按钮


            ' The track is drawn in three pieces from sprite column 0: a top square, a middle
            ' stretched from 100 source rows, and a bottom square taken from the sprite's bottom.
            Grap.DrawImage(BarPic, New Rectangle(Width - Bar.Width, MinHeight, Bar.Width, Bar.Width), New Rectangle(0, 0, Bar.Width, Bar.Width), GraphicsUnit.Pixel)
            Grap.DrawImage(BarPic, New Rectangle(Width - Bar.Width, MinHeight + Bar.Width, Bar.Width, MaxHeight - MinHeight - Bar.Width * 2), New Rectangle(0, Bar.Width, Bar.Width, 100), GraphicsUnit.Pixel)
            Grap.DrawImage(BarPic, New Rectangle(Width - Bar.Width, MaxHeight - Bar.Width, Bar.Width, Bar.Width), New Rectangle(0, BarPic.Height - Bar.Width, Bar.Width, Bar.Width), GraphicsUnit.Pixel)

            ' The thumb uses the same three-piece layout from column BarPicX, so it looks pressed
            ' while dragged.
            Grap.DrawImage(BarPic, New Rectangle(Width - Bar.Width, Bar.Y, Bar.Width, Bar.Width), New Rectangle(BarPicX, 0, Bar.Width, Bar.Width), GraphicsUnit.Pixel)
            Grap.DrawImage(BarPic, New Rectangle(Width - Bar.Width, Bar.Y + Bar.Width, Bar.Width, Bar.Height - Bar.Width * 2), New Rectangle(BarPicX, Bar.Width, Bar.Width, 100), _
                           GraphicsUnit.Pixel)
            Grap.DrawImage(BarPic, New Rectangle(Width - Bar.Width, Bar.Y + Bar.Height - Bar.Width, Bar.Width, Bar.Width), New Rectangle(BarPicX, BarPic.Height - Bar.Width, Bar.Width, Bar.Width), GraphicsUnit.Pixel)
            PictureBox1.Image = AllBg
            Grap.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ComboBar_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' Collapsing first triggers Resize and Setting at the small size; the redraw then shows
        ' only the title row.
        Me.Height = MinHeight
        ComboBar_MouseLeave()
    End Sub
End Class
