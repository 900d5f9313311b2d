' Lets the user pick a query order, character type, word length and domain suffix, then runs a
' background search whose domain results fill a tabbed grid. A click first checks that each of the
' four combo boxes has a selection and that the user is logged in. When both hold, a worker thread
' reads the Baidu Baike home page and pulls out an entry counter; its event sets MaxId, and
' FindSub then starts a CyvoTo.Baike search on a second thread. Search events arrive off the UI
' thread and go through Invoke to update the progress label and to add or edit grid rows. The
' grid's RegDomian and ReturnSoft events are passed on unchanged to the host.
Imports CyvoTo

Public Class Baidu

    Public Event ReturnSoft(ByVal b As Boolean)
    Public Event RegDomian(ByVal d As String)
    Dim NoticeCount As Integer = 0
    '百度词库专用-----------------------------------------------------
    Dim MaxId As Integer = 10000000
    ''' <summary>
    ''' Holds the latest search so the next FindSub can set its nowRun to False before replacing it.
    ''' </summary>
    Dim NowFind As CyvoTo.Baike '正在运行的搜索
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    ''' <summary>
    ''' The setter keeps the grid's IsVip in step with this form, and FindSub copies IsVip into each
    ''' new search.
    ''' </summary>
    Public Property _IsVip() As Boolean
        Get
            Return Me.IsVip
        End Get
        Set(ByVal value As Boolean)
            Me.IsVip = value
            Me.GridView1.IsVip = value
        End Set
    End Property
    ''' <summary>
    ''' MyButton1_Click starts a search only when this is True.
    ''' </summary>
    Public Property _IsLog() As Boolean
        Get
            Return Me.IsLog
        End Get
        Set(ByVal value As Boolean)
            Me.IsLog = value
        End Set
    End Property
    ''' <summary>
    ''' Fills the four combo boxes and sets their drop-down heights. ComboBar4 gets one suffix per
    ''' WhoisTable entry with a dot in front, so a _domain of "com" becomes ".com". The nine named
    ''' columns and four tab titles set up the result grid.
    ''' </summary>
    Private Sub Baidu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '后缀
        Dim wh As New WhoisTable
        For i As Integer = 0 To wh._WhoisList.Count - 1
            Me.ComboBar4._AllData.Add("." & wh._WhoisList(i)._domain)
        Next
        Me.ComboBar4._MaxHeight = 525
        '查询
        Me.ComboBar1._AllData.Add("顺序")
        Me.ComboBar1._AllData.Add("倒序")
        Me.ComboBar1._AllData.Add("随机")
        Me.ComboBar1._AllData.Add("联想")
        Me.ComboBar1._MaxHeight = 144
        '字数
        Me.ComboBar3._AllData.Add("二位")
        Me.ComboBar3._AllData.Add("三位")
        Me.ComboBar3._AllData.Add("四位")
        Me.ComboBar3._AllData.Add("五位")
        Me.ComboBar3._AllData.Add("六位")
        Me.ComboBar3._AllData.Add("七位")
        Me.ComboBar3._AllData.Add("八位")
        Me.ComboBar3._AllData.Add("九位")
        Me.ComboBar3._AllData.Add("十位")
        Me.ComboBar3._AllData.Add("更多")
        Me.ComboBar3._MaxHeight = 284
        '类型
        Me.ComboBar2._AllData.Add("纯汉字")
        Me.ComboBar2._AllData.Add("纯字符")
        Me.ComboBar2._AllData.Add("不限")
        Me.ComboBar2._MaxHeight = 116

        Dim columnIDValue As New List(Of System.Windows.Forms.DataGridViewTextBoxColumn)
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "Id",
                                                                                   .HeaderText = "序号"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "DoName",
                                                                                   .HeaderText = "域名列表"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "Bei",
                                                                                   .HeaderText = "数据源"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "BdP",
                                                                                   .HeaderText = "数据热度"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "DoisReg",
                                                                                   .HeaderText = "是否注册"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "RTime",
                                                                                   .HeaderText = "注册时间"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "UTime",
                                                                                   .HeaderText = "续费时间"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "OTime",
                                                                                   .HeaderText = "到期时间"})
        columnIDValue.Add(New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "Act",
                                                                                   .HeaderText = "相关操作"})
        Me.GridView1._SetHead = columnIDValue
        Dim TabTitles As New ArrayList
        TabTitles.Add("全部数据列表")
        TabTitles.Add("已注册列表")
        TabTitles.Add("未注册列表")
        TabTitles.Add("错误数据列表")
        Me.GridView1._TabLi = TabTitles
    End Sub
    Private Sub MyButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Click
        ' The combos are checked in order. The first one whose trimmed selection equals its
        ' _NullStr shows that text, and no search starts.
        If Trim(Me.ComboBar1._SelectStr) = Me.ComboBar1._NullStr Then
            MsgBox(Me.ComboBar1._NullStr)
        ElseIf Trim(Me.ComboBar2._SelectStr) = Me.ComboBar2._NullStr Then
            MsgBox(Me.ComboBar2._NullStr)
        ElseIf Trim(Me.ComboBar3._SelectStr) = Me.ComboBar3._NullStr Then
            MsgBox(Me.ComboBar3._NullStr)
        ElseIf Trim(Me.ComboBar4._SelectStr) = Me.ComboBar4._NullStr Then
            MsgBox(Me.ComboBar4._NullStr)
        Else
            ' When not logged in, ReturnSoft(False) lets the host react, and the grid and search
            ' stay untouched.
            If Me.IsLog = False Then
                RaiseEvent ReturnSoft(Me.IsLog)
            Else
                ' Clearing the grid and NoticeCount lets the new search start empty and show its
                ' limit notice again.
                Me.GridView1.ClearData()
                NoticeCount = 0
                '百度词库后缀---------------------------------------------------
                Dim GetH As New GetSource("http://baike.baidu.com/")
                ' _StrTop and _StrBottom are regex patterns with escaped parentheses that surround
                ' the counter. GetLabel runs on its own thread and reports the match through
                ' MyEvents.
                GetH._StrTop = "lemmaNumCounter\.countUpTo\("
                GetH._StrBottom = "\)"
                AddHandler GetH.MyEvents, AddressOf GetH_MyEvents
                Dim LabelThread As New Threading.Thread(AddressOf GetH.GetLabel)
                LabelThread.Start()
            End If
        End If
    End Sub
    Private Sub GetH_MyEvents(ByVal re As String)
        Try
            ' Strips the call text and the closing parenthesis, so
            ' "lemmaNumCounter.countUpTo(123)" gives 123. Any parse failure falls back to a fixed
            ' value, so FindSub always gets a MaxId.
            MaxId = CDbl(re.Replace("lemmaNumCounter.countUpTo(", "").Replace(")", ""))
        Catch ex As Exception
            MaxId = 10697546
        End Try
        FindSub()
    End Sub
    Private Sub GridView1_RegDomian(ByVal d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub
#Region "查询函数"
    ''' <summary>
    ''' Copies the VIP state, MaxId and the four combo selections into a new Baike and wires its
    ''' three events. Any exception is swallowed, so a failed start shows nothing to the user.
    ''' </summary>
    Private Sub FindSub()
        Try
            Dim newFind As New CyvoTo.Baike

            newFind.IsVip = Me.IsVip
            newFind.Max = MaxId
            '新词库
            newFind.Ftyp = Me.ComboBar1._SelectStr
            newFind.Styp = Me.ComboBar2._SelectStr
            newFind.suff = Me.ComboBar4._SelectStr
            newFind._Len = Me.ComboBar3._SelectStr
            AddHandler newFind.Return_Words, AddressOf newFind_Return_Words
            AddHandler newFind.Return_Doinfo, AddressOf newFind_Return_Doinfo
            AddHandler newFind.Return_Exit, AddressOf newFind_Return_Exit
            ' Set before the thread starts so run sees it on entry. A search still running is
            ' stopped first.
            newFind.nowRun = True
            If NowFind IsNot Nothing Then NowFind.nowRun = False
            NowFind = newFind

            Dim FindThread As New Threading.Thread(AddressOf newFind.run)
            FindThread.Start()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub newFind_Return_Exit(ByVal act As String)
        ' Shows the limit notice once per search. MyButton1_Click resets NoticeCount to 0.
        If NoticeCount <= 0 Then
            NoticeCount += 1
            MsgBox("非VIP用户每次最多只能查询50条数据，感谢您的支持" & vbCrLf & "是否立即升级成VIP用户", MsgBoxStyle.OkCancel)
        End If
    End Sub
    ''' <summary>
    ''' The search raises this on its worker thread, so Invoke moves the label update onto the UI
    ''' thread.
    ''' </summary>
    Private Sub newFind_Return_Words(ByVal w As CyvoTo.BaiKeC)
        Try
            Dim del As New DelegateHandlerWo(AddressOf GetPro)
            Invoke(del, w)
        Catch ex As Exception

        End Try
    End Sub
    Public Delegate Sub DelegateHandlerWo(ByVal str As CyvoTo.BaiKeC)
    Private Sub GetPro(ByVal w As CyvoTo.BaiKeC)
        Me.Label1.Text = "进度：词条=" & w._Words & "，热度=" & w._Read
    End Sub
    ''' <summary>
    ''' "Add" appends a new grid row and "Edit" updates an existing one, both through Invoke on the
    ''' UI thread. Any other action string is ignored.
    ''' </summary>
    Private Sub newFind_Return_Doinfo(ByVal a As String, ByVal d As CyvoTo.D_info)
        Try
            Select Case a
                Case "Add"
                    Dim del As New DelegateHandlerRu(AddressOf AddList)
                    Invoke(del, d)
                Case "Edit"
                    Dim del2 As New DelegateHandlerRu(AddressOf FillList)
                    Me.Invoke(del2, d)
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "网格"
    Public Delegate Sub DelegateHandlerDo(ByVal str As CyvoTo.D_info)
    Public Delegate Sub DelegateHandlerRu(ByVal str As CyvoTo.D_info)
    ''' <summary>
    ''' Errors from the grid are caught so that one bad row does not stop the caller.
    ''' </summary>
    Private Sub AddList(ByVal D As CyvoTo.D_info)
        Try
            Me.GridView1.AddValue(D)
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub
    Private Sub FillList(ByVal D As CyvoTo.D_info)
        Try
            Me.GridView1.EditValue(D)
        Catch ex As Exception

        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Passes the grid's ReturnSoft value through to the host in the same way that the button click
    ''' raises it.
    ''' </summary>
    Private Sub GridView1_ReturnSoft(ByVal b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub
End Class
