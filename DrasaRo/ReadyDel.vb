' A user control that lists domains pending deletion, filtered by date, length, character type and
' suffix. Load builds the grid columns, tabs and combo box choices, and the IsOver flag decides
' which ones appear. The search button copies the four combo selections into the SetDo fields and
' calls GetDodate, which either reuses a cached text file or downloads it on a background thread;
' the CN suffix goes through GetCnSer with the DelUrl list instead. Progress and completion arrive
' in Down_DownPro, which starts a CyvoTo.Text filter on another thread, and its results return to
' the UI thread through Invoke into GridView1. ReturnSoft and RegDomian from the grid are raised
' again to the host unchanged.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports CyvoTo
Imports System.Threading
Imports RenteRix
Public Class ReadyDel
    Dim Ford As New CyvoTo.Ford()
    Dim TxtPath As String = Application.StartupPath + "\待删域名列表"
    ''' <summary>
    ''' Replaced by a new instance on each filter run, so the stop button only reaches the filter
    ''' started last.
    ''' </summary>
    Dim GetTxt As New CyvoTo.Text()
    ''' <summary>
    ''' Filled in Load and handed to GetCnSer only when the CN suffix is searched.
    ''' </summary>
    Dim DelUrl As New ArrayList()

    Private IsOver As Boolean = False
    Private IsVip As Boolean = False
    Private IsLog As Boolean = False
    ''' <summary>
    ''' These hold label text until the search button overwrites them with the combo selections;
    ''' DoLen and DoTyp later turn them into numeric codes.
    ''' </summary>
    Dim SetDoDat As String = "删除时间"

    Dim SetDolen As String = "域名长度"

    Dim SetDoCom As String = "域名后缀"

    Dim SetDoTyp As String = "域名类型"
    Public Event RegDomian(ByVal d As String)
    Public Event ReturnSoft(b As Boolean)
    ''' <summary>
    ''' Setting this also pushes the same flag into GridView1, so the grid and the control stay in
    ''' step.
    ''' </summary>
    Public Property _IsVip As Boolean
        Set(value As Boolean)
            IsVip = value
            GridView1.IsVip = value
        End Set
        Get
            Return IsVip
        End Get
    End Property
    Public Property _IsLog As Boolean
        Set(value As Boolean)
            IsLog = value
        End Set
        Get
            Return IsLog
        End Get
    End Property
    ''' <summary>
    ''' Load reads IsOver to choose columns, tabs and the date range, so this must be set before the
    ''' control loads to have any effect.
    ''' </summary>
    Public Property _IsOver As Boolean
        Set(value As Boolean)
            IsOver = value
        End Set
        Get
            Return IsOver
        End Get
    End Property

    Private Sub ReadyDel_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim TI As New List(Of System.Windows.Forms.DataGridViewTextBoxColumn)
        Dim clm As New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "Id"
        clm.HeaderText = "序号"
        clm.Width = 80
        TI.Add(clm)
        clm = New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "DoName"
        clm.HeaderText = "域名列表"
        TI.Add(clm)
     
        ' The registered column appears only in IsOver mode, while the status and explanation
        ' columns below appear only outside it.
        If IsOver Then
            clm = New Windows.Forms.DataGridViewTextBoxColumn()
            clm.Name = "DoisReg"
            clm.HeaderText = "是否注册"
            TI.Add(clm)
        End If
        clm = New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "RTime"
        clm.HeaderText = "注册时间"
        TI.Add(clm)
        clm = New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "UTime"
        clm.HeaderText = "续费时间"
        TI.Add(clm)
        clm = New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "OTime"
        clm.HeaderText = "到期时间"
        TI.Add(clm)
        clm = New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "Price"
        clm.HeaderText = "域名估价"
        TI.Add(clm)
        If Not IsOver Then
            clm = New Windows.Forms.DataGridViewTextBoxColumn()
            clm.Name = "Sta"
            clm.HeaderText = "域名状态"
            TI.Add(clm)

            clm = New Windows.Forms.DataGridViewTextBoxColumn()
            clm.Name = "StaStr"
            clm.HeaderText = "状态解释"
            TI.Add(clm)
        End If
        clm = New Windows.Forms.DataGridViewTextBoxColumn()
        clm.Name = "Act"
        clm.HeaderText = "相关操作"
        TI.Add(clm)
        GridView1._SetHead = TI
        Dim TabLi As New ArrayList()
        TabLi.Add("全部数据")
        If Not IsOver Then
            TabLi.Add("可以抢注")
            TabLi.Add("无法抢注")
        Else
            TabLi.Add("可以注册")
            TabLi.Add("无法注册")
        End If

        TabLi.Add("错误数据")
        GridView1._TabLi = TabLi
        If IsOver Then
            ' IsOver offers today and the 30 days before it, 31 entries, newest first.
            For i = 0 To 30

                Dim str As String = Format(DateAdd(DateInterval.Day, i * -1, Now), "yyyy-MM-dd").ToString

                ComboBox1._AllData.Add(str)

            Next
        Else
            ' i - 1 over 0 to 4 gives offsets -1 through 3, that is yesterday to three days ahead,
            ' 5 entries.
            For i = 0 To 4

                Dim str As String = Format(DateAdd(DateInterval.Day, i - 1, Now), "yyyy-MM-dd").ToString

                ComboBox1._AllData.Add(str)

            Next
        End If
        ComboBox1._OnlyOne = True
        ' The list height is 32 plus one row per entry; with 31 dates and a row height of 20 it
        ' would be 652.
        ComboBox1._MaxHeight = 32 + ComboBox1._AllData.Count * ComboBox1._LiHeight
        ComboBox2._AllData.Add("两位")

        ComboBox2._AllData.Add("三位")

        ComboBox2._AllData.Add("四位")

        ComboBox2._AllData.Add("五位")

        ComboBox2._AllData.Add("六位")

        ComboBox2._AllData.Add("七位")

        ComboBox2._AllData.Add("八位")

        ComboBox2._AllData.Add("九位")

        ComboBox2._AllData.Add("十位")

        ComboBox2._AllData.Add("十一")
        ComboBox2._AllData.Add("十二")
        ComboBox2._AllData.Add("十三")
        ComboBox2._AllData.Add("十四")
        ComboBox2._AllData.Add("十五")
        ComboBox2._AllData.Add("十六")
        ' This label matches no case in GetDoLen, so it maps to the catch-all length code 100.
        ComboBox2._AllData.Add("更多")
        ComboBox2._MaxHeight = 32 + ComboBox2._AllData.Count * ComboBox2._LiHeight
        ComboBox3._AllData.Add("纯字母")

        ComboBox3._AllData.Add("纯数字")

        ComboBox3._AllData.Add("混合型")
        ComboBox3._MaxHeight = 32 + ComboBox3._AllData.Count * ComboBox3._LiHeight
        ComboBox4._AllData.Add("COM")

        ComboBox4._AllData.Add("NET")

        ComboBox4._AllData.Add("ORG")

        ComboBox4._AllData.Add("CC")
        ComboBox4._AllData.Add("CN")
        ComboBox4._AllData.Add("TV")
        ComboBox4._OnlyOne = True
        ComboBox4._MaxHeight = 32 + ComboBox4._AllData.Count * ComboBox4._LiHeight
        DelUrl.Add("http://www.cnnic.cn/download/registar_list/1todayDel.txt")
        DelUrl.Add("http://www.cnnic.cn/download/registar_list/future1todayDel.txt")
        DelUrl.Add("http://www.cnnic.cn/download/registar_list/future2todayDel.txt")
    End Sub

    Private Sub MyButton1_Load(sender As Object, e As EventArgs) Handles MyButton1.Load

    End Sub

    Private Sub GridView1_ReturnSoft(b As Boolean) Handles GridView1.ReturnSoft
        RaiseEvent ReturnSoft(b)

    End Sub

    Private Sub MyButton1_Click(sender As Object, e As EventArgs) Handles MyButton1.Click
        ' The caption doubles as the run state; a search starts only when all four combos have a
        ' selection, and otherwise the click does nothing.
        If MyButton1.TextStr = "检索" Then
            If ComboBox1.IsSelect AndAlso ComboBox2.IsSelect AndAlso ComboBox3.IsSelect AndAlso ComboBox4.IsSelect Then
                    MyButton1.TextStr = "结束"
                    Me.SetDoCom = ComboBox4._SelectStr
                    Me.SetDoTyp = ComboBox3._SelectStr
                    Me.SetDoDat = ComboBox1._SelectStr
                    Me.SetDolen = ComboBox2._SelectStr
                    GridView1.ClearData()
                    GetDodate()
            End If
        Else
            ' Only raises the stop flag on the current filter; a download already running is not
            ' cancelled, but its completion is ignored by the caption check in Down_DownPro.
            GetTxt._IsStop = True
            MyButton1.TextStr = "检索"
        End If
    End Sub
    ''' <summary>
    ''' The cache file name is the selected date plus .txt, with a CN prefix for that suffix, so CN
    ''' and other lists for the same day are stored apart.
    ''' </summary>
    Private Sub GetDodate()
        Try
            Dim FileName As String = ""
            Dim DoTarget As String = ""
            Dim dts As String = ComboBox1._SelectStr
            If Me.SetDoCom <> "CN" Then
                FileName = (dts & ".txt")
            Else
                FileName = ("CN" & dts & ".txt")
            End If
            ' A cached file skips the download and drives Down_DownPro directly with the Downed
            ' stage on the UI thread.
            If Ford.blnFileExist(TxtPath & "\" & FileName) Then
                Down_DownPro(FileName, "Downed", 100, 100, 100)
            Else
                Ford.BuildFord(TxtPath)
                TxtPath = TxtPath & "\"
                If Not Me.SetDoCom = "CN" Then
                    ' The selected yyyy-MM-dd date is reformatted to month-day-year without a
                    ' leading zero on the month to build the remote file name.
                    Dim d As String = Format(CDate(dts), "M-dd-yyyy").ToString
                    DoTarget = ("http://www.namejet.com/download/" & (d & ".txt"))
                    Dim DDL1 As New CyvoTo.DownLoad(DoTarget, TxtPath, FileName)
                    AddHandler DDL1.DownPro, AddressOf Down_DownPro
                    Dim Thread1 As New Thread(AddressOf DDL1.DownStar)
                    Thread1.Start()
                Else
                    Dim CnList As New GetCnSer(DelUrl, dts)
                    AddHandler CnList.Myevents, AddressOf Ctime_Myevents
                    Dim Thread3 As New Thread(AddressOf CnList.runByAct)
                    Thread3.Start()
                End If

            End If

          
        Catch ex As Exception
        End Try
    End Sub
   
    ''' <summary>
    ''' GetCnSer progress uses the same five-argument shape as the downloader, so it is simply
    ''' passed on to Down_DownPro.
    ''' </summary>
    Private Sub Ctime_Myevents(file As Object, stag As Object, total As Object, recive As Object, prov As Object)
        Try
            Dim dts As String = ComboBox1._SelectStr
            Down_DownPro(file, stag, total, recive, prov)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Runs on whichever thread raised the event; Downing is marshalled to the UI with Invoke,
    ''' while Downed only reads the button caption and starts the filter thread.
    ''' </summary>
    Private Sub Down_DownPro(file As Object, stag As Object, total As Object, recive As Object, prov As Object)
       
        Select Case stag
            Case "Downed"
                ' Each run creates a new Text, so the stop flag set by the button reaches the
                ' latest filter only. A download that ends after the stop starts no filter.
                If MyButton1.TextStr = "检索" Then Exit Select
                ' The filter reads the downloaded or cached file and receives the length,
                ' lowercase suffix and type codes built from the current selections.
                GetTxt = New CyvoTo.Text(TxtPath & "\" & file, "")
                GetTxt._StrLen = DoLen(SetDolen)
                GetTxt._StrSuff = LCase(SetDoCom)
                GetTxt._StrTyp = DoTyp(SetDoTyp)
                GetTxt._IsStop = False
                ' Handlers are attached to this fresh instance, so events from earlier filter
                ' objects are not routed here again.
                AddHandler GetTxt.MyEvent, AddressOf GetTxt_MyEvent
                AddHandler GetTxt.ReturnDo, AddressOf GetTxt_returnDo
                Dim thread As New Thread(AddressOf GetTxt.GetStrL)
                thread.Start()
            Case "Downing"
                Dim inds As New DownStag(AddressOf ShowTag)
                Me.Invoke(inds, file, stag, total, recive, prov)
        End Select
    End Sub
    ''' <summary>
    ''' Trims commas at both ends, splits on commas and replaces each label by its number in the
    ''' text; for example a selection of two-character and three-character labels separated by a
    ''' comma becomes "2,3".
    ''' </summary>
    Private Function DoLen(ByVal str As String) As String
        str = New MyReplace().TrimLR(str, ",")
        Dim strs As Array = Split(str, ",")
        Dim OstrS As String = str
        For o = 0 To UBound(strs)
            OstrS = OstrS.Replace(strs(o), GetDoLen(strs(o)))
        Next
        Return OstrS
    End Function

    Private Function DoTyp(ByVal str As String) As String
        str = New MyReplace().TrimLR(str, ",")
        Dim strs As Array = Split(str, ",")
        Dim OstrS As String = str
        For o = 0 To UBound(strs)
            OstrS = OstrS.Replace(strs(o), GetDoTyp(strs(o)))
        Next
        Return OstrS

    End Function
    ''' <summary>
    ''' A label not listed falls out of the Select and returns the Integer default 0.
    ''' </summary>
    Private Function GetDoTyp(ByVal str As String) As Integer
        Select Case str
            Case "纯数字"
                Return 1
            Case "纯字母"
                Return 2
            Case "混合型"
                Return 3
        End Select
    End Function
    ''' <summary>
    ''' Any label not listed, including the last combo entry, yields 100.
    ''' </summary>
    Private Function GetDoLen(ByVal str As String) As Integer
        Select Case str
            Case "全部"
                Return 0
            Case "两位"
                Return 2
            Case "三位"
                Return 3
            Case "四位"
                Return 4
            Case "五位"
                Return 5
            Case "六位"
                Return 6
            Case "七位"
                Return 7
            Case "八位"
                Return 8
            Case "九位"
                Return 9
            Case "十位"
                Return 10
            Case "十一"
                Return 11
            Case "十二"
                Return 12
            Case "十三"
                Return 13
            Case "十四"
                Return 14
            Case "十五"
                Return 15
            Case "十六"
                Return 16
            Case "十七"
                Return 17
            Case "十八"
                Return 18
            Case Else
                Return 100
        End Select

    End Function
    ''' <summary>
    ''' Raised from the filter thread, so both cases go through Invoke; the Downing case passes 1
    ''' for progress and received, so the label shows 1%.
    ''' </summary>
    Private Sub GetTxt_MyEvent(ByVal act As String, ByVal str As String)
        Dim inds As New DownStag(AddressOf ShowTag)
        Select Case act
            Case "ReTemp"

                Me.Invoke(inds, str, "ReTemp", 0, 0, 0)
            Case "Downing"


                Me.Invoke(inds, "", act, 1, 1, 1)
        End Select
    End Sub
    ''' <summary>
    ''' Matches ShowTag so progress text can be marshalled onto the UI thread.
    ''' </summary>
    Delegate Sub DownStag(ByVal file As String, ByVal stag As String, ByVal total As Double, ByVal recive As Double, ByVal prov As Integer)

    ''' <summary>
    ''' Add inserts a new row and Edit updates an existing one; Invoke blocks the filter thread
    ''' until the grid call finishes, which keeps rows in arrival order.
    ''' </summary>
    Private Sub GetTxt_returnDo(ByVal a As String, ByVal d As D_info)
        Try

            Select Case a
                Case "Add"
                    Dim inds As New DelegateHandler(AddressOf AddList)
                    Me.Invoke(inds, d)
                Case "Edit"
                    Dim inds1 As New DelegateHandler(AddressOf FillList)
                    Me.Invoke(inds1, d)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub AddList(ByVal D As CyvoTo.D_info)
        Try
            GridView1.AddValue(D)
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    Private Sub FillList(ByVal D As CyvoTo.D_info)
        Try
            ' Outside IsOver mode the action text follows the status explanation; in IsOver mode
            ' the record is passed on with the action it already has.
            If Not IsOver Then
                If D.DoStaStr = "可以抢注" Then
                    D.Action = "添加到抢注列表"
                Else
                    D.Action = "无法抢注"
                End If
            End If
            GridView1.EditValueRush(D)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only these two stages change the label; any other stage value leaves it as it was.
    ''' </summary>
    Private Sub ShowTag(ByVal file As String, ByVal stag As String, ByVal total As Double, ByVal recive As Double, ByVal prov As Integer)
        Select Case stag
            Case "ReTemp"
                TagLabel.Text = (file)
            Case "Downing"
                ' prov is shown as the percentage and recive as the raw received count.
                TagLabel.Text = ("数据获取中：" & prov & "%，已经接收：" & recive)
        End Select
    End Sub
    Private Sub TagLabel_Click(sender As Object, e As EventArgs) Handles TagLabel.Click

    End Sub

    Delegate Sub DelegateHandler(ByVal DoName As CyvoTo.D_info)


    ''' <summary>
    ''' Forwards the grid's registration request to whoever hosts this control.
    ''' </summary>
    Private Sub GridView1_RegDomian(d As String) Handles GridView1.RegDomian
        RaiseEvent RegDomian(d)
    End Sub
End Class
