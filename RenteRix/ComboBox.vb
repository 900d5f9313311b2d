' Draws a multi-select drop-down entirely as bitmaps shown in PictureBox1. Setting sizes the
' buffers. DrawList renders every item row with a two-state tick sprite into ListBg, and renders
' the joined selection text into SelectBg. DrawNormal or the mouse handlers then compose these
' into AllBg. Clicking the header band (the top MinHeight pixels) toggles the height between
' MinHeight and MaxHeight, clicking a row toggles its index in SelectLi, and moving the pointer
' scrolls the list and an overlong selection text in proportion to its position. Each size change
' runs Setting again through the Resize handler.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Public Class ComboBox
    Dim MinHeight As Int32 = 32
    Dim MaxHeight As Int32 = 320
    Dim LiHeight As Int32 = 28
    Dim OnlyOne As Boolean = False
    Dim SelectStr As String = ""
    Dim NullStr As String = ""
    ''' <summary>
    ''' Indexes into AllData of the checked rows, in click order; DrawList joins their texts in this
    ''' same order.
    ''' </summary>
    Dim SelectLi As New List(Of Integer)
    Dim AllData As New List(Of String)
    ''' <summary>
    ''' ListBg holds every row at full height, SelectBg the selection text and AllBg the composed
    ''' picture; the 1x1 bitmaps keep them non-null until Setting runs.
    ''' </summary>
    Dim ListBg As Image = New Bitmap(1, 1, PixelFormat.Format32bppArgb)
    Dim SelectBg As Image = New Bitmap(1, 1, PixelFormat.Format32bppArgb)
    Dim AllBg As Image = New Bitmap(1, 1, PixelFormat.Format32bppArgb)
    Public Property _AllData() As List(Of String)
        Get
            Return AllData
        End Get
        Set(ByVal value As List(Of String))
            ' Indexes kept from the previous list would point at the wrong rows or past the end of
            ' the new one, so they are dropped before Setting redraws.
            AllData = value
            SelectLi.Clear() '新的列表没有选择
            Setting()
        End Set
    End Property
    Public Property _NullStr() As String
        Get
            Return NullStr
        End Get
        Set(ByVal value As String)
            NullStr = value
            ' DrawList inside Setting rebuilds SelectStr, so this assignment lasts only until that
            ' redraw.
            SelectStr = value
            Setting()
        End Set
    End Property
    ''' <summary>
    ''' The height and row-height setters do not redraw; the new values are read by the next
    ''' Setting, mouse event or focus loss.
    ''' </summary>
    Public Property _MinHeight() As Int32
        Get
            Return MinHeight
        End Get
        Set(ByVal value As Int32)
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
    ''' <summary>
    ''' When True, clicking an unchecked row clears SelectLi first, leaving one choice; clicking the
    ''' checked row still unchecks it.
    ''' </summary>
    Public Property _OnlyOne() As Boolean
        Get
            Return OnlyOne
        End Get
        Set(ByVal value As Boolean)
            OnlyOne = value
        End Set
    End Property
    ''' <summary>
    ''' DrawList overwrites this value on every redraw.
    ''' </summary>
    Public Property _SelectStr() As String
        Get
            Return SelectStr
        End Get
        Set(ByVal value As String)
            SelectStr = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a new list does not redraw; DrawList uses the indexes on its next run to look up
    ''' texts in AllData.
    ''' </summary>
    Public Property _SelectLi() As List(Of Integer)
        Get
            Return SelectLi
        End Get
        Set(ByVal value As List(Of Integer))
            SelectLi = value
        End Set
    End Property
    Private Sub ComboBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Starts collapsed so only the header band is visible.
        Me.Height = MinHeight
        Setting()
    End Sub
    Private Sub Setting()
        Try

            ' A bitmap cannot have zero height, so with no items ListBg keeps its previous bitmap.
            If AllData.Count > 0 Then
                ListBg = New Bitmap(Me.Width - 2, AllData.Count * LiHeight, PixelFormat.Format32bppArgb)
                SelectBg = New Bitmap(Me.Width - 2, MinHeight, PixelFormat.Format32bppArgb)
            End If
            ' The height changes made in MouseUp and LostFocus reach here through Resize, so AllBg
            ' always matches the current expanded or collapsed size.
            AllBg = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppArgb)
            DrawNormal()
            DrawList()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub
    Private Sub DrawList()
        Try
            Dim NormalFont As Font = New Font(Me.Font.FontFamily, Me.Font.Size)
            Dim NormalBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim sf As StringFormat = New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            ' Used as a sprite: the 41x24 cell at x=0 is drawn on every row, and the cell at x=41
            ' is drawn over it for checked rows.
            Dim icoBg As Image = My.Resources._Select
            Dim g As Graphics = Graphics.FromImage(ListBg)
            g.Clear(Color.White)
            Dim SRect As Rectangle = New Rectangle(0, 0, 41, 24)
            ' Cleared so the loop below can tell the first selected text from the later ones that
            ' need a comma.
            SelectStr = ""
            If AllData.Count > 0 Then
                For i As Int32 = 0 To AllData.Count - 1
                    ' Row i starts at y = i*LiHeight; with LiHeight 28, row 3 starts at 84 and its
                    ' tick is drawn at 86.
                    Dim RectText As New Rectangle(5, i * LiHeight, Me.Width - 50, LiHeight)
                    g.DrawString(AllData(i).ToString, NormalFont, NormalBrush, RectText, sf)

                    Dim SelRect As New Rectangle(Me.Width - 45, i * LiHeight + 2, 41, 24)
                    g.DrawImage(icoBg, SelRect, SRect, GraphicsUnit.Pixel)

                    Dim li As Pen = New Pen(Color.FromArgb(200, 200, 200), 1)
                    li.DashStyle = Drawing2D.DashStyle.Dash
                    g.DrawLine(li, New Point(5, LiHeight * i), New Point(Me.Width - 10, LiHeight * i))

                Next
            End If
            If SelectLi.Count > 0 Then
                For i As Int32 = 0 To SelectLi.Count - 1
                    Dim SelRect As New Rectangle(Me.Width - 45, SelectLi(i) * LiHeight + 2, 41, 24)
                    SRect = New Rectangle(41, 0, 41, 24)
                    g.DrawImage(icoBg, SelRect, SRect, GraphicsUnit.Pixel)
                    If SelectStr = "" Then
                        SelectStr = AllData(SelectLi(i))
                    Else
                        SelectStr = SelectStr & "," & AllData(SelectLi(i))
                    End If
                Next
            Else
                ' The two trailing spaces do not affect IsSelect, which trims both sides before
                ' comparing.
                SelectStr = NullStr & "  "
            End If
            Dim ss As SizeF = g.MeasureString(SelectStr, NormalFont)
            ' Thirty pixels of padding are added to the measured width; MouseMove scrolls this
            ' bitmap sideways when it is wider than the text area.
            SelectBg = New Bitmap(CInt(ss.Width + 30), CInt(ss.Height), PixelFormat.Format32bppArgb)
            g.Dispose()
            g = Graphics.FromImage(SelectBg)
            Dim MRect As New Rectangle(5, 0, SelectBg.Width, SelectBg.Height)
            g.DrawString(SelectStr, NormalFont, NormalBrush, MRect, sf)
            g.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns False when nothing is checked, because SelectStr then trims to NullStr; the message
    ''' box shows that placeholder text.
    ''' </summary>
    Public Function IsSelect() As Boolean
        If Trim(SelectStr) = Trim(NullStr) Then
            MsgBox(SelectStr)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Paints the resting collapsed look into AllBg: a border and NullStr centred vertically in the
    ''' header band, with no arrow and no list.
    ''' </summary>
    Private Sub DrawNormal()
        Try
            Dim NormalFont As Font = New Font(Me.Font.FontFamily, Me.Font.Size)
            Dim NormalBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim sf As StringFormat = New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            Dim g As Graphics = Graphics.FromImage(AllBg)
            g.Clear(Color.White)
            Dim li As Pen = New Pen(Color.FromArgb(200, 200, 200), 1)
            g.DrawRectangle(li, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            g.DrawString(NullStr, NormalFont, NormalBrush, New Rectangle(5, 0, Me.Width - 1, MinHeight), sf)
            g.Dispose()
            PictureBox1.Image = AllBg
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub
    Private Sub ComboBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Try
            Dim g As Graphics = Graphics.FromImage(AllBg)
            g.Clear(Color.White)
            ' The list is drawn only while expanded, in the Height - MinHeight pixels below the
            ' header.
            If Me.Height > MinHeight Then
                If e.Y > MinHeight Then
                    ' The scroll offset is proportional to pointer depth: 20 rows of 28 make 560
                    ' pixels; with heights 320/32 the visible area is 288, the overflow is 272,
                    ' and a pointer at y=176 (halfway) shows the list from pixel 136.
                    Dim s As Rectangle = New Rectangle(0, ((AllData.Count * LiHeight - (Me.Height - MinHeight)) * (e.Y - MinHeight)) / (Me.Height - MinHeight), Me.Width, Me.Height - MinHeight)
                    Dim d As Rectangle = New Rectangle(0, MinHeight, Me.Width, Me.Height - MinHeight)
                    g.DrawImage(ListBg, d, s, GraphicsUnit.Pixel)
                Else
                    ' Pointer in the header: show the list from its first row.
                    Dim s As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height - MinHeight)
                    Dim d As Rectangle = New Rectangle(0, MinHeight, Me.Width, Me.Height - MinHeight)
                    g.DrawImage(ListBg, d, s, GraphicsUnit.Pixel)
                End If
            End If
            Dim BRect As Rectangle
            ' When the text is wider than the area left of the arrow, it scrolls with e.X: Width
            ' 200 leaves 168; a 300-wide text overflows by 132, and x=84 shows it from pixel 66.
            If SelectBg.Width > Me.Width - MinHeight Then
                If e.Y < MinHeight Then
                    BRect = New Rectangle(e.X / (Me.Width - MinHeight) * (SelectBg.Width - Me.Width + MinHeight), 0, Me.Width - MinHeight, SelectBg.Height)
                Else
                    BRect = New Rectangle(0, 0, Me.Width - MinHeight, SelectBg.Height)
                End If
            Else
                BRect = New Rectangle(0, 0, Me.Width - MinHeight, SelectBg.Height)
            End If

            ' The text is drawn 10 pixels below the top and clipped to the width left of the arrow
            ' square.
            Dim DRect As Rectangle = New Rectangle(0, 10, Me.Width - MinHeight, SelectBg.Height)
            g.DrawImage(SelectBg, DRect, BRect, GraphicsUnit.Pixel)
            Dim li As Pen = New Pen(Color.FromArgb(200, 200, 200), 1)

            g.DrawLine(li, New Point(0, MinHeight - 1), New Point(Me.Width, MinHeight - 1))
            g.DrawRectangle(li, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            ' The arrow square is MinHeight wide at the right edge; with MinHeight 32, the 10x16
            ' icon is placed at x = Width-21, y = 8.
            g.DrawLine(li, New Point(Me.Width - MinHeight, 3), New Point(Me.Width - MinHeight, MinHeight - 6))
            g.DrawImage(My.Resources.CombIco, New Rectangle(Me.Width - MinHeight + ((MinHeight - 10) / 2), (MinHeight - 16) / 2, 10, 16), New Rectangle(0, 0, 10, 16), GraphicsUnit.Pixel)
            PictureBox1.Image = AllBg
            g.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            If e.Y > MinHeight Then
                ' Uses the same offset as MouseMove so the row under the pointer is picked: in
                ' that example, y=176 gives (144+136)/28 = row 10.
                Dim Rec As Int32 = Int((e.Y - MinHeight + ((AllData.Count * LiHeight - (Me.Height - MinHeight)) * (e.Y - MinHeight)) / (Me.Height - MinHeight)) / LiHeight)
                If Rec >= 0 AndAlso Rec < AllData.Count Then
                    Dim have As Boolean = False
                    ' A row already checked is unchecked by removing its index; otherwise its
                    ' index is appended.
                    For i As Integer = 0 To SelectLi.Count - 1
                        If SelectLi(i) = Rec Then
                            have = True
                            SelectLi.RemoveAt(i)
                            Exit For
                        End If
                    Next
                    If have = False Then
                        If OnlyOne = True Then
                            SelectLi.Clear()
                        End If
                        SelectLi.Add(Rec)
                    End If
                End If
            Else
                ' A click in the header toggles between collapsed and expanded.
                If Me.Height > MinHeight Then
                    Me.Height = MinHeight
                Else
                    Me.Height = MaxHeight
                End If
            End If
            ' Rebuilds the tick images and SelectStr; the composed picture shows them from the
            ' next MouseMove.
            DrawList()
        Catch ex As Exception
            ' Any failure above leaves the control expanded.
            Me.Height = MaxHeight
        End Try
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only from ComboBox_LostFocus; it draws the unscrolled
    ''' view, with the list from row 0 and the text from its left edge.
    ''' </summary>
    Private Sub ComboBox_MouseLeave()
        Try
            Dim g As Graphics = Graphics.FromImage(AllBg)
            g.Clear(Color.White)
            Dim SRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height - MinHeight)
            Dim DRect As Rectangle = New Rectangle(0, MinHeight, Me.Width, Me.Height - MinHeight)
            g.DrawImage(ListBg, DRect, SRect, GraphicsUnit.Pixel)

            SRect = New Rectangle(0, 0, Me.Width - MinHeight, SelectBg.Height)
            DRect = New Rectangle(0, 10, Me.Width - MinHeight, SelectBg.Height)
            g.DrawImage(SelectBg, DRect, SRect, GraphicsUnit.Pixel)
            Dim li As Pen = New Pen(Color.FromArgb(200, 200, 200), 1)
            g.DrawLine(li, New Point(0, MinHeight - 1), New Point(Me.Width, MinHeight - 1))
            g.DrawRectangle(li, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            g.DrawLine(li, New Point(Me.Width - MinHeight, 3), New Point(Me.Width - MinHeight, MinHeight - 6))
            g.DrawImage(My.Resources.CombIco, New Rectangle(Me.Width - MinHeight + ((MinHeight - 10) / 2), (MinHeight - 16) / 2, 10, 16), New Rectangle(0, 0, 10, 16), GraphicsUnit.Pixel)

            PictureBox1.Image = AllBg
            g.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub ComboBox_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Each size change rebuilds the buffers at the new size.
        Setting()
    End Sub

    Private Sub ComboBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub

    Private Sub ComboBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Collapsing raises Resize and so runs Setting, which shows the placeholder; the next call
        ' then draws the header with the selection text and arrow.
        Me.Height = MinHeight
        ComboBox_MouseLeave()
    End Sub
End Class
