' Builds lists from a pattern: the user types text with up to five "*" marks, and one LoadTxt
' input row is kept per mark, stacked above GridView1. Clicking the button joins the literal
' pieces, each row's values and the suffix chosen in ComboBar1 into one bracketed rule string,
' then runs RuleDoth.AllRun on a background thread. Results come back through the ReturnDo event
' and are marshalled onto the UI thread to add or edit grid rows. RegDomian and ReturnSoft pass
' grid requests and the non-VIP case up to the host.
Imports CyvoTo
Imports RenteRix
Imports System.Threading

Public Class ReplaceDo


#Region "Varible"
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    ''' <summary>
    ''' Input rows in mark order: Lt(i) supplies the values for the (i+1)th "*", and both
    ''' TextBox1_Change and MyButton1_Click rely on that indexing.
    ''' </summary>
    Dim Lt As List(Of LoadTxt) = New List(Of LoadTxt)
#End Region


#Region "Event"
    Public Event RegDomian(ByVal d As String)
    Public Event ReturnSoft(ByVal b As Boolean)
#End Region


#Region "Property"
    Public Property _IsVip() As Boolean
        Get
            Return IsVip
        End Get
        Set(value As Boolean)
            IsVip = value
            ' Forwarded to the grid so both read the same VIP flag.
            GridView1.IsVip = value
        End Set
    End Property

    Public Property _IsLog() As Boolean
        Get
            Return IsLog
        End Get
        Set(value As Boolean)
            IsLog = value
        End Set
    End Property
#End Region


#Region "Widget"
    Private Sub TextBox1_Change(ByVal re As String) Handles TextBox1.Change
        Try
            ' Angle brackets are dropped before counting, and the UBound of the split is the
            ' number of "*" marks; for example, "wo*ni*" gives three pieces and Id 2.
            Dim reArr() As String = Split(re.Replace("<", "").Replace(">", ""), "*")
            Dim Id As Integer = UBound(reArr)

            If Id > 5 Then
                MsgBox("最多不得超过五个*，请检查你的输入")
            Else
                If Lt.Count > Id And Lt.Count >= 1 And Id >= 0 Then
                    ' Surplus rows are removed from the end, so the rows that remain keep their
                    ' typed values.
                    For i As Integer = Lt.Count To Id + 1 Step -1
                        Me.Controls.Remove(Lt(i - 1))
                        Lt.RemoveAt(i - 1)
                    Next
                End If

                ' Only the missing rows are created; with Id 2 and no rows yet, rows 0 and 1 land
                ' at y 35 and 67.
                For i As Integer = Lt.Count To Id - 1
                    Dim ls As LoadTxt = New LoadTxt()
                    ls.Location = New Size(0, 35 + i * 32)
                    ls.Size = New Size(Width, 28)
                    ls.Anchor = AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Left
                    ls._DefText = "请在此输入第" & i + 1 & "个 * 所需替换的内容，多个内容以逗号分隔，或者从右侧导入"
                    Lt.Add(ls)
                    Me.Controls.Add(ls)
                Next

                If Lt.Count > 0 Then
                    ' The grid starts 32 below the last row (99 in the two-row example) and fills
                    ' the remaining height.
                    GridView1.Top = Lt(Lt.Count - 1).Top + 32
                Else
                    GridView1.Top = 38
                End If
                GridView1.Height = Height - GridView1.Top

                ' Keeps the suffix picker drawn above any rows that overlap it.
                ComboBar1.BringToFront()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox1_Load(sender As Object, e As EventArgs) Handles TextBox1.Load


    End Sub

    Private Sub ReplaceDo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Wt As WhoisTable = New WhoisTable()
        For i As Integer = 0 To Wt._WhoisList.Count - 1
            ' Each suffix entry is offered with a leading dot.
            ComboBar1._AllData.Add("." & Wt._WhoisList(i)._domain)
        Next


        Dim T_head As List(Of DataGridViewTextBoxColumn) = New List(Of DataGridViewTextBoxColumn)
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "Id", .HeaderText = "序号"})
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "DoName", .HeaderText = "域名列表"})
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "DoisReg", .HeaderText = "是否注册"})
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "RTime", .HeaderText = "注册时间"})
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "UTime", .HeaderText = "续费时间"})
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "OTime", .HeaderText = "到期时间"})
        T_head.Add(New DataGridViewTextBoxColumn() With {.Name = "Act", .HeaderText = "相关操作"})
        GridView1._SetHead = T_head


        Dim T_tab As ArrayList = New ArrayList()
        T_tab.Add("全部数据")
        T_tab.Add("已注域名")
        T_tab.Add("未注域名")
        T_tab.Add("错误数据")
        GridView1._TabLi = T_tab
        GridView1.T_Width = 120


        TextBox1._Text = "wo*ni*"

    End Sub
