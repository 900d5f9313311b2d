''' <summary>
''' Acts as a form-style control that fills a grid with price estimates for lines of text. On load
''' it sets up a three-column grid with one tab. The first button fetches a string from FordFn.GetAs
''' and processes it on a new thread, then puts the result into TextBox1 with commas turned into
''' line breaks. The second button splits that text into lines and queues a GetPrice lookup on the
''' thread pool for each line containing a dot. Each result is marshalled back to the UI thread and
''' added as a grid row. Both buttons first check IsVip and raise ReturnSoft instead of working when
''' it is False.
''' </summary>
Public Class Gujia

    Public Event ReturnSoft(ByVal b As Boolean)
    Dim FordFn As New CyvoTo.Ford

    Private IsVip As Boolean = False
    Public Property _IsVip() As Boolean
        Get
            Return Me.IsVip
        End Get
        Set(ByVal value As Boolean)
            Me.IsVip = value
            ' The setter also pushes the flag to GridView1, so the grid and this control stay in
            ' step.
            GridView1.IsVip = value
        End Set
    End Property

    Private IsLog As Boolean = False
    Public Property _IsLog() As Boolean
        Get
            Return Me.IsLog
        End Get
        Set(ByVal value As Boolean)
            Me.IsLog = value
        End Set
    End Property

    Private Sub Gujia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim HeaderColl As New List(Of DataGridViewTextBoxColumn)

        HeaderColl.Add(New DataGridViewTextBoxColumn With {.Name = "Id", .HeaderText = "序号"})

        HeaderColl.Add(New DataGridViewTextBoxColumn With {.Name = "DoName", .HeaderText = "域名列表"})

        HeaderColl.Add(New DataGridViewTextBoxColumn With {.Name = "Price", .HeaderText = "预估价格"})

        Dim TitList As New ArrayList
        TitList.Add("全部数据")

        GridView1._TabLi = TitList

        GridView1._SetHead = HeaderColl
        GridView1._ShowBar = False


    End Sub

    Private Sub MyButton1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Load


    End Sub

    Private Sub MyButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton1.Click
        Try

            If Me.IsVip = False Then  '没有软件 返回
                ' IsVip is always False at this point, so listeners only learn that the action was
                ' refused.
                RaiseEvent ReturnSoft(IsVip)

                Exit Sub
            End If

            Dim str As String = FordFn.GetAs

            ' An empty result means there is nothing to process, so no thread is started.
            If str = "" Then Exit Sub

            Dim t As New CyvoTo.Text(str) : AddHandler t.MyEvent, AddressOf Gettext_MyEvent

            ' GetStrC runs off the UI thread, and its MyEvent callback does too, which is why
            ' Gettext_MyEvent uses Invoke.
            Dim thread As New Threading.Thread(AddressOf t.GetStrC) : thread.Start()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Gettext_MyEvent(ByVal typ As String, ByVal re As String)

        ' Commas become CRLF so each item gets its own line, the format MyButton2_Click splits on;
        ' for example, "a.com,b.net" becomes two lines.
        re = New CyvoTo.MyReplace().ReplaceC(re, ",", vbCrLf)
        Me.Invoke(New LoadHandler(AddressOf LoadFile), re)

    End Sub
    Public Delegate Sub LoadHandler(ByVal str As String)
    Private Sub LoadFile(ByVal re As String)
        TextBox1._Text = re
    End Sub

    Private Sub MyButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyButton2.Click
        If Me.IsVip = False Then  '没有软件 返回
            RaiseEvent ReturnSoft(IsVip)

            Exit Sub
        End If

        ' Each line is one candidate, and lines without a dot, including blank ones from a
        ' trailing CRLF, are skipped below.
        Dim s As Array = Split(TextBox1._Text, vbCrLf)

            For i As Integer = 0 To UBound(s)
                Dim url As String = s(i)
                If InStr(url, ".") > 0 Then
                Dim Quest As New CyvoTo.D_Quest(url) : AddHandler Quest.ReDoinfo, AddressOf ReDoinfo
                ' Lookups run in parallel on the thread pool, so rows may arrive in any order.
                Threading.ThreadPool.QueueUserWorkItem(AddressOf Quest.GetPrice)
            End If

        Next

    End Sub

    Private Sub ReDoinfo(ByVal d As CyvoTo.D_info)

        Try


            Dim st As New DelegateHandlerRu(AddressOf AddList)
            ' Invoke blocks the pool thread until AddList has run on the UI thread, and any
            ' exception raised there is swallowed.
            Me.Invoke(st, d)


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
            GridView1.EditValue(D)

        Catch ex As Exception

        End Try


    End Sub
    Public Delegate Sub DelegateHandlerDo(ByVal str As CyvoTo.D_info)

    Public Delegate Sub DelegateHandlerRu(ByVal str As CyvoTo.D_info)

    Public Delegate Sub DelegateHandlerWo(ByVal str As CyvoTo.BaiKeC)


End Class
