' Provides a control that looks up a name under a chosen domain suffix on a background thread and
' shows the results in a grid. On load it fills the suffix list from a whois table and sets up the
' grid's columns and tabs. A click checks the suffix selection, then login, then the VIP rule, and
' starts a worker thread. Worker callbacks are moved onto the UI thread with Invoke: "Add" appends
' a row and "Edit" updates one. Grid events are re-raised unchanged to the host.
Imports System.Threading

Public Class asso
    ''' <summary>
    ''' Only the _IsVip setter copies this flag into GridView1, so writing the field directly leaves
    ''' the grid out of sync.
    ''' </summary>
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False

#Region "事件"
    Public Event ReturnSoft(ByVal b As Boolean)
    Public Event RegDomian(ByVal d As String)

#End Region

#Region "属性"
    Public Property _IsVip() As Boolean
        Get
            Return IsVip
        End Get
        Set(ByVal value As Boolean)
            IsVip = value
            Me.GridView1.IsVip = value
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
#End Region

    Private Sub asso_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim wData As New CyvoTo.WhoisTable
        For i = 0 To wData._WhoisList.Count - 1
            ' A dot is put before each whois domain entry, so an entry "x" appears in the list as
            ' ".x".
            ComboBar1._AllData.Add("." & wData._WhoisList(i)._domain)
        Next
        ComboBar1._MaxHeight = 525
        ' Non-VIP users can search only when the name is exactly this default text (see the click
        ' handler).
        TextBox1._Text = "微"

        '初始化主机列表
        Dim HostHead As New List(Of DataGridViewTextBoxColumn)
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "Id", .HeaderText = "序号"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "DoName", .HeaderText = "域名列表"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "Bei", .HeaderText = "数据源"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "DoisReg", .HeaderText = "是否注册"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "RTime", .HeaderText = "注册时间"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "UTime", .HeaderText = "续费时间"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "OTime", .HeaderText = "到期时间"})
        HostHead.Add(New DataGridViewTextBoxColumn() With {.Name = "Act", .HeaderText = "相关操作"})
        GridView1._SetHead = HostHead

        Dim tabLi As New ArrayList
        tabLi.Add("全部数据列表")
        tabLi.Add("已注册列表")
        tabLi.Add("未注册列表")
        tabLi.Add("错误数据列表")
        GridView1._TabLi = tabLi


    End Sub
    Private Sub GridView1_ReturnSoft(ByVal b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub

    Private Sub MyButton1_Load(sender As System.Object, e As System.EventArgs) Handles MyButton1.Load

    End Sub
    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        Dim tName As String = TextBox1._Text


        ' Trim lets the placeholder still count as "no suffix chosen" even with surrounding
        ' spaces.
        If Trim(ComboBar1._SelectStr) = "选择域名后缀" Then
            MsgBox("选择域名后缀")
            Exit Sub
        End If

        ' When not logged in, the host gets ReturnSoft(False) and nothing runs; the grid keeps its
        ' old rows in that case.
        If IsLog = False Then
            RaiseEvent ReturnSoft(IsLog)
            Exit Sub
        Else
            ' Clearing comes before the VIP check, so a rejected non-VIP search still empties
            ' earlier results.
            GridView1.ClearData()
            '判断是不是VIP软件
            If tName <> "微" AndAlso IsVip = False Then
                MsgBox("非VIP用户无法使用此功能，请支持国产软件，请支持星河工作室")
                Exit Sub
            End If
        End If

        Dim tDo As String = ComboBar1._SelectStr


        ' The worker takes the name and suffix captured at click time and raises MyReturn from its
        ' own thread.
        Dim ThreadArr As New CyvoTo.assnClass(tName, tDo)
        AddHandler ThreadArr.MyReturn, AddressOf assn_MyReturn
        Dim MyThread As New Threading.Thread(AddressOf ThreadArr.Run)
        MyThread.Start()
    End Sub

    ''' <summary>
    ''' Invoke is needed because this runs on the worker thread; any other action string is ignored
    ''' and any exception is swallowed.
    ''' </summary>
    Private Sub assn_MyReturn(ByVal a As String, ByVal D As CyvoTo.D_info)
        Try
            Select Case a
                Case "Add"
                    Dim SetAddHostList As New DelegateHandlerRu(AddressOf AddList)
                    Me.Invoke(SetAddHostList, D)
                Case "Edit"
                    Dim SeteditHostList As New DelegateHandlerRu(AddressOf FillList)
                    Me.Invoke(SeteditHostList, D)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Its signature matches both AddList and FillList, so either one can be passed to Invoke.
    ''' </summary>
    Delegate Sub DelegateHandlerRu(ByVal str As CyvoTo.D_info)
    Private Sub AddList(ByVal D As CyvoTo.D_info)
        Try
            GridView1.AddValue(D)

        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub
    Private Sub FillList(ByVal D As CyvoTo.D_info)
        Try
            GridView1.EditValue(D)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GridView1_RegDomian(ByVal d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub


End Class
