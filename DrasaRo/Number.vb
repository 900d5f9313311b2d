' Builds domain-name search patterns from a typed prefix and suffix, clicked digit exclusions, a
' length, a digit order and an extension, then passes the pattern to a CyvoTo.RuleDoth run on a
' background thread. Typing in the two text boxes and clicking the tag labels update rLeft, rRight
' and rMid, which Label1 shows together as a preview. The start button turns those fields into a
' bracketed rule string. Results come back through the ReturnDo event and are handed to the UI
' thread, which adds or edits rows in GridView1. If IsVip is false, ReturnSoft is raised instead
' of starting a run.
Imports System.Threading
Imports CyvoTo

Public Class Number
    Private MyRule As CyvoTo.RuleDoth
    Private MyDelegate As ThreadStart
    Private MyThread As Thread

    Public Event ReturnSoft(ByVal b As Boolean)
    Public Event RegDomian(ByVal d As String)

    Private IsVip As Boolean = False
    Private IsLog As Boolean = False
    ''' <summary>
    ''' Setting this also pushes the value into GridView1, so the grid and MyButton1_Click work from
    ''' the same login state.
    ''' </summary>
    Public Property _IsVip() As Boolean
        Get
            Return IsVip
        End Get
        Set(ByVal b As Boolean)
            IsVip = b
            GridView1.IsVip = b
        End Set
    End Property
    Public Property _IsLog() As Boolean
        Get
            Return IsLog
        End Get
        Set(ByVal b As Boolean)
            IsLog = b
        End Set
    End Property

    ''' <summary>
    ''' fArr gets one item per space-separated word, and each item becomes a clickable label. The
    ''' first item is only a heading, and the trailing space gives a final empty item.
    ''' </summary>
    Private Ftype As String = "快捷标签: (非0) (非1) (非2) (非3) (非4) (非5) (非6) (非7) (非8) (非9) 清除 "
    Private fArr As Array = Split(Ftype, " ")

    Private rLeft As String = "" '添加域名前缀
    Private rMid As String = "" '添加域名中间
    Private rRight As Object = "" '添加后缀

    Private Slen As Integer = 3 '自动获取长度
    Private numArr As String
    Private Order As Integer = 0

#Region "底层加载"


    Private Sub LabBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LabBox.Paint

    End Sub

    Private Sub Number_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyWhois As New CyvoTo.WhoisTable
        ' Each extension in the whois table is offered with a leading dot, and the chosen one
        ' later forms the last bracket group of the rule.
        For i As Integer = 0 To MyWhois._WhoisList.Count - 1
            ComboBar1._AllData.Add("." + MyWhois._WhoisList(i)._domain)
        Next

        ' Offers lengths 3 through 20, since i runs from 0 to 17 and 3 is added.
        For i As Integer = 0 To 17
            ComboBox1._AllData.Add(i + 3)
        Next

        ComboBox3._AllData.Add("随机")
        ComboBox3._AllData.Add("正续")
        ComboBox3._AllData.Add("倒序")

        ' Each drop-down is tall enough for all its items plus one extra row, so the 18 lengths
        ' get 19 row heights.
        ComboBox1._MaxHeight = ComboBox1._LiHeight * (ComboBox1._AllData.Count + 1)
        ComboBox3._MaxHeight = ComboBox3._LiHeight * (ComboBox3._AllData.Count + 1)

        Dim SetHead As New List(Of DataGridViewTextBoxColumn) '设置表格头
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "Id", .HeaderText = "序号"})
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "DoName", .HeaderText = "域名列表"})
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "DoisReg", .HeaderText = "是否注册"})
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "RTime", .HeaderText = "注册时间"})
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "UTime", .HeaderText = "续费时间"})
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "OTime", .HeaderText = "到期时间"})
        SetHead.Add(New DataGridViewTextBoxColumn With {.Name = "Act", .HeaderText = "相关操作"})
        GridView1._SetHead = SetHead

        Dim Listab As New ArrayList '设置导航菜单
        Listab.Add("全部数据列表")
        Listab.Add("已注册列表")
        Listab.Add("未注册列表")
        Listab.Add("错误数据列表")
        GridView1._TabLi = Listab


        ' All labels share newLab_Click, which picks its action only from the label text.
        For i As Integer = 0 To UBound(fArr)
            Dim newlab As New Label
            AddHandler newlab.Click, AddressOf newLab_Click
            With newlab
                .ForeColor = Color.Blue
                .Text = fArr(i)
                .AutoSize = True
                .Font = New Font(Font.Style, 9)
                .Margin = New Padding(3)
                .Tag = .Name + .Text
                .Visible = True
            End With
            LabBox.Controls.Add(newlab)
        Next

    End Sub

