' Shows domain entries in a virtual-mode grid under a hand-drawn tab bar, where each tab keeps its
' own list of entries. Callers must set the column list and the tab titles first, because AddValue
' writes into tab 0 and the Edit methods copy or replace entries into tabs 1 to 3 by their status,
' mail or phone text. Each of these calls redraws the bar so its counts stay current. The grid
' stores no data itself: CellValueNeeded reads every cell from the list of the tab shown, and a
' click on the bar changes which list that is. Clicks on action cells and on the save link start
' worker threads that write files through helper objects.
Imports System.IO


Public Class GridView

    Inherits UserControl
    Dim D_info_s As ArrayList = New ArrayList
    ''' <summary>
    ''' Row buffer read by CellValueNeeded in place of the tab list when its row index equals
    ''' rowInEdit.
    ''' </summary>
    Dim infoInEdit As CyvoTo.D_info
    ''' <summary>
    ''' Minus one means no row is being edited, so every row is read from the tab list.
    ''' </summary>
    Dim rowInEdit As Integer = -1

    Dim rowScopeCommit As Boolean = True
    Dim SetHead As List(Of DataGridViewTextBoxColumn)
    ''' <summary>
    ''' Starts as a 1x1 bitmap so that DrawTab always has an earlier picture to dispose when it
    ''' makes a new one.
    ''' </summary>
    Dim TabBg As Image = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
    '-----------
    Dim Tabs As List(Of List(Of CyvoTo.D_info)) = New List(Of List(Of CyvoTo.D_info)) 'Tabs数据信息集合
    Dim TabLi As ArrayList = New ArrayList 'Tab的标题
    Dim NowTabId As Integer = 0     '当前Tab的索引
    ''' <summary>
    ''' Starts at -1 so the first bar click on any tab, tab 0 included, counts as a change and
    ''' reloads the grid.
    ''' </summary>
    Dim OldTabId As Integer = -1        '上一个Tab索引
    Dim TabWidth As Integer = 150   'Tab标签默认的宽度
    Dim SoftBuy As Boolean = False  '默认是免费版本 True为购买版本
    Dim ShowBar As Boolean = True   'Tab标签是否显示

    Public Event RegDomian(ByVal d As String)   '立即注册事件 返回域名
    Public Event ReturnSoft(ByVal b As Boolean)    '返回购买版本事件 返回购买状态
    ''' <summary>
    ''' Handed to the save helper only by SaveLi; SaveAll does not pass it.
    ''' </summary>
    Dim TitArr As List(Of Integer)
    Public Property _TitArr() As List(Of Integer)
        Get
            Return TitArr
        End Get
        Set(ByVal Arr As List(Of Integer))
            TitArr = Arr
        End Set
    End Property


    Public Property _SetHead() As List(Of DataGridViewTextBoxColumn)
        Get
            Return SetHead
        End Get
        Set(ByVal SetHead_ As List(Of DataGridViewTextBoxColumn))
            ' Each column's Name must be one of the keys in CellValueNeeded, or that column shows
            ' no values. Columns are appended, so setting this twice adds them again, and a
            ' failure part way through leaves the columns added so far.
            SetHead = SetHead_
            Try
                For i As Integer = 0 To SetHead_.Count - 1 '设置表头
                    MyTable.Columns.Add(SetHead_.Item(i))
                Next
            Catch ex As Exception
            End Try

        End Set
    End Property

    Public Property _TabLi() As ArrayList
        Get
            Return TabLi
        End Get
        Set(ByVal TabLi_ As ArrayList)

            TabLi = TabLi_
            ' Appends one empty list per title without clearing, so lists already present keep
            ' their index.
            For i As Integer = 0 To TabLi_.Count - 1
                Tabs.Add(New List(Of CyvoTo.D_info))
            Next

            DrawTab()
        End Set
    End Property

    Public Property IsVip() As Boolean
        Get
            Return SoftBuy
        End Get
        Set(ByVal Buy As Boolean)
            SoftBuy = Buy
        End Set
    End Property

    Public Property T_Width() As Integer
        Get
            Return TabWidth
        End Get
        Set(ByVal TWidth As Integer)
            TabWidth = TWidth
        End Set
    End Property

    ' 是否显示Tab条
    Public Property _ShowBar() As Boolean
        Get
            Return ShowBar
        End Get
        Set(ByVal Sb As Boolean)
            ShowBar = Sb
            ' When shown, only Top moves back to 32, leaving the bar strip above the grid. When
            ' hidden, the grid takes the whole control apart from a one-pixel edge.
            If ShowBar = True Then
                MyTable.Top = 32
                LinkLabel1.Visible = True
            Else
                MyTable.Top = 0
                MyTable.Left = 0
                MyTable.Width = Me.Width - 1
                MyTable.Height = Me.Height - 1
                LinkLabel1.Visible = False
            End If


        End Set
    End Property

    Private Sub GridView_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With MyTable
            .VirtualMode = True '虚拟模式
            .AllowUserToAddRows = False '不允许修改用户行
            .AllowUserToDeleteRows = False
            .ReadOnly = True
            ' The 32 pixels above the grid are where DrawTab paints the tab bar into the control's
            ' background.
            .Top = 32 '表格离顶部高度
            .Left = 1 '表格离左边宽度
            .Width = Me.Width - 2
            .Height = Me.Height - .Top - 1
            .GridColor = Color.FromArgb(220, 220, 220) '网格颜色
            .BorderStyle = BorderStyle.None '无边框
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            '设置表格自动适应控件大小
        End With

        '双缓存 防止闪烁
        DoubleBufferedDataGridView(MyTable, True)
    End Sub

    'Tab0由外部添加值
    Public Sub AddValue(ByVal d As CyvoTo.D_info)


        Try

            ' Duplicates are judged by Dname against tab 0 only. If no tab lists exist yet,
            ' Item(0) throws, and the catch below drops the entry without a message.
            If Tabs.Item(0).FindIndex(Function(ByVal x As CyvoTo.D_info) x.Dname = d.Dname) >= 0 Then Exit Sub '如果有一样的数据则不添加任何值

            If ShowBar = True Then
                Tabs.Item(0).Add(d)
                ' RowCount is the shown tab's count plus one spare row, which CellValueNeeded
                ' leaves blank. For example, 5 entries give 6 rows.
                MyTable.RowCount = Tabs.Item(NowTabId).Count + 1
            Else
                Tabs.Item(0).Add(d)
                MyTable.RowCount = Tabs.Item(0).Count + 1
            End If


            DrawTab()

        Catch ex As Exception

        End Try
    End Sub

    '由外部编辑值
    Public Sub EditValue(ByVal d As CyvoTo.D_info)
        Try
            ' An entry already in a tab is replaced in place, and leaves a status tab whose text no
            ' longer matches. A missing one is added only to the status tab whose text matches, and
            ' never to tab 0.
            For i As Integer = 0 To Tabs.Count - 1
                ' Every tab is searched, so tab 0 is only ever updated in place and never gains or
                ' loses entries here.
                Dim id As Integer = Tabs.Item(i).FindIndex(Function(ByVal x As CyvoTo.D_info) x.Dname = d.Dname)
                If id >= 0 Then
                    Tabs.Item(i).Item(id) = d '找到了改变值就行
                    If (i = 1 And d.IsReg <> "已被注册") Or (i = 2 And d.IsReg <> "未被注册") Or (i = 3 And d.IsReg <> "获取超时") Then Tabs.Item(i).RemoveAt(id)
                Else
                    Select Case i
                        Case 1
                            If d.IsReg = "已被注册" Then Tabs.Item(1).Add(d)
                        Case 2
                            If d.IsReg = "未被注册" Then Tabs.Item(2).Add(d)
                        Case 3
                            If d.IsReg = "获取超时" Then Tabs.Item(3).Add(d)
                    End Select
                End If
            Next
            DrawTab()
        Catch ex As Exception

        End Try
    End Sub
    '由外部编辑值
    Public Sub EditValueRush(ByVal d As CyvoTo.D_info)
        Try
            For i As Integer = 0 To Tabs.Count - 1
                ' Tabs 1 and 2 test DoStaStr and tab 3 tests IsReg, so one entry can sit in tab 3
                ' and in one of tabs 1 or 2 at once.
                Dim id As Integer = Tabs.Item(i).FindIndex(Function(ByVal x As CyvoTo.D_info) x.Dname = d.Dname)
                If id >= 0 Then
                    Tabs.Item(i).Item(id) = d '找到了改变值就行
                    ' A status tab whose rule the entry no longer meets lets it go.
                    If (i = 1 And d.DoStaStr <> "可以抢注") Or (i = 2 And d.DoStaStr <> "不可抢注") Or (i = 3 And d.IsReg <> "获取超时") Then Tabs.Item(i).RemoveAt(id)
                Else
                    Select Case i
                        Case 1
                            If d.DoStaStr = "可以抢注" Then Tabs.Item(1).Add(d)
                        Case 2
                            If d.DoStaStr = "不可抢注" Then Tabs.Item(2).Add(d)
                        Case 3
                            If d.IsReg = "获取超时" Then Tabs.Item(3).Add(d)
                    End Select
                End If
            Next
            DrawTab()
        Catch ex As Exception

        End Try
    End Sub


    '由外部编辑值
    Public Sub EditValueEmail(ByVal d As CyvoTo.D_info)
        Try
            For i As Integer = 0 To Tabs.Count - 1
                Dim id As Integer = Tabs.Item(i).FindIndex(Function(ByVal x As CyvoTo.D_info) x.Dname = d.Dname)
                ' Unlike EditValue, a match here is only replaced and never removed, so an entry
                ' stays in a tab even after its mail text changes.
                If id >= 0 Then
                    Tabs.Item(i).Item(id) = d '找到了改变值就行
                Else
                    Select Case i
                        Case 1
                            ' Tab 1 takes any mail text containing an @, and tab 2 takes the two
                            ' failure texts. Any other text enters neither tab.
                            If InStr(d.Email, "@") > 0 Then Tabs.Item(1).Add(d)
                        Case 2
                            If d.Email = "无法获取" Or d.Email = "获取超时" Then Tabs.Item(2).Add(d)
                    End Select
                End If
            Next
            DrawTab()
        Catch ex As Exception

        End Try
    End Sub

    '由外部编辑值
    Public Sub EditValuePhone(ByVal d As CyvoTo.D_info)
        Try
            For i As Integer = 0 To Tabs.Count - 1
                Dim id As Integer = Tabs.Item(i).FindIndex(Function(ByVal x As CyvoTo.D_info) x.Dname = d.Dname)
                If id >= 0 Then
                    Tabs.Item(i).Item(id) = d '找到了改变值就行
                Else
                    Select Case i
                        Case 1
                            ' Tab 1 takes phone text exactly 11 characters long, and tab 2 takes
                            ' text containing the given word. Since nothing is removed on a match,
                            ' an entry can end up in both tabs.
                            If Len(d._Phone) = 11 Then Tabs.Item(1).Add(d)
                        Case 2
                            If InStr(d._Phone, "手机") > 0 Then Tabs.Item(2).Add(d)
                    End Select
                End If
            Next
            DrawTab()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ClearData()
        For i As Integer = 0 To Tabs.Count - 1
            ' The lists are emptied but kept, so tab indices stay valid for later AddValue calls.
            ' The bar is not redrawn here, so its labels keep their old counts until the next
            ' DrawTab.
            Tabs.Item(i).Clear()
        Next
        MyTable.RowCount = 0
    End Sub

    Public Shared Sub DoubleBufferedDataGridView(ByVal dgv As DataGridView, ByVal flag As Boolean)
        Dim type As Type = dgv.GetType()
        ' DoubleBuffered is a protected member of Control, so reflection with the NonPublic flag
        ' is the way to switch it on from outside the grid class.
        Dim pi As System.Reflection.PropertyInfo = type.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, flag, Nothing)
    End Sub

    Private Sub dataGridView1_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles MyTable.CellValueNeeded
        Try

            ' The spare last row added to every RowCount has no entry behind it, so it stays
            ' empty.
            If e.RowIndex = MyTable.RowCount - 1 Then Exit Sub


            Dim D_info As CyvoTo.D_info
            D_info = Nothing

            If e.RowIndex = rowInEdit Then
                D_info = infoInEdit
            Else
                ' Row e.RowIndex maps straight onto the list of the shown tab. The number column
                ' below is therefore one-based: row 0 shows 1.
                D_info = Tabs.Item(NowTabId).Item(e.RowIndex)
            End If

            ' The cell is chosen by the column's Name, not its position, so any column order
            ' works. An unknown name, or PropVal, leaves the cell empty.
            Dim columnName As String = MyTable.Columns(e.ColumnIndex).Name

            Select Case columnName
                Case "Id"
                    e.Value = e.RowIndex + 1
                Case "PropVal"
                Case "Pfix"
                    e.Value = D_info.Prefix
                Case "Sfix"
                    e.Value = D_info.Suffix
                Case "DoName"
                    e.Value = D_info.Dname
                Case "WhoSer"
                    e.Value = D_info.WhoisSer
                Case "DoType"
                    e.Value = D_info.Type
                Case "DoLen"
                    e.Value = D_info.length
                Case "RTime"
                    e.Value = D_info.RegTime
                Case "UTime"
                    e.Value = D_info.UpTime
                Case "OTime"
                    e.Value = D_info.OverTime
                Case "DTime"
                    e.Value = D_info.DelTime
                Case "DoisReg"
                    e.Value = D_info.IsReg
                Case "Act"
                    e.Value = D_info.Action
                Case "BdS"
                    e.Value = D_info.BdSl
                Case "BdF"
                    e.Value = D_info.BdFl
                Case "BdP"
                    e.Value = D_info.BdPr
                Case "GgS"
                    e.Value = D_info.GgSl
                Case "GgF"
                    e.Value = D_info.GgFl
                Case "GgP"
                    e.Value = D_info.GgPr
                Case "Bei"
                    e.Value = D_info.Beian
                Case "Sta"
                    e.Value = D_info.Status
                Case "StaStr"
                    e.Value = D_info.DoStaStr
                Case "Mail"
                    e.Value = D_info.Email
                Case "Phone"
                    e.Value = D_info._Phone
                Case "Price"
                    e.Value = D_info._Price
                Case "Val"
                    e.Value = D_info._Val
            End Select

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyTable_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyTable.Paint
        Dim Border_Line As Pen = New Pen(Color.FromArgb(220, 220, 220))
        ' A white line over the grid's left edge and a grey line along its top edge.
        e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 255, 255)), New Point(0, 32), New Point(0, 0))
        e.Graphics.DrawLine(Border_Line, New Point(CType(sender, DataGridView).Width, 0), New Point(0, 0))

    End Sub

    '画Tab标签
    Private Sub DrawTab()
        Try

            Dim drawFont As Font = New Font(Me.Font.FontFamily, Me.Font.Size)
            Dim drawBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim drawFormat As StringFormat = New StringFormat
            drawFormat.LineAlignment = StringAlignment.Center


            Dim OldBg As Image = TabBg
            ' The bitmap matches the control's current size, which is why Resize calls this method
            ' again.
            TabBg = New Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g As Graphics = Graphics.FromImage(TabBg)

            '画内部
            If ShowBar = True Then

                Dim myBrush As SolidBrush = New SolidBrush(Color.FromArgb(130, 193, 255))
                g.FillRectangle(myBrush, New Rectangle(0, 0, Me.Width, 32))

                myBrush.Dispose()
                myBrush = New SolidBrush(Color.FromArgb(255, 255, 255))
                ' The chosen tab is painted white over the blue strip, one pixel in from its slot.
                ' For example, with NowTabId 2 and TabWidth 150, it starts at x 301 and is 149
                ' wide.
                g.FillRectangle(myBrush, New Rectangle(NowTabId * TabWidth + 1, 1, TabWidth - 1, 31))
                myBrush.Dispose()

                '画Text
                For i As Integer = 0 To TabLi.Count - 1
                    ' Text starts 10 pixels into each slot and is centred vertically in the
                    ' 32-pixel strip. Each label reads as the title followed by the tab's entry
                    ' count in brackets.
                    Dim TextRect As Rectangle = New Rectangle(10 + i * TabWidth, 0, TabWidth, 32)
                    g.DrawString(TabLi.Item(i).ToString & "(" & Tabs.Item(i).Count & ")", drawFont, drawBrush, TextRect, drawFormat)
                Next
            End If

            '画边框
            Dim Border_Line As Pen = New Pen(Color.FromArgb(220, 220, 220))
            g.DrawLine(Border_Line, New Point(0, 32), New Point(0, Me.Height)) '画左边一竖线
            g.DrawLine(Border_Line, New Point(Me.Width - 1, 32), New Point(Me.Width - 1, Me.Height))
            g.DrawLine(Border_Line, New Point(0, Me.Height - 1), New Point(Me.Width, Me.Height - 1)) '画底部一横线

            BackgroundImage = TabBg
            ' The bitmap is as large as the control, so tiling shows it once, anchored at the top
            ' left.
            BackgroundImageLayout = ImageLayout.Tile '让背景图像以左上角开始不断铺满整个控件
            ' What this drawing made, and the picture it replaces, are let go.
            g.Dispose() : drawFont.Dispose() : drawBrush.Dispose() : Border_Line.Dispose()
            If OldBg IsNot Nothing Then OldBg.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub GridView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

    End Sub

    Private Sub GridView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Without the bought flag, any click only raises ReturnSoft with False, and the tabs never
        ' change.
        If SoftBuy = False Then
            RaiseEvent ReturnSoft(SoftBuy)
            Exit Sub
        End If

        If ShowBar = True Then
            ' VB's / gives a fractional result and Int rounds it down. With TabWidth 150, a click
            ' at x 320 gives 2.13 and picks tab 2, and a click past the last title is ignored. The
            ' click's height is not checked.
            Dim ClickTabId As Integer = Int(e.X / TabWidth)
            If ClickTabId >= TabLi.Count Then Exit Sub
            NowTabId = ClickTabId
            If NowTabId <> OldTabId Then
                OldTabId = NowTabId
                LinkLabel1.Text = "保存：" & TabLi.Item(NowTabId).ToString

                ' Setting RowCount to 0 first clears every row, so the grid asks again for all
                ' cells of the new list, even when both tabs have the same count.
                MyTable.RowCount = 0
                MyTable.RowCount = Tabs.Item(NowTabId).Count + 1
                DrawTab()
            End If
        Else
            ' With the bar hidden, a click only resizes the grid to tab 0's current count.
            MyTable.RowCount = Tabs.Item(0).Count + 1
        End If
    End Sub

    Private Sub MyTable_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MyTable.CellClick
        If e.RowIndex >= 0 Then
            ' The action is picked from the clicked cell's displayed text. The domain name is read
            ' from the column at index 1, so that column must hold Dname.
            Dim Tmp As String = Convert.ToString(MyTable.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
            Dim Dname As String = Convert.ToString(MyTable.Rows.Item(e.RowIndex).Cells(1).Value)
            Select Case Tmp
                Case "立即注册"
                    Dim DName_Str As String = MyTable.Rows.Item(e.RowIndex).Cells(1).Value.ToString
                    RaiseEvent RegDomian(DName_Str) '将域名传出
                Case "无法注册"
                    MsgBox("当前域名无法注册", MsgBoxStyle.OkCancel, "警告提示")
                Case "添加到抢注列表"
                    Dim rush_Str As String = MyTable.Rows.Item(e.RowIndex).Cells(1).Value.ToString
                    ' The name is written to RushDomainList.csv in the application folder on a
                    ' separate thread, so the grid does not wait for the file.
                    Dim Rush As New CyvoTo.Text(Application.StartupPath & "\RushDomainList.csv", rush_Str)
                    Dim MRush As Threading.Thread = New Threading.Thread(AddressOf Rush.WriteFile)
                    MRush.Start()
                Case "无法抢注"
                    MsgBox("当前域名无法抢注", MsgBoxStyle.OkCancel, "警告提示")
                Case "删除数据"
                    ' The row index is applied to the tab that is shown.
                    Tabs.Item(NowTabId).RemoveAt(e.RowIndex)
                    ' Dropping one row keeps RowCount at the list count plus the spare row. Then
                    ' the same name is taken out of RushDomainList.csv on a worker thread.
                    MyTable.RowCount = MyTable.RowCount - 1
                    Dim UnFollow As New CyvoTo.MyReplace
                    UnFollow._File = Application.StartupPath & "\RushDomainList.csv"
                    UnFollow._ReplaceStr = Dname

                    Dim thdUnFollow As New Threading.Thread(AddressOf UnFollow.ReplaceSave)
                    thdUnFollow.Start()

            End Select

            ' Deselecting and refreshing shows the cell again in its normal colours after the
            ' click.
            MyTable.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Selected = False
            MyTable.Refresh()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The name is the shown tab's title followed by a two-digit year, month, day, 12-hour
        ' hour, minute and second stamp.
        SaveLi(Format(Now(), "yyMMddhhmmss"))
    End Sub

    Public Sub SaveAll(ByVal Tit)
        ' Saves the shown tab under the caller's title. Its result goes to Save_ReAllStr, which
        ' writes the file directly with no dialog.
        Dim Save_List As CyvoTo.MySave = New CyvoTo.MySave(Tit, Tabs.Item(NowTabId))
        AddHandler Save_List.ReSaveStr, AddressOf Save_ReAllStr
        Dim T_Save As Threading.Thread = New Threading.Thread(AddressOf Save_List.SaveList) '开启多线程传入Save_List.SaveList()并调用
        T_Save.Start()
    End Sub

    Private Sub Save_ReAllStr(ByVal t As String, ByVal c As String)
        ' Writing runs on yet another thread, so this handler returns at once to whichever thread
        ' raised it.
        Dim Save_All As CyvoTo.Text = New CyvoTo.Text(t, c)
        Dim tSave As Threading.Thread = New Threading.Thread(AddressOf Save_All.ReCreatFile)
        tSave.Start()
    End Sub


    Private Sub SaveLi(ByVal tit As String)

        ' Saving needs the bought flag, the same as switching tabs does.
        If SoftBuy = False Then
            RaiseEvent ReturnSoft(SoftBuy)
            Exit Sub
        End If
        Try
            Dim TitStr As String = TabLi.Item(NowTabId).ToString

            ' Unlike SaveAll, this path passes TitArr and sends its result to a handler that asks
            ' the user where to save.
            Dim Save_List As CyvoTo.MySave = New CyvoTo.MySave(TitStr & tit, Tabs.Item(NowTabId))
            Save_List._TitArr = TitArr
            AddHandler Save_List.ReSaveStr, AddressOf Save_ReSaveStr
            Dim T_Save As Threading.Thread = New Threading.Thread(AddressOf Save_List.SaveList) '开启多线程传入Save_List.SaveList()并调用
            T_Save.Start()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Save_ReSaveStr(ByVal t As String, ByVal c As String)
        Dim oHandler As sHandler = New sHandler(AddressOf NowSave)
        ' Invoke runs NowSave on the control's own thread and waits for it, because the save
        ' dialog must be shown on that thread.
        Me.Invoke(oHandler, t, c)
    End Sub

    Public Delegate Sub sHandler(ByVal tit As String, ByVal Con As String)

    Private Sub NowSave(ByVal tit As String, ByVal AllStr As String)
        Dim SaveDialog As SaveFileDialog = New SaveFileDialog()
        SaveDialog.InitialDirectory = Application.StartupPath
        SaveDialog.Filter = "csv files (*.csv)|"
        SaveDialog.RestoreDirectory = True
        SaveDialog.Title = tit & " 保存为："
        SaveDialog.DefaultExt = ".csv"
        ' Dots are stripped from the suggested name, so a title such as a.b becomes ab, and the
        ' dialog then adds the .csv extension.
        SaveDialog.FileName = tit.Replace(".", "")

        If SaveDialog.ShowDialog = DialogResult.OK Then
            ' OpenFile opens the file the user picked. The writer and stream are closed here, and
            ' cancelling the dialog writes nothing.
            Dim SaveAs As System.IO.Stream = SaveDialog.OpenFile()
            Dim SaveFile As StreamWriter = New StreamWriter(SaveAs)
            SaveFile.Write(AllStr)
            SaveFile.Close()
            SaveAs.Close()
        End If
    End Sub

    Private Sub GridView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The tab bitmap is sized to the control, so every resize redraws it.
        DrawTab()
    End Sub

    Private Sub MyTable_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles MyTable.CellPainting
        Try
            If e.RowIndex < 0 Then Exit Sub
            ' Reading Value triggers CellValueNeeded for this cell. An empty cell, such as one in
            ' the spare last row, leaves Value as Nothing, and the exception that follows is
            ' caught, so the cell keeps its default style.
            Dim tmp As String = MyTable.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
            ' Only the three clickable action texts turn blue, which marks them as links in the
            ' grid.
            If tmp = "立即注册" OrElse tmp = "添加到抢注列表" OrElse tmp = "删除数据" Then
                e.CellStyle.ForeColor = Color.Blue '设置文字颜色及选中后文字颜色
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
