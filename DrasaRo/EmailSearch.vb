' Loads a domain list into the text box on a background thread, then runs an email or phone lookup
' over that text on another background thread and shows the results in the grid. The first button
' works only when IsVip is set and the second only when IsLog is set; otherwise each raises
' ReturnSoft with the false flag and stops. Worker threads report through events tagged with a
' string, and each handler uses Invoke to hand the data to the UI thread before any control is
' touched. IsPhone must be set before the control loads, because Load picks the third grid column
' from it; it also decides how edited rows are written.
Imports System.Threading
Imports CyvoTo


Public Class EmailSearch

    Public Delegate Sub DelegateHandler(ByVal str As D_info)
    Public Delegate Sub LoadHandler(ByVal str As String)

    ''' <summary>
    ''' Raised here with False when a button is pressed without the needed right, and also passed on
    ''' unchanged from the grid.
    ''' </summary>
    Public Event ReturnSoft(ByVal b As Boolean) '是否会员
    Public Event RegDomian(ByVal d As String) '自动注册事件

    Private MyDelegate As ThreadStart  '委托
    Dim FordFn As New Ford
    Private MyThread As System.Threading.Thread

    Private Dnum As Integer = 0
    ''' <summary>
    ''' Holds the last loaded text; the lookup click replaces it with the current text box contents,
    ''' so manual edits are included.
    ''' </summary>
    Private AllDo As String = ""

    Private IsPhone As Boolean = False '是否手机注册
    Private Gemail As New CyvoTo.GetDoEmail

    Private IsVip As Boolean = False '是否为会员
    Private IsLog As Boolean = False   '登录用户是否有权限

    ''' <summary>
    ''' The setter also copies the flag into the grid, so the grid and this control always agree.
    ''' </summary>
    Public Property _IsVip As Boolean
        Get
            Return IsVip
        End Get
        Set(value As Boolean)
            IsVip = value
            GridView1.IsVip = value
        End Set
    End Property

    Public Property _IsLog As Boolean
        Get
            Return IsLog
        End Get
        Set(value As Boolean)
            IsLog = value
        End Set
    End Property

    Public Property _IsPhone As Boolean
        Get
            Return IsPhone
        End Get
        Set(value As Boolean)
            IsPhone = value
        End Set
    End Property

    Private Sub EmailSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '设置Gridview Head
        Dim MyHead As New List(Of DataGridViewTextBoxColumn)
        MyHead.Add(New DataGridViewTextBoxColumn() With {.Name = "Id", .HeaderText = "序号", .Width = 80})
        MyHead.Add(New DataGridViewTextBoxColumn() With {.Name = "DoName", .HeaderText = "域名列表", .Width = 180})

        Dim MyT As New List(Of Integer)
        ' The columns become Id, DoName and then either Phone or Mail, so the grid shows one
        ' contact column per mode.
        If IsPhone Then
            MyHead.Add(New DataGridViewTextBoxColumn() With {.Name = "Phone", .HeaderText = "手机列表", .Width = 300})
            MyT.Add(23)
        Else
            MyHead.Add(New DataGridViewTextBoxColumn() With {.Name = "Mail", .HeaderText = "邮箱列表", .Width = 300})
            MyT.Add(22)
        End If

        GridView1._SetHead = MyHead
        GridView1._TitArr = MyT

        TextBox1._IsRich = False
        Dim lis As New ArrayList
        lis.Add("全部数据")
        lis.Add("已经获取")
        lis.Add("无法获取")
        GridView1._TabLi = lis
    End Sub

    Private Sub MyButton1_Load(sender As System.Object, e As System.EventArgs) Handles MyButton1.Load

    End Sub

    Private Sub MyButton1_Click(sender As System.Object, e As System.EventArgs) Handles MyButton1.Click
        Try
            ' Any exception in this handler is caught and ignored, so a failed start leaves the
            ' text box unchanged.
            If Not IsVip Then RaiseEvent ReturnSoft(IsVip) : Exit Sub
            Dnum = 0
            Dim tstr As String = FordFn.GetAs()
            ' An empty string from GetAs means nothing is loaded and the text box is not touched.
            If tstr <> "" Then
                TextBox1._IsRich = False
                TextBox1._Text = vbCrLf & vbCrLf & vbCrLf & "正在读取数据，如果数据过大可能会有延迟，请耐心等待……"
                Dim GetText As New CyvoTo.Text(tstr)
                GetText._IsDomain = True
                AddHandler GetText.MyEvent, AddressOf Gettext_MyEvent
                ' GetStrV runs off the UI thread; its output comes back only through
                ' Gettext_MyEvent.
                Dim re As New Thread(AddressOf GetText.GetStrV)
                re.Start()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GridView1_RegDomian(ByVal d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub

    Private Sub GridView1_ReturnSoft(ByVal b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub

    Private Sub Gettext_MyEvent(typ As String, re As String)
        ' "AddStr" appends a chunk and "Fous" clears and focuses the box; any other tag carries
        ' the full result, whose commas become line breaks, so "a.com,b.com" shows as two lines.
        ' Invoke blocks the worker until the UI thread has run the delegate.
        Select Case typ
            Case "AddStr"
                Dim d As New LoadHandler(AddressOf AppendFile)
                Invoke(d, re)
            Case "Fous"
                Dim d1 As New LoadHandler(AddressOf GetFous)
                Invoke(d1, re)
            Case Else
                re = New MyReplace().ReplaceC(re, ",", vbCrLf)
                Dim d2 As New LoadHandler(AddressOf LoadFile)
                Invoke(d2, re)
        End Select
    End Sub

    Private Sub LoadFile(re As String)

        TextBox1._Text = re
        AllDo = re
        ' The caption shows the current line count, so three domains give 导入(3).
        MyButton1.TextStr = "导入(" & TextBox1._Lines & ")"
    End Sub

    Private Sub GetFous(re As String)
        TextBox1.Focus()
        TextBox1._Text = ""

    End Sub

    Private Sub AppendFile(re As String)
        TextBox1.AddText(re)
        MyButton1.TextStr = "导入(" & TextBox1._Lines & ")"

    End Sub

    Private Sub MyButton2_Load(sender As System.Object, e As System.EventArgs) Handles MyButton2.Load
    End Sub

    Private Sub MyButton2_DoubleClick(sender As System.Object, e As System.EventArgs) Handles MyButton2.DoubleClick
    End Sub

    Private Sub MyButton2_Click(sender As System.Object, e As System.EventArgs) Handles MyButton2.Click
        ' AllDo is taken before the rights check, so it changes even when the lookup is refused.
        AllDo = TextBox1._Text
        If Not IsLog Then RaiseEvent ReturnSoft(IsLog) : Exit Sub

        ' Each click builds a new GetDoEmail and thread, and the handler is attached only to that
        ' new instance.
        Gemail = New GetDoEmail(AllDo)
        Gemail._isVip = IsVip
        Gemail._IsPhone = IsPhone
        AddHandler Gemail.ReEmail, AddressOf Gemail_ReEmail
        Dim re As New Thread(AddressOf Gemail.Run)
        re.Start()
    End Sub

    Private Sub Gemail_ReEmail(typ As String, d As D_info)
        ' "Add" appends a grid row and "Edit" updates an existing one; any other tag is ignored.
        Select Case typ
            Case "Add"
                Dim de As New DelegateHandler(AddressOf FillList)
                Invoke(de, d)
            Case "Edit"
                Dim de As New DelegateHandler(AddressOf EditList)
                Invoke(de, d)
        End Select
    End Sub

    Private Sub FillList(d As D_info)
        GridView1.AddValue(d)
    End Sub

    Private Sub EditList(d As D_info)
        ' Follows the same IsPhone flag that chose the grid's third column at load.
        If IsPhone Then
            GridView1.EditValuePhone(d)
        Else
            GridView1.EditValueEmail(d)
        End If

    End Sub

    Private Sub GridView1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridView1.Load


    End Sub


End Class