#End Region


#Region "匹配规则"
    Private Sub GridView1_RegDomian(d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub
    Private Sub newLab_Click(sender As Object, e As EventArgs)
        Dim GetV As String = CType(sender, Label).Text
        ' Clearing resets all three parts, so the preview becomes empty.
        If InStr(GetV, "清除") <> 0 Then
            rRight = ""
            rLeft = ""
            rMid = ""
            Label1.Text = rLeft + rMid & rRight
        Else
            Dim OldV As String = Label1.Text
            ' Only labels containing a parenthesis add a tag, so the heading label does nothing.
            ' Removing any earlier copy before appending keeps each tag once and moves it to the
            ' end: with rMid "(非3)(非5)", clicking "(非3)" gives "(非5)(非3)".
            If InStr(GetV, "(") <> 0 Then
                rMid = rMid.Replace(GetV, "") + GetV
                Label1.Text = rLeft + rMid & rRight
            End If
        End If
    End Sub

    Private Sub Label1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Label1.Paint
        e.Graphics.DrawRectangle(New Pen(Color.FromArgb(221, 221, 221)), e.ClipRectangle.X, e.ClipRectangle.Y, e.ClipRectangle.Width - 1, e.ClipRectangle.Height - 1)
    End Sub

    Private Sub TextBox1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Load

    End Sub

    Private Sub MyButton1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyButton1.Load

    End Sub

    Private Sub TextBox1_Change(re As String) Handles TextBox1.Change
        Try
            rLeft = re
            Label1.Text = rLeft + rMid & rRight
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TextBox2_Change(re As String) Handles TextBox2.Change
        Try
            rRight = re
            Label1.Text = rLeft + rMid & rRight
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MyButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyButton1.Click
        Try
            If Trim(ComboBox1._NullStr) = Trim(ComboBox1._SelectStr) Then
                MsgBox(ComboBox1._NullStr)
            ElseIf Trim(ComboBox3._NullStr) = Trim(ComboBox3._SelectStr) Then
                MsgBox(ComboBox3._NullStr)
            ElseIf Trim(ComboBar1._NullStr) = Trim(ComboBar1._SelectStr) Then
                MsgBox(ComboBar1._NullStr)
            Else
                Slen = CInt(ComboBox1._SelectStr)  '获取长度
                ' Counts the digit positions left to generate: the chosen length minus the prefix
                ' and suffix lengths, ignoring angle brackets. Length 6 with prefix "a<b>" and an
                ' empty suffix gives 6 - 2 = 4.
                Dim MyLen As Integer = Slen - Len(rLeft.Replace("<", "").Replace(">", "")) - Len(rRight.Replace("<", "").Replace(">", ""))
                If MyLen <= 0 Then
                    MsgBox("长度错误，请重新选择长度")
                Else
                    ' Turns the tag list into a comma list of excluded digits: "(非3)(非7)" becomes
                    ' "3,7,". The trailing empty entry is skipped by the check below.
                    Dim ExcludeStr As String = rMid.Replace("(", "").Replace("非", "").Replace(")", ",") '非
                    Dim RuleStr As String = ""
                    Dim numArr As Array
                    ' Adds one bracketed digit group per remaining position, each in the order
                    ' chosen in ComboBox3.
                    For i As Integer = 1 To MyLen
                        RuleStr = RuleStr + Narr() '排序
                    Next
                    numArr = Split(ExcludeStr, ",") '非
                    ' Removing an excluded digit leaves doubled commas, as in
                    ' "[0,1,2,,4,5,6,,8,9]". The prefix and suffix are joined only after this
                    ' step, so their own digits are not stripped.
                    For j As Integer = 0 To UBound(numArr)
                        If numArr(j) <> "" Then
                            RuleStr = RuleStr.Replace(numArr(j), "")
                        End If
                    Next
                    RuleStr = rLeft.Replace("<", "[").Replace(">", "]") + RuleStr & rRight.Replace("<", "[").Replace(">", "]") '合成域名
                    ' Needs a loop because one Replace pass turns ",,," into ",,", which happens
                    ' when adjacent digits are both excluded.
                    Do While InStr(RuleStr, ",,") <> 0
                        RuleStr = RuleStr.Replace(",,", ",")
                    Loop
                    ' The same button toggles: its caption decides whether to start a run or stop
                    ' the current one.
                    If MyButton1.TextStr = "开始" Then '开始
                        If IsVip = False Then '未登录
                            RaiseEvent ReturnSoft(IsVip)
                        Else '已登录
                            GridView1.ClearData() '清除数据
                            Dim RegStr As String = RuleStr + "[" + ComboBar1._SelectStr + "]"
                            MyRule = New CyvoTo.RuleDoth(RegStr)
                            ' The flag is set before the thread starts, and the stop branch clears
                            ' it; clearing it is the only stop signal this form sends to the run.
                            MyRule._AppIsRun = True
                            MyDelegate = New ThreadStart(AddressOf MyRule.AllRun)
                            ' A background thread does not keep the process alive once the window
                            ' closes.
                            MyThread = New Thread(MyDelegate) With {.IsBackground = True} '随窗口结束
                            ' The handler is attached before Start, so results raised as soon as
                            ' the run begins still reach the grid.
                            AddHandler MyRule.ReturnDo, AddressOf MyRule_ReturnDo '添加监听事件
                            MyThread.Start()
                            MyButton1.TextStr = "结束"
                        End If
                    Else
                        MyRule._AppIsRun = False '停止运行
                        MyButton1.TextStr = "开始" '设置按钮
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox("请核实你的输入:" + ex.ToString)
        End Try
    End Sub

    Private Sub GridView1_ReturnSoft(b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub
    Delegate Sub DelegateHandler(ByVal str As D_info)

    ''' <summary>
    ''' Invoke runs FillList or EditList on the thread that owns the form and waits for it to
    ''' finish, because grid rows must be changed on that thread. Any act other than Add or Edit is
    ''' ignored.
    ''' </summary>
    Private Sub MyRule_ReturnDo(ByVal act As String, ByVal re As D_info)
        Select Case act
            Case "Add"
                Dim MySub As New DelegateHandler(AddressOf FillList)
                Me.Invoke(MySub, re)
            Case "Edit"
                Dim MySub As New DelegateHandler(AddressOf EditList)
                Me.Invoke(MySub, re)
            Case Else

        End Select
    End Sub

#End Region

#Region "排列"
    Private Sub FillList(ByVal d As D_info)
        GridView1.AddValue(d)
    End Sub

    Private Sub EditList(ByVal d As D_info)
        GridView1.EditValue(d)
    End Sub

    ''' <summary>
    ''' Any selection other than the two fixed orders, including random, gets a fresh permutation
    ''' from RArr on each call, so different positions can have different orders.
    ''' </summary>
    Private Function Narr() As String
        Select Case ComboBox3._SelectStr
            Case "正续"
                Return "[0,1,2,3,4,5,6,7,8,9]"
            Case "倒序"
                Return "[9,8,7,6,5,4,3,2,1,0]"
            Case Else '随机
                Return RArr()
        End Select
    End Function

    ''' <summary>
    ''' Orders the digits 0 to 9 at random by drawing a random key for each index and sorting a copy
    ''' of the keys. It then lists each key's original index in sorted order, so if n1(4) holds the
    ''' smallest key, 4 comes first.
    ''' </summary>
    Private Function RArr() As String
        Dim n1(9) As Integer '随机数字
        Dim n2(9) As Integer '排序
        Dim n3 As String = ""
        Dim i As Integer = 0
        Do While i <= 9 '获取随机数
            Randomize()
            ' Keys range from 1 to 100000000.
            n1(i) = Int(Rnd() * 100000000 + 1)
            n2(i) = n1(i) '指定
            i = i + 1
        Loop
        Array.Sort(n2) '排序
        For i1 As Integer = 0 To 9  '组合顺序
            For j1 As Integer = 0 To 9
                If n2(i1) = n1(j1) Then
                    If n3 = "" Then '组合
                        n3 = j1
                    Else
                        n3 = n3 & "," & j1
                    End If
                End If
            Next
        Next
        Return "[" + n3 + "]"
    End Function

#End Region

End Class
