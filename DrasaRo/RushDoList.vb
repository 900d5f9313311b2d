' Lists domains from RushDomainList.csv in a grid, reading the file on a background thread and
' passing each record to the UI thread. A read starts on form load, on the reload button, after
' the save button writes the text box contents to the CSV, and on the VIP-only import of a chosen
' file. CyvoTo.Text raises ReturnDo for each record ("Add" or "Edit") and MyEvent for status. A
' "RunOver" status makes the grid save all rows back to the CSV.
Imports RenteRix
Public Class RushDoList
    Event ReturnSoft(ByVal b As Boolean)
    Dim FordFn As New CyvoTo.Ford
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    Public Property _IsVip() As Boolean
        Get
            Return IsVip
        End Get
        Set(ByVal value As Boolean)
            IsVip = value
            ' The setter keeps the grid's VIP flag in step with the form's own flag.
            GridView1.IsVip = value
        End Set
    End Property
    Public Property _IsLog() As Boolean
        Get
            Return IsLog
        End Get
        Set(ByVal value As Boolean)
            IsLog = value
        End Set
    End Property
    Private Sub RushDoList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each column's Name is its key in the grid and its HeaderText is the caption shown; the
        ' list order is the column order.
        Dim SetHead As New List(Of System.Windows.Forms.DataGridViewTextBoxColumn)
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                    {.Name = "Id", .HeaderText = "序号"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                  {.Name = "DoName", .HeaderText = "域名列表"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                  {.Name = "RTime", .HeaderText = "注册时间"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                 {.Name = "OTime", .HeaderText = "到期时间"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                {.Name = "Price", .HeaderText = "域名估价"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                {.Name = "Sta", .HeaderText = "域名状态"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                {.Name = "StaStr", .HeaderText = "状态解释"})
        SetHead.Add(New System.Windows.Forms.DataGridViewTextBoxColumn() With
                    {.Name = "Act", .HeaderText = "相关操作"})


        Dim tabli As New ArrayList
        tabli.Add("全部数据")
        GridView1._TabLi = tabli
        GridView1._SetHead = SetHead
        GridView1._ShowBar = False

        ' The grid must have its tabs and columns set before the first rows arrive.
        LoadRushList()

    End Sub

    Private Sub LoadRushList()
        ' The grid is cleared first so that a reload replaces the rows instead of adding them a
        ' second time.
        GridView1.ClearData()
        Dim DomainList As String = Application.StartupPath & "\RushDomainList.csv"
        Dim T As New CyvoTo.Text(DomainList, "")
        AddHandler T.MyEvent, AddressOf GetTxt_MyEvent
        AddHandler T.ReturnDo, AddressOf GetTxt_returnDo
        ' The handlers run on this worker thread, which is why GetTxt_returnDo and GetTxt_MyEvent
        ' go through Me.Invoke before touching the grid.
        Dim ReadThread As New System.Threading.Thread(AddressOf T.GetStrAll)
        ReadThread.Start()
    End Sub
    'Add Edit 双方法
    Private Sub GetTxt_returnDo(ByVal Action As String, ByVal D As CyvoTo.D_info)
        Try
            ' Any other action string is ignored. Exceptions from the invoked methods are
            ' swallowed here.
            Select Case Action
                Case "Add"
                    Dim _Add As New DelegateHandler(AddressOf AddList)
                    Me.Invoke(_Add, D)
                Case "Edit"
                    Dim _Fill As New DelegateHandler(AddressOf FillList)
                    Me.Invoke(_Fill, D)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private Sub AddList(ByVal D As CyvoTo.D_info)
        Try
            ' The Act column shows this delete label for every row, whether it is added or edited.
            D.Action = "删除数据"
            GridView1.AddValue(D)
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    Private Sub FillList(ByVal D As CyvoTo.D_info)
        Try
            D.Action = "删除数据"
            GridView1.EditValueRush(D)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub MyButton3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton3.Load

    End Sub
    Public Delegate Sub DelegateHandler(ByVal DoName As CyvoTo.D_info)

    Private Sub MyButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton2.Click
        ' Writes the text box contents as the CSV file, then reloads so the grid shows what was
        ' just written.
        Call New CyvoTo.Text(Application.StartupPath & "\RushDomainList.csv", TextBox1._Text).WriteFile()
        LoadRushList()
    End Sub

    Private Sub MyButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton3.Click
        LoadRushList()
    End Sub

    Private Sub MyButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Click
        Try
            ' Non-VIP users get a message, and the method returns before any file is chosen.
            If Not IsVip Then
                MsgBox("请支持超级站，请尊重开发者的劳动成果，非VIP用户无法导入域名列表")
                Exit Sub
            End If
            Dim Str As String = FordFn.GetAs
            ' An empty path skips the read.
            If Str <> "" Then
                ' The grid is not cleared here, so imported rows join the current ones. The
                ' RunOver save then writes them into RushDomainList.csv.
                Dim T As New CyvoTo.Text(Str, "")
                AddHandler T.MyEvent, AddressOf GetTxt_MyEvent
                AddHandler T.ReturnDo, AddressOf GetTxt_returnDo
                Dim ReadThread As New System.Threading.Thread(AddressOf T.GetStrAll)
                ReadThread.Start()
            End If
        Catch ex As Exception
        End Try

    End Sub
    Delegate Sub LoadHandler(ByVal str As String)
    Private Sub GetTxt_MyEvent(ByVal typ As String, ByVal re As String)
        If typ = "RunOver" Then
            ' The save runs on the reader's thread, before the call is passed to the UI thread.
            GridView1.SaveAll("RushDomainList.csv")
        End If
        Dim _Load As New LoadHandler(AddressOf LoadFile)
        ' Invoke blocks the reader until LoadFile returns on the UI thread.
        Me.Invoke(_Load, New Object() {re})
    End Sub
    Private Sub LoadFile(ByVal re As String)
    End Sub
End Class
