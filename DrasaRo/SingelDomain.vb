' Checks a typed name against a chosen domain suffix and lists each result in GridView1. Load
' fills ComboBar1 with suffixes from WhoisTable and gives the grid its seven columns and four
' tabs. The start button builds a rule string, runs a new RuleDoth's AllRun on a background
' thread, and turns into a stop button that clears _AppIsRun on that rule. Results come back
' through ReturnDo on the worker thread and are marshalled to the UI thread before they touch the
' grid. RegDomian and ReturnSoft from the grid are re-raised unchanged.
Imports RenteRix
Imports CyvoTo
Imports System.Threading
Public Class SingelDomain
    Private MyRule As RuleDoth

    Private MyDelegate As ThreadStart

    Private MyThread As Thread
    Public Delegate Sub DelegateHandler(ByVal str As D_info)
    Public Delegate Sub ReturnSoftEventHandler(ByVal b As Boolean)
    Public Event ReturnSoft As ReturnSoftEventHandler
    Public Delegate Sub RegDomianEventHandler(ByVal d As String)
    Public Event RegDomian As RegDomianEventHandler
    Private IsVip As Boolean = False
    Private IsLog As Boolean = False
    Public Property _IsVip() As Boolean
        Set(ByVal value As Boolean)
            ' Only this setter keeps the grid's IsVip in step; assigning the field directly would
            ' leave GridView1 with the old value.
            Me.IsVip = value
            Me.GridView1.IsVip = value
        End Set
        Get
            Return Me.IsVip
        End Get
    End Property

    Public Property _IsLog() As Boolean
        Set(ByVal value As Boolean)
            Me.IsLog = value

        End Set
        Get
            Return Me.IsLog
        End Get
    End Property

    Private Sub SingelDomain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim whois As New WhoisTable
        ' Each entry is the WhoisTable domain with a dot in front, so "com" is listed as ".com".
        For i = 0 To whois._WhoisList.Count - 1
            Me.ComboBar1._AllData.Add("." + whois._WhoisList(i)._domain)
        Next
        Me.ComboBar1._MaxHeight = 525
        Me.TextBox1._Text = "baidu"

        Dim LiComHead As New List(Of DataGridViewTextBoxColumn)
        Dim Head1 As New DataGridViewTextBoxColumn
        Head1.Name = "Id"
        Head1.HeaderText = "序号"
        LiComHead.Add(Head1)
        Dim Head2 As New DataGridViewTextBoxColumn
        Head2.Name = "DoName"
        Head2.HeaderText = "域名列表"
        LiComHead.Add(Head2)
        Dim Head3 As New DataGridViewTextBoxColumn
        Head3.Name = "DoisReg"
        Head3.HeaderText = "是否注册"
        LiComHead.Add(Head3)
        Dim Head4 As New DataGridViewTextBoxColumn
        Head4.Name = "RTime"
        Head4.HeaderText = "注册时间"
        LiComHead.Add(Head4)
        Dim Head5 As New DataGridViewTextBoxColumn
        Head5.Name = "UTime"
        Head5.HeaderText = "续费时间"
        LiComHead.Add(Head5)
        Dim Head6 As New DataGridViewTextBoxColumn
        Head6.Name = "OTime"
        Head6.HeaderText = "到期时间"
        LiComHead.Add(Head6)
        Dim Head7 As New DataGridViewTextBoxColumn
        Head7.Name = "Act"
        Head7.HeaderText = "相关操作"
        LiComHead.Add(Head7)
        ' Column order here is the order GridView1 receives; the names Id through Act identify the
        ' cells.
        Me.GridView1._SetHead = LiComHead
        Dim tablist As New ArrayList()
        tablist.Add("全部数据列表")
        tablist.Add("已注册列表")
        tablist.Add("未注册列表")
        tablist.Add("错误数据列表")
        Me.GridView1._TabLi = tablist

    End Sub

    Private Sub MyButton1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Load

    End Sub

    Private Sub GridView1_RegDomian(ByVal d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub

    Private Sub MyButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Click
        Try
            ' The button's caption doubles as the run state: "开始" means idle, anything else means
            ' a run is active.
            If Me.MyButton1.TextStr = "开始" Then
                ' The placeholder text is the unselected state; Trim lets padded placeholder text
                ' still match.
                If Trim(Me.ComboBar1._SelectStr) = "请选择域名后缀" Then
                    MsgBox("请选择域名后缀")
                    Return
                End If
                Me.GridView1.ClearData()

                ' With the default text "baidu" and ".com" selected, the rule is "baidu[.com]".
                Dim rule As String = Me.TextBox1._Text + "[" + Me.ComboBar1._SelectStr + "]"

                Me.MyRule = New RuleDoth(rule)
                Me.MyRule._AppIsRun = True
                Me.MyDelegate = New ThreadStart(AddressOf Me.MyRule.AllRun)

                Me.MyThread = New Thread(Me.MyDelegate) With {.IsBackground = True} '随窗口结束
                ' Handlers attach to this run's new RuleDoth before Start, so events raised early
                ' in AllRun are not lost.
                AddHandler Me.MyRule.MyEvent, AddressOf MyRule_MyEvent
                AddHandler Me.MyRule.ReturnDo, AddressOf MyRule_ReturnDo
                Me.MyThread.Start()
                Me.MyButton1.TextStr = "结束"
            Else
                ' Stopping only clears the flag on the current rule; the thread is not joined and
                ' its handlers stay attached.
                Me.MyRule._AppIsRun = False
                Me.MyButton1.TextStr = "开始"
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Messages from MyEvent are received but not acted on.
    ''' </summary>
    Private Sub MyRule_MyEvent(ByVal act As String, ByVal re As String)

    End Sub

    ''' <summary>
    ''' Called on the worker thread; Invoke runs FillList or EditList on the UI thread and blocks
    ''' until the grid is updated, and any act other than "Add" or "Edit" is dropped.
    ''' </summary>
    Private Sub MyRule_ReturnDo(ByVal act As String, ByVal re As D_info)
        Select Case act
            Case "Add"
                Dim s As DelegateHandler = New DelegateHandler(AddressOf FillList)
                Me.Invoke(s, re)
            Case "Edit"
                Dim s As DelegateHandler = New DelegateHandler(AddressOf EditList)
                Me.Invoke(s, re)
        End Select
    End Sub

    Private Sub FillList(ByVal d As D_info)
        Me.GridView1.AddValue(d)
    End Sub
    Private Sub EditList(ByVal d As D_info)
        Me.GridView1.EditValue(d)
    End Sub
    Private Sub GridView1_ReturnSoft(ByVal b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub

    Private Sub GridView1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridView1.Load

    End Sub
End Class
