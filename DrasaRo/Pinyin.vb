' A window that builds option lists from a type setting, takes the user's choices, and on a button
' click starts one of two worker objects on a background thread. StrTyp decides which labels
' ReLoad puts in the three combo boxes and which worker the click starts: ByGroup.Combine for the
' pattern types, RuleDoth.AllRun for the rest. Each worker raises ReturnDo from its own thread,
' and MyRule_MyEvent passes it through Invoke to AddList or FillList on the UI thread, which fill
' GridView1. Users who are not members get the ReturnSoft event instead of a run.
Imports CyvoTo
Imports System.Threading
Public Class Pinyin
    ''' <summary>
    ''' Str1 to Str3 hold the comma-joined choices from the three combo boxes. The click handler
    ''' clears them each time, so choices never carry over between runs.
    ''' </summary>
    Private Str1 As String = ""
    Private Str2 As String = ""
    Private Str3 As String = ""
    ''' <summary>
    ''' ReLoad overwrites this label suffix: _FullFixed and _FullFlow use the first word, and every
    ''' other type uses the second.
    ''' </summary>
    Private StrLib As String = "单拼"
    Dim IsVip As Boolean = False
    Dim IsLog As Boolean = False
    ''' <summary>
    ''' This defaults to _FullFixed. Both ReLoad and the click branch read it.
    ''' </summary>
    Private StrTyp As Integer = PyTyp._FullFixed
    ''' <summary>
    ''' The setter also pushes the value to GridView1, so the grid and the click check in
    ''' MyButton1_Click see the same membership flag.
    ''' </summary>
    Public Property _IsVip() As Boolean
        Set(value As Boolean)
            IsVip = value

            Me.GridView1.IsVip = value

        End Set
        Get
            Return IsVip
        End Get
    End Property
    Public Property _IsLog() As Boolean
        Set(value As Boolean)
            IsLog = value

        End Set
        Get
            Return IsLog
        End Get
    End Property
    ''' <summary>
    ''' Setting the type calls ReLoad at once, so the combo lists always match the current type.
    ''' </summary>
    Public Property _StrType() As PyTyp
        Set(value As PyTyp)

            StrTyp = value
            ReLoad()

        End Set
        Get
            Return StrTyp
        End Get
    End Property
    ''' <summary>
    ''' Each WhoisTable entry becomes a suffix with a leading dot, so a _domain of "com" becomes
    ''' ".com". ReLoad fills the other combo boxes before the grid gets its seven headers and four
    ''' tabs.
    ''' </summary>
    Private Sub Pinyin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Tb As New WhoisTable
        For i As Integer = 0 To Tb._WhoisList.Count - 1

            Me.ComboBar1._AllData.Add("." & Tb._WhoisList(i)._domain)

        Next
        ' The domain list uses a fixed height, unlike the computed heights in ReLoad.
        Me.ComboBar1._MaxHeight = 525

        ReLoad()
        Dim vList As New List(Of DataGridViewTextBoxColumn)
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "Id", .HeaderText = "序号"})
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "DoName", .HeaderText = "域名列表"})
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "DoisReg", .HeaderText = "是否注册"})
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "RTime", .HeaderText = "注册时间"})
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "UTime", .HeaderText = "续费时间"})
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "OTime", .HeaderText = "到期时间"})
        vList.Add(New DataGridViewTextBoxColumn With {.Name = "Act", .HeaderText = "相关操作"})
        Me.GridView1._SetHead = vList
        Dim aa As New ArrayList
        aa.Add("全部数据列表")
        aa.Add("已注册列表")
        aa.Add("未注册列表")
        aa.Add("错误数据列表")

        Me.GridView1._TabLi = aa
    End Sub
    Public Event ReturnSoft(ByVal b As Boolean)
    ''' <summary>
    ''' The grid's RegDomian event is raised again as this window's own event.
    ''' </summary>
    Private Sub GridView1_RegDomian(d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub
    ''' <summary>
    ''' The three lists are cleared and then refilled, so calling this again never duplicates items.
    ''' All types get four length labels. _SameWord and _KeyCode get five more, nine in all.
    ''' </summary>
    Private Sub ReLoad()
        Try


            Me.ComboBox1._AllData.Clear()
            Me.ComboBox2._AllData.Clear()
            Me.ComboBox3._AllData.Clear()
            If StrTyp = PyTyp._FullFixed Or StrTyp = PyTyp._FullFlow Then
                StrLib = "单拼"
            Else
                StrLib = "单词"

            End If
            Me.ComboBox1._AllData.Add("两位" & StrLib)
            Me.ComboBox1._AllData.Add("三位" & StrLib)
            Me.ComboBox1._AllData.Add("四位" & StrLib)
            Me.ComboBox1._AllData.Add("五位" & StrLib)
            If StrTyp = PyTyp._SameWord Or StrTyp = PyTyp._KeyCode Then
                Me.ComboBox1._AllData.Add("六位" & StrLib)
                Me.ComboBox1._AllData.Add("七位" & StrLib)
                Me.ComboBox1._AllData.Add("八位" & StrLib)
                Me.ComboBox1._AllData.Add("九位" & StrLib)
                Me.ComboBox1._AllData.Add("十位" & StrLib)
            End If
            ' The height fits the item count plus 32. With four items and a _LiHeight of 30, that
            ' is 32 + 120 = 152.
            Me.ComboBox1._MaxHeight = 32 + Me.ComboBox1._AllData.Count * Me.ComboBox1._LiHeight
            Me.ComboBox2._AllData.Add("两位" & StrLib)
            Me.ComboBox2._AllData.Add("三位" & StrLib)
            Me.ComboBox2._AllData.Add("四位" & StrLib)
            Me.ComboBox2._AllData.Add("五位" & StrLib)
            If StrTyp = PyTyp._SameWord Or StrTyp = PyTyp._KeyCode Then
                Me.ComboBox2._AllData.Add("六位" & StrLib)
                Me.ComboBox2._AllData.Add("七位" & StrLib)
                Me.ComboBox2._AllData.Add("八位" & StrLib)
                Me.ComboBox2._AllData.Add("九位" & StrLib)
                Me.ComboBox2._AllData.Add("十位" & StrLib)
            End If
            Me.ComboBox2._MaxHeight = 32 + Me.ComboBox2._AllData.Count * Me.ComboBox2._LiHeight
            ' The same condition as the click's ByGroup branch. Because _KeyCode also met the
            ' earlier condition, it gets nine lengths in ComboBox1 and ComboBox2 but the 13 letter
            ' patterns here, with "AB" as the placeholder.
            If StrTyp = PyTyp._KeyCode Or StrTyp = PyTyp._FullFixed Then
                Me.ComboBox3._NullStr = "AB"
                Me.ComboBox3._AllData.Add("AB")
                Me.ComboBox3._AllData.Add("AAB")
                Me.ComboBox3._AllData.Add("ABB")
                Me.ComboBox3._AllData.Add("ABA")
                Me.ComboBox3._AllData.Add("AAA")
                Me.ComboBox3._AllData.Add("ABBB")
                Me.ComboBox3._AllData.Add("AABB")
                Me.ComboBox3._AllData.Add("AAAB")
                Me.ComboBox3._AllData.Add("AAAA")
                Me.ComboBox3._AllData.Add("ABAB")
                Me.ComboBox3._AllData.Add("ABAA")
                Me.ComboBox3._AllData.Add("AABA")
                Me.ComboBox3._AllData.Add("ABBA")
                Me.ComboBox3._OnlyOne = True
            Else
                Me.ComboBox3._NullStr = "长度"
                Me.ComboBox3._AllData.Add("两位" & StrLib)
                Me.ComboBox3._AllData.Add("三位" & StrLib)
                Me.ComboBox3._AllData.Add("四位" & StrLib)
                Me.ComboBox3._AllData.Add("五位" & StrLib)
                If StrTyp = PyTyp._SameWord Or StrTyp = PyTyp._KeyCode Then
                    Me.ComboBox3._AllData.Add("六位" & StrLib)
                    Me.ComboBox3._AllData.Add("七位" & StrLib)
                    Me.ComboBox3._AllData.Add("八位" & StrLib)
                    Me.ComboBox3._AllData.Add("九位" & StrLib)
                    Me.ComboBox3._AllData.Add("十位" & StrLib)

                End If
            End If

            Me.ComboBox3._MaxHeight = 32 + Me.ComboBox3._AllData.Count * Me.ComboBox3._LiHeight
        Catch ex As Exception

        End Try
    End Sub


    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub

    ''' <summary>
    ''' Other code receives the grid's domain requests through this event.
    ''' </summary>
    Public Event RegDomian(ByVal d As String)
    ''' <summary>
    ''' The field is kept so the next click can clear _AppIsRun on the previous RuleDoth.
    ''' </summary>
    Private MyRule As RuleDoth
    Private MyDelegate As ThreadStart
    Private MyThread As Thread
    ''' <summary>
    ''' GR is created up front, so the first click can set _Isrun without a null check.
    ''' </summary>
    Private GR As New ByGroup
    ''' <summary>
    ''' The combo boxes are checked in order. The first one still showing its placeholder shows that
    ''' text in a message box and ends the click.
    ''' </summary>
    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        Str1 = "" : Str2 = "" : Str3 = ""
        If Trim(Me.ComboBox1._SelectStr) = Trim(Me.ComboBox1._NullStr) Then
            MsgBox(Me.ComboBox1._NullStr)
            Exit Sub
        End If
        ' Blank entries are skipped. Each entry goes through ReplaceCaseK, gets a leading comma,
        ' and the joined string passes through Rep.TrimLR with "," after every append.
        Dim ar() As String = Split(Me.ComboBox1._SelectStr, ",")
        Dim Rep As New MyReplace
        For i As Integer = 0 To UBound(ar)
            If Not Trim(ar(i)) = "" Then

                Dim StrW As String = ar(i).ToString
                StrW = Rep.ReplaceCaseK(StrW)
                Str1 = Str1 & "," & StrW
                Str1 = Rep.TrimLR(Str1, ",")
            End If

        Next
        If Trim(Me.ComboBox2._SelectStr) = Trim(Me.ComboBox2._NullStr) Then
            MsgBox(Me.ComboBox2._NullStr)
            Exit Sub
        End If
        ar = Split(Me.ComboBox2._SelectStr, ",")
        For i As Integer = 0 To UBound(ar)
            If Not Trim(ar(i)) = "" Then

                Dim StrW As String = ar(i).ToString
                StrW = Rep.ReplaceCaseK(StrW)
                Str2 = Str2 & "," & StrW
                Str2 = Rep.TrimLR(Str2, ",")
            End If

        Next
        If Trim(Me.ComboBar1._SelectStr) = Trim(Me.ComboBar1._NullStr) Then
            MsgBox(Me.ComboBar1._NullStr)
            Exit Sub
        End If
        Dim DomName As String = Me.ComboBar1._SelectStr '选择域名

        ' Membership is checked only after all inputs pass. Non-members get ReturnSoft(False) and
        ' no thread starts.
        If Not IsVip Then
            '非会员
            RaiseEvent ReturnSoft(IsVip)
            Exit Sub
        End If

        ' A run still going is stopped before the new one starts.
        GR._Isrun = False
        ' Both kinds of worker get their stop flags cleared, whichever mode ran last. The click
        ' does not wait for the old thread to end.
        If MyRule IsNot Nothing Then MyRule._AppIsRun = False
        If StrTyp = PyTyp._KeyCode Or StrTyp = PyTyp._FullFixed Then
            ' Commas are stripped from the pattern choice, so "AAB," becomes "AAB". This branch
            ' has no placeholder check on ComboBox3, unlike the else branch.
            Dim Pattern As String = Trim(Me.ComboBox3._SelectStr.Replace(",", ""))
            GR = New ByGroup(Str1, Str2, Pattern, DomName)
            ' The run flags are set before the thread starts, so Combine sees the running, unpaused
            ' state from its first step.
            GR._Isrun = True
            GR._Pause = False
            AddHandler GR.ReturnDo, AddressOf MyRule_MyEvent
            ' These locals shadow the MyDelegate and MyThread fields, so those fields change only
            ' in the else branch.
            Dim MyDelegate As New ThreadStart(AddressOf GR.Combine)
            ' A background thread ends with the window.
            Dim MyThread As New Thread(MyDelegate) With {.IsBackground = True}
            MyThread.Start()

        Else
            If Trim(Me.ComboBox3._SelectStr) = Trim(Me.ComboBox3._NullStr) Then
                MsgBox("请选择参数3")
                Exit Sub
            End If
            ar = Split(Me.ComboBox3._SelectStr, ",")
            For i As Integer = 0 To UBound(ar)
                If Not Trim(ar(i)) = "" Then

                    Dim StrW As String = ar(i).ToString
                    StrW = Rep.ReplaceCaseK(StrW)
                    Str3 = Str3 & "," & StrW
                    Str3 = Rep.TrimLR(Str3, ",")
                End If

            Next
            ' Each part is put in brackets. If Str1 were "x,y", Str2 "z", Str3 "w" and DomName
            ' ".com", Rule would be "[x,y][z][w][.com]".
            Dim Rule As String = "[" & Str1 & "]" & "[" & Str2 & "]" & "[" & Str3 & "]" & "[" & DomName & "]"
            MyRule = New RuleDoth(Rule)
            MyRule._AppIsRun = True
            MyDelegate = New ThreadStart(AddressOf MyRule.AllRun)
            MyThread = New Thread(MyDelegate) With {.IsBackground = True}
            ' The handler is attached before Start, so no ReturnDo raised early in the run is
            ' missed.
            AddHandler MyRule.ReturnDo, AddressOf MyRule_MyEvent

            MyThread.Start()

        End If
    End Sub
    Delegate Sub DelegateHandler(ByVal str As D_info)
    Delegate Sub DelegateHandlerRu(ByVal str As D_info)
    ''' <summary>
    ''' This runs on the worker thread. Invoke blocks the worker until the grid change finishes on
    ''' the UI thread. "Add" goes to AddList, "Edit" goes to FillList, other values are ignored, and
    ''' exceptions are dropped.
    ''' </summary>
    Private Sub MyRule_MyEvent(a As String, d As D_info)
        Try
            Select Case a
                Case "Add"
                    Dim MyDelegate As New DelegateHandlerRu(AddressOf AddList)
                    Invoke(MyDelegate, New Object() {d})
                Case "Edit"
                    Dim MyDelegate As New DelegateHandlerRu(AddressOf FillList)
                    Invoke(MyDelegate, New Object() {d})

            End Select


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This is reached only through Invoke, so GridView1 is touched on its own thread. Errors from
    ''' AddValue are discarded.
    ''' </summary>
    Private Sub AddList(D As D_info)
        Try
            GridView1.AddValue(D)
        Catch ex As Exception
            ex = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' FillList updates an existing row through EditValue, on the UI thread, and drops its errors.
    ''' </summary>
    Private Sub FillList(D As D_info)
        Try
            GridView1.EditValue(D)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The grid's ReturnSoft is raised again here, so membership prompts from the grid and from the
    ''' click both reach one event.
    ''' </summary>
    Private Sub GridView1_ReturnSoft(b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)
    End Sub
End Class