#End Region


#Region "Action"
    Private Sub GridView1_RegDomian(d As String) Handles GridView1.RegDomian
        ' Grid requests are passed on unchanged to whatever hosts this control.
        RaiseEvent RegDomian(d)
    End Sub


    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub


    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        Dim tupArr As Array = Split(TextBox1._Text, "*")
        ' Input that TextBox1_Change refused has no row for each "*" and is refused again.
        If UBound(tupArr) > Lt.Count Then MsgBox("最多不得超过五个*，请检查你的输入") : Exit Sub
        Dim re As String = ""
        Dim rs As String = ""

        ' Each piece before a mark adds "[piece]" and then "[row text]"; empty pieces and rows
        ' still showing their default text add nothing. With rows "a,b" and "c", "wo*ni*" becomes
        ' "[wo][a,b][ni][c]".
        For i As Integer = 0 To UBound(tupArr) - 1
            Dim rArr As String = ""

            If Not Lt(i)._text = Lt(i)._DefText Then
                rArr = "[" & Lt(i)._text & "]"
            End If

            If Not tupArr(i) = "" Then
                rs = "[" + tupArr(i) + "]"
            Else
                rs = ""
            End If

            re += rs + rArr
        Next

        ' The piece after the last mark has no row of its own; in the example it is empty, so
        ' nothing is added.
        If Not tupArr(UBound(tupArr)) = "" Then
            rs = "[" + tupArr(UBound(tupArr)) + "]"
        Else
            rs = ""
        End If
        re += rs

        ' The button caption doubles as the run state: "开始" starts a run, and any other caption
        ' stops it.
        If MyButton1.TextStr = "开始" Then
            Dim stx As String = Trim(ComboBar1._SelectStr)
            If stx = "请选择域名后缀" Then
                MsgBox("选择域名后缀")
            Else
                If Not IsVip Then
                    ' Without VIP no run starts, and the host is told through ReturnSoft.
                    RaiseEvent ReturnSoft(IsVip)
                Else
                    GridView1.ClearData()

                    ' The chosen suffix becomes the final bracket, e.g. "[wo][a,b][ni][c][.com]".
                    Dim rule As String = re + "[" + stx + "]"

                    MyRule = New RuleDoth(rule)
                    MyRule._AppIsRun = True
                    FordFn._AppIsRun = True
                    MyDelegate = AddressOf MyRule.AllRun
                    MyThread = New Thread(MyDelegate) With {.IsBackground = True} '随窗口结束
                    ' Handlers are attached to the new RuleDoth before Start, so events raised
                    ' once the thread runs are received.
                    AddHandler MyRule.MyEvent, AddressOf MyRule_MyEvent
                    AddHandler MyRule.ReturnDo, AddressOf MyRule_ReturnDo
                    MyThread.Start()

                    MyButton1.TextStr = "结束"
                End If
            End If
        Else
            ' Stopping clears MyRule's run flag and resets the caption; the thread is not joined
            ' here.
            MyRule._AppIsRun = False
            MyButton1.TextStr = "开始"
        End If

    End Sub

    Delegate Sub LoadHandler(ByVal str As String)
    Private Sub MyRule_MyEvent(ByVal act As String, ByVal re As String)

    End Sub

    Dim MyRule As RuleDoth
    Dim MyDelegate As ThreadStart
    Dim FordFn As Ford = New Ford()
    Dim MyThread As Thread
    Delegate Sub DelegateHandler(ByVal str As D_info)
    Private Sub MyRule_ReturnDo(ByVal act As String, ByVal re As D_info)
        ' Invoke runs the handler on the thread that owns this control and waits for it, so grid
        ' rows are added and edited on the UI thread. Acts other than Add and Edit are ignored.
        Select Case act
            Case "Add"
                Dim MyHandler As DelegateHandler
                MyHandler = New DelegateHandler(AddressOf FillList)
                Me.Invoke(MyHandler, re)
            Case "Edit"
                Dim MyHandler As DelegateHandler
                MyHandler = New DelegateHandler(AddressOf EditList)
                Me.Invoke(MyHandler, re)
        End Select
    End Sub

    Private Sub FillList(d As D_info)
        GridView1.AddValue(d)
    End Sub

    Private Sub EditList(d As D_info)
        GridView1.EditValue(d)
    End Sub
#End Region

End Class
