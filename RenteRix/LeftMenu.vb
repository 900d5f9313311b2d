' Draws a vertical menu of icon rows into an off-screen bitmap shown in MenuBox, and tracks the
' pointer to highlight and select rows. Load fills MenuList, sizes MenuBox to one RowHeight per
' item and allocates MenuBmp and HoverBmp. DrawMenu paints the base menu into MenuBmp, and
' DrawMove copies it into HoverBmp with a translucent band over HoverRow. Mouse handlers on the
' control itself map the pointer's Y to a row index, and scroll MenuBox when the list is taller
' than the control. A press sets ChosenRow and repaints with a check mark, and the release raises
' MyEvents with that row's title.
Imports System.Drawing.Drawing2D

Public Class LeftMenu
    Dim MenuStr As String = ""
    Dim MenuList As New List(Of CyvoTo.LeftMenuLi)
    ''' <summary>
    ''' These are 1x1 placeholders. Load replaces MenuBmp and HoverBmp once the menu height is known.
    ''' </summary>
    Dim MenuPic As Image = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
    Dim MenuBmp As Bitmap = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
    Dim HoverBmp As Bitmap = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
    ''' <summary>
    ''' Raised on mouse release with the title of ChosenRow rather than an index, so listeners match
    ''' on the strings added in LoadMenu.
    ''' </summary>
    Public Event MyEvents(ByVal Id As String)

    Dim MyLabelT As String = "欢迎测试程序"
    ''' <summary>
    ''' Pixel height of each row; row positions, the hover band, icon centring, check mark size and
    ''' the title box all derive from it.
    ''' </summary>
    Dim RowHeight As Integer = 42
    ''' <summary>
    ''' -1 means no row; HoverRow is the row under the pointer and ChosenRow the last row pressed.
    ''' </summary>
    Dim HoverRow As Integer = -1
    Dim ChosenRow As Integer = -1

    Private Sub LeftMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadMenu()
        MenuBox.Left = 0
        MenuBox.Width = Me.Width
        ' The mouse handlers compare this height with the control height to choose between direct
        ' and scrolled row mapping.
        MenuBox.Height = MenuList.Count * RowHeight
        ' MenuBmp holds the base menu and HoverBmp holds the menu plus the hover band. Both must match the
        ' MenuBox size set above.
        MenuBmp = New Bitmap(MenuBox.Width, MenuBox.Height, Imaging.PixelFormat.Format32bppArgb)
        HoverBmp = New Bitmap(MenuBox.Width, MenuBox.Height, Imaging.PixelFormat.Format32bppArgb)

        DrawBg()
    End Sub
    '绘制背景
    Private Sub DrawBg()
        DrawMenu()
    End Sub
    '绘制菜单项
    Private Sub DrawMenu()
        Try
            '取得图片
            Dim MenuBg As Image = My.Resources.FrameLeft
            Dim w As Integer = MenuBox.Width
            Dim h As Integer = MenuBox.Height
            Dim BadgePic As Bitmap = My.Resources.new_badge
            Dim GouPic As Bitmap = My.Resources.checkmark_icon_24

            '生成一个画布
            Dim g As Graphics = Graphics.FromImage(MenuBmp)
            ' MenuBmp is reused on every redraw, so it is cleared to avoid leftovers.
            g.Clear(Color.White)
            '绘制背景
            Dim Prect As Rectangle = New Rectangle(0, 0, MenuBg.Width, MenuBg.Height)
            ' FrameLeft is drawn at its own width against the right edge and stretched to the full
            ' menu height.
            Dim q As Rectangle = New Rectangle(w - MenuBg.Width, 0, MenuBg.Width, h)
            g.DrawImage(MenuBg, q, Prect, GraphicsUnit.Pixel)
            '设置字体
            Dim MyFont As New Font(Me.Font.FontFamily, Me.Font.Size)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim sF As New StringFormat
            sF.LineAlignment = StringAlignment.Center


            ' From here on, MenuBg is the MenuLi strip image, which is cut into top, middle and
            ' bottom pieces for each row that is not chosen.
            MenuBg = My.Resources.MenuLi
            Prect = New Rectangle(0, 0, MenuBg.Width, MenuBg.Height)
            '绘制菜单
            For i = 0 To MenuList.Count - 1
                ' The chosen row gets only a check mark and no MenuLi band, so it stands out
                ' against the white and frame background.
                If i = ChosenRow Then
                    Dim a As Integer = GouPic.Width
                    Dim c As Integer = GouPic.Height
                    Prect = New Rectangle(0, 0, a, c)
                    ' With RowHeight 42 the mark is 12 by 12 pixels, placed at x = w - 21 and 15
                    ' pixels below the row top, which leaves 15 pixels below it and centres it
                    ' vertically.
                    q = New Rectangle((w - RowHeight / 2), RowHeight * i + 15, RowHeight - 30, RowHeight - 30)
                    g.DrawImage(GouPic, q, Prect, GraphicsUnit.Pixel)

                Else
                    Dim Spos As Integer
                    Spos = 0
                    ' Each 6 by 6 source tile is stretched across w - 4 pixels. The top tile fills
                    ' the row's first 6 pixels, the middle tile the next RowHeight - 12 = 30, and
                    ' the bottom tile the last 6, so together they cover exactly one row.
                    Prect = New Rectangle(0, Spos, 6, 6)
                    q = New Rectangle(0, RowHeight * i + 0, w - 4, 6)
                    g.DrawImage(MenuBg, q, Prect, GraphicsUnit.Pixel)

                    Prect = New Rectangle(6, Spos + 6, 6, 6)
                    q = New Rectangle(0, RowHeight * i + 6, w - 4, RowHeight - 12)
                    g.DrawImage(MenuBg, q, Prect, GraphicsUnit.Pixel)

                    Prect = New Rectangle(55, Spos + 55, 6, 6)
                    q = New Rectangle(0, RowHeight * (i + 1) - 6, w - 4, 6)
                    g.DrawImage(MenuBg, q, Prect, GraphicsUnit.Pixel)

                End If

                '图标
                Dim ba As Integer = MenuList(i)._Icon.Width
                Dim bc As Integer = MenuList(i)._Icon.Height
                ' Icons scale with the control font. A 12 point font gives 18 pixels, centred in
                ' the left RowHeight square at x = (42 - 18) / 2 = 12, with the same offset below
                ' the row top.
                Dim MyIcoSize As Integer = Me.Font.SizeInPoints * 1.5
                Prect = New Rectangle(0, 0, ba, bc)
                q = New Rectangle((RowHeight - MyIcoSize) / 2, RowHeight * i + (RowHeight - MyIcoSize) / 2, MyIcoSize, MyIcoSize)
                g.DrawImage(MenuList(i)._Icon, q, Prect, GraphicsUnit.Pixel)
                If MenuList(i)._IsNew Then

                    ba = BadgePic.Width
                    bc = BadgePic.Height
                    Prect = New Rectangle(0, 0, ba, bc)
                    ' The badge sits at the row's top-left corner at two thirds of its image size.
                    q = New Rectangle(0, RowHeight * i, ba / 3 * 2, bc / 3 * 2)
                    g.DrawImage(BadgePic, q, Prect, GraphicsUnit.Pixel)
                End If

                ' An empty title is replaced in MenuList itself, so MyEvents also reports the
                ' fallback text.
                If MenuList(i)._Title = "" Then MenuList(i)._Title = "按钮"

                '标题
                g.DrawString(MenuList(i)._Title, MyFont, MyBrush, New RectangleF(RowHeight, RowHeight * i, w - RowHeight * 3 / 2, RowHeight), sF)
            Next

            ' MenuBox shows MenuBmp directly until the next hover redraw switches it to HoverBmp.
            MenuBox.Image = MenuBmp


            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub DrawMove()
        Try
            Dim G As Graphics = Graphics.FromImage(HoverBmp)
            G.Clear(Color.White)
            ' The hover band is painted on a copy in HoverBmp, so MenuBmp keeps the unhighlighted menu.
            Dim Prect As Rectangle = New Rectangle(0, 0, MenuBmp.Width, MenuBmp.Height)
            ' Copying all of MenuBmp first means the band always sits over the latest base menu,
            ' including a newly drawn check mark.
            G.DrawImage(MenuBmp, Prect, Prect, GraphicsUnit.Pixel)

            ' The band covers the row at HoverRow. When HoverRow is -1 it lies above the image, so
            ' nothing is highlighted.
            Dim r As Rectangle = New Rectangle(0, RowHeight * HoverRow, MenuBmp.Width - 4, RowHeight)
            ' An alpha of 100 out of 255 keeps the row's icon and text visible through the cyan
            ' band.
            Dim Bgc As Color = Color.FromArgb(100, 0, 255, 255)
            Dim bh As SolidBrush = New SolidBrush(Bgc)
            G.FillRectangle(bh, r)

            G.Dispose()
            DrawWindow()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DrawWindow()
        MenuBox.Image = HoverBmp

    End Sub

    Private Sub LeftMenu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim Row As Integer
        ' When all rows fit, e.Y maps straight to a row, and points below the last row are
        ' ignored.
        If MenuBox.Height < Me.Height Then
            MenuBox.Top = 0
            Row = Int(e.Y / RowHeight)
            If Row > MenuList.Count - 1 Then Exit Sub
        Else
            ' Otherwise MenuBox is shifted up in proportion to the pointer position, and the
            ' control height is split evenly among the rows. Example: a 1218 pixel menu in a 600
            ' pixel control with the pointer at y = 300 gives Top = -(618 * 300 / 600) = -309 and
            ' Row = Int(300 / (600 / 29)) = 14.
            MenuBox.Top = (MenuBox.Height - Me.Height) * e.Y / Me.Height * -1
            Row = Int(e.Y / (Me.Height / MenuList.Count))
        End If

        ' Redrawing only when the row changes means moves within one row cause no repaint.
        If Not HoverRow = Row Then
            HoverRow = Row
            ' Drawn on the UI thread, which also draws MenuBmp and paints HoverBmp: two threads may
            ' not draw on one bitmap.
            DrawMove()
        End If

    End Sub

    Private Sub LeftMenu_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' ChosenRow stays -1 until the first click, so no event is raised before then.
        If ChosenRow < 0 Then Exit Sub
        ' ChosenRow was set by the preceding MouseDown, so the event names the row that was
        ' pressed.
        RaiseEvent MyEvents(MenuList(ChosenRow)._Title)
    End Sub

    Private Sub LeftMenu_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
    End Sub

    Private Sub LeftMenu_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Redraws into the existing MenuBmp; MenuBox and both bitmaps keep the size set in Load.
        DrawMenu()
    End Sub

    Private Sub LeftMenu_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        HoverRow = -1
        ' Repaints HoverBmp with no visible band, so the last highlight is cleared.
        DrawMove()
    End Sub

    Private Sub LeftMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim Row As Integer
        ' The press is taken where the pointer is in this control: Mono hands a press on the
        ' disabled MenuBox on in MenuBox's own coordinates, which are off by its scroll.
        If MenuBox.Height < Me.Height Then
            ' Uses the same row mapping as MouseMove, so a press selects the row that was
            ' highlighted.
            Row = Int(PointToClient(MousePosition).Y / RowHeight)
            If Row > MenuList.Count - 1 Then Exit Sub
        Else
            Row = Int(PointToClient(MousePosition).Y / (Me.Height / MenuList.Count))
        End If
        ChosenRow = Row
        ' Repaints MenuBmp with the check mark on the new row and shows it in MenuBox.
        DrawBg()
    End Sub

    Private Sub LoadMenu()
        Try
            ' List order is row order, and each title here is the string that MyEvents raises for
            ' its row.
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.mic, "欢迎使用本软件", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.cube, "域名网址导航", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.slideshow, "域名展示轮播", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.app_window_shell_24, "单个域名查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.share_icon_24, "规则生成查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.share_icon_24, "数字组合查询", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.share_icon_24, "字典匹配查询", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.indent_increase_icon_24, "批量输入查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.baiduico, "百科词条查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.font_size_icon_24, "双拼组合查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.font_size_icon_24, "三拼组合查询", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.book_alt_4, "双英组合查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.book_alt_4, "三英组合查询", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.podcast_icon_24, "联想生成查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.wallet_icon_24, "域名批量估价", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.trash_icon_24, "待删域名查询"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.content, "抢注域名列表", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.hammer, "通用版抢注机"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.hammer, UCase("resellerclub"), True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.wanwang, "万网版抢注机", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.Xinnet, "新网版抢注机", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.hammer, "中国数据版抢注", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.track_icon_24, "定制版抢注机", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.lightbulb_icon_24, "过期域名捡漏"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.mail_icon_24, "域名邮箱采集", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.phone32, "手机采集发送", True))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.content, "我的域名管理"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.bussiness_card_0, "我的注册资料"))
            MenuList.Add(New CyvoTo.LeftMenuLi(My.Resources.shopping_bag_dollar_icon_24, "我的账户情况"))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBox.Click

    End Sub
End Class
