' A user control that builds a domain-name pattern from bracketed tags, runs a RuleDoth generator
' on a background thread, and shows its results in GridView1. Load fills the suffix list from
' WhoisTable and sets up the grid's columns and tabs. The start button joins the pattern and
' chosen suffix, attaches handlers, then starts the thread; results come back through ReturnDo and
' are passed to the UI thread. RegDomian and ReturnSoft from the grid are passed on to the host.
Imports CyvoTo
Imports RenteRix
Public Class RuleDo
    Dim MyRule As RuleDoth
    Public Event ReturnSoft(b As Boolean)
    Public Event RegDomian(d As String)

    Dim MyDelegate As System.Threading.ThreadStart
    Dim MyThread As System.Threading.Thread
    Dim Ftype As String = "快捷标签: [全部] [数字] [字母] [声母] [韵母] [奇数] [偶数] [吉数] [区号] [两位单拼] [三位单拼] [四位单拼] [五位单拼] [两位单词] [三位单词] [四位单词] [五位单词] [六位单词] [七位单词] [八位单词] [九位单词] [十位单词] [常用英语名词] [常用英语动词] [常用英语形容词] [常用汉语名词] [常用汉语动词] [常用汉语形容词] [清除] "
    ''' <summary>
    ''' Splitting on single spaces leaves an empty final element because Ftype ends with a space.
    ''' </summary>
    Dim fArr As Array = Split(Ftype, " ")
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    Public Delegate Sub DelegateHandler(ByVal str As D_info)
    ''' <summary>
    ''' The setter also pushes the value into GridView1, so the grid's VIP state always matches this
    ''' control's.
    ''' </summary>
    Public Property _IsVip As Boolean
        Get
            Return IsVip
        End Get
        Set(ByVal value As Boolean)
            IsVip = value
            GridView1.IsVip = value
        End Set
    End Property

    Public Property _IsLog As Boolean
        Get
            Return IsLog
        End Get
        Set(ByVal value As Boolean)
            IsLog = value
        End Set
    End Property
    Private Sub SingelDomain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim SW As New WhoisTable

        For i = 0 To SW._WhoisList.Count - 1
            ' Each whois entry's _domain gets a leading dot, so an entry X is offered as ".X".
            ComboBox1._AllData.Add("." & SW._WhoisList(i)._domain)
        Next
        ComboBox1._MaxHeight = 525
        ' Default pattern shown in the text box until the user edits it or adds tags.
        TextBox1._Text = "[4][1,2][1,2][1,4]"
        Dim list As New List(Of DataGridViewTextBoxColumn)
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "Id", .HeaderText = "序号"})
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "DoName", .HeaderText = "域名列表"})
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "DoisReg", .HeaderText = "是否注册"})
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "RTime", .HeaderText = "注册时间"})
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "UTime", .HeaderText = "续费时间"})
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "OTime", .HeaderText = "到期时间"})
        list.Add(New DataGridViewTextBoxColumn() With {.Name = "Act", .HeaderText = "相关操作"})
        GridView1._SetHead = list

        Dim a As New ArrayList
        a.Add("全部数据列表")
        a.Add("已注册列表")
        a.Add("未注册列表")
        a.Add("错误数据列表")
        GridView1._TabLi = a
    End Sub

    Private Sub GridView1_RegDomian(ByVal d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub

    Private Sub newLab_Click(sender As Object, e As EventArgs)
        Dim a = DirectCast(sender, Label).Text

        ' The 清除 tag empties the pattern. Any other label text is appended only if it contains
        ' "[".
        If InStr(a, "清除") <> 0 Then
            TextBox1._Text = ""
        Else
            Dim TS As String = (TextBox1._Text)
            If InStr(a, "[") <> 0 Then
                TextBox1._Text = TS + a
            End If
        End If
    End Sub

    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        If MyButton1.TextStr = "开始" Then
            ' The combo still shows its placeholder text, meaning no suffix has been chosen.
            If Trim(ComboBox1._SelectStr) = "选择域名后缀" Then
                MsgBox("选择域名后缀")
                Exit Sub
            End If
            ' When not logged in, the host is told through ReturnSoft(False) and no run starts.
            If IsLog = False Then
                RaiseEvent ReturnSoft(IsLog)
            Else
                GridView1.ClearData()
                ' The suffix becomes the last bracket. For example, "[4][1,2][1,2][1,4]" with
                ' ".com" gives "[4][1,2][1,2][1,4][.com]".
                Dim TS As String = TextBox1._Text & "[" & ComboBox1._SelectStr & "]"
                MyRule = New RuleDoth(TS)
                ' Set before the thread starts. The stop branch sets it back to False.
                MyRule._AppIsRun = True
                MyDelegate = New System.Threading.ThreadStart(AddressOf MyRule.NewRun)
                ' A background thread does not keep the process alive once the window closes.
                MyThread = New System.Threading.Thread(MyDelegate) With {.IsBackground = True} '随窗口结束
                ' Handlers are attached before Start, so no event raised early in the run is lost.
                AddHandler MyRule.MyEvent, AddressOf MyRule_MyEvent
                AddHandler MyRule.ReturnDo, AddressOf MyRule_ReturnDo
                MyThread.Start()
                MyButton1.TextStr = "结束"
            End If
        Else
            ' This only clears the flag. The thread is not joined, and the button returns to 开始 at
            ' once.
            MyRule._AppIsRun = False
            MyButton1.TextStr = "开始"
        End If
    End Sub

    Private Sub MyRule_MyEvent(act As String, re As String)
    End Sub
    '------返回重复的列表------
    Private Sub MyRule_ReturnDo(act As String, re As D_info)
        ' This runs on the worker thread. Invoke moves each grid update to the UI thread and
        ' blocks the worker until it finishes. Act values other than Add and Edit are ignored.
        Select Case act
            Case "Add"
                Dim d As New DelegateHandler(AddressOf FillList)
                Me.Invoke(d, New Object() {re})
            Case "Edit"
                Dim d As New DelegateHandler(AddressOf EditList)
                Me.Invoke(d, New Object() {re})
        End Select
    End Sub

    '------刷新控件数据------
    Private Sub FillList(ByVal d As D_info)
        GridView1.AddValue(d)
    End Sub

    Private Sub EditList(ByVal d As D_info)
        GridView1.EditValue(d)
    End Sub

    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub

    Private Sub GridView1_Load(sender As Object, e As EventArgs) Handles GridView1.Load

    End Sub

    Private Sub GridView1_ReturnSoft(ByVal b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub

    Private Sub LabBox_Paint(sender As Object, e As PaintEventArgs)
    End Sub

    Private Sub TextBox1_Load(sender As Object, e As EventArgs) Handles TextBox1.Load

    End Sub

    Private Sub LabBox_Paint_1(sender As Object, e As PaintEventArgs)
    End Sub

    Private Sub TextBtn1_Load(sender As Object, e As EventArgs) Handles TextBtn1.Load

    End Sub

    Private Sub TextBtn1_ReturnStr(ByVal s As String) Handles TextBtn1.ReturnStr
        Dim Mystr = s
        ' Works like newLab_Click, except that tag text without "[" gets a message box instead of
        ' being ignored.
        If InStr(Mystr, "清除") <> 0 Then
            TextBox1._Text = ""
        Else
            Dim TS As String = (TextBox1._Text)
            If InStr(Mystr, "[") <> 0 Then
                TextBox1._Text = TS + Mystr
            Else
                MsgBox(Mystr + "等功能，因时间关系，等下次升级完善")
            End If
        End If
    End Sub
End Class
