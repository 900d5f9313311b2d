''' <summary>
''' Expands a pattern of "|"-separated groups, each a comma-separated list of choices, into every
''' combination that takes one choice per group in order. It queues a D_Quest check on the thread
''' pool for each resulting name. AllRun, NewRun and InputRun share this odometer walk. The caller
''' must set _AppIsRun to True first, since each loop leaves at once when it is False, and may set
''' _RulePause to hold it. Every name is announced through ReturnDo "Add", and each check result
''' comes back through Doth_ReDoinfo as "Edit". A finished or stopped walk clears _AppIsRun and
''' raises MyEvent "#RunOver#".
''' </summary>
Public Class RuleDoth
    Private InputStr As String = ""

    Public Event MyEvent(ByVal ReType As String, ByVal nReturn As String)
    Public Event ReturnDo(ByVal act As String, ByVal Dinfo As D_info)
    Private myDoCmd As New MyReplace
    ''' <summary>
    ''' Product of the group sizes, multiplied in by AllRun and InputRun: groups "a,b|x,y,z" give
    ''' 1*2*3 = 6. It starts at 1 and nothing shown resets it, so a second run on the same instance
    ''' multiplies on top of the first.
    ''' </summary>
    Private AllDoNums As Double = 1
    ''' <summary>
    ''' Read by the loops on every pass but written from outside through _AppIsRun, so setting it
    ''' False stops the walk after the current pass.
    ''' </summary>
    Dim AppIsRun As Boolean = False
    ''' <summary>
    ''' While True, each pass sleeps one second and moves no index, so the walk resumes at the same
    ''' combination.
    ''' </summary>
    Dim rulePause As Boolean = False
    ''' <summary>
    ''' When True, each check result is also handed to BaiduLink in Doth_ReDoinfo.
    ''' </summary>
    Dim IncBd As Boolean = False
    Public Sub New()

    End Sub

    Public Sub New(ByVal str As String)
        ' Cleaned once here. Each run then transforms it with ChgStr and stops if validate rejects
        ' the result.
        InputStr = myDoCmd.ReplaceK(str)
    End Sub

    Property _AppIsRun As Boolean
        Get
            Return AppIsRun
        End Get
        Set(value As Boolean)
            AppIsRun = value
        End Set
    End Property

    Property _RulePause As Boolean
        Get
            Return rulePause
        End Get
        Set(ByVal value As Boolean)
            rulePause = value
        End Set
    End Property

    Property _IncBd As Boolean
        Get
            Return IncBd
        End Get
        Set(value As Boolean)
            IncBd = value
        End Set
    End Property

    ''' <summary>
    ''' Fills AllDo with one row per group and "" after each group's last choice, and keeps one
    ''' index per group in DoindNO, so the first empty cell in a row marks its end. If validate
    ''' fails, it returns without raising "#RunOver#" and leaves _AppIsRun as it was.
    ''' </summary>
    Public Sub AllRun()
        Try
            Dim OneDo, ResultStr, TestStr As String
            OneDo = ""
            ResultStr = ""
            ' Redimensioned below to one row per group. With 1501 columns a group can hold at most
            ' 1500 choices, since an index of 1501 throws and lands in the Catch.
            Dim AllDo(70, 1500) As String
            Dim DoindNO(70) As Integer
            Dim UBD As Integer = 0
            TestStr = myDoCmd.ChgStr(InputStr)
            If (myDoCmd.validate(TestStr) = False) Then
                Exit Sub
            Else
                ' For "a,b|x,y" this gives UBD = 1, row 0 = a, b and row 1 = x, y.
                Dim TestList = Split(TestStr, "|")
                UBD = UBound(TestList)
                ReDim AllDo(UBD, 1500)
                For i As Integer = 0 To UBD
                    For j As Integer = 0 To 1500
                        AllDo(i, j) = ""
                    Next
                Next
                ReDim DoindNO(UBD)
                For i As Integer = 0 To UBD
                    DoindNO(i) = 0
                    Dim TestTemp = Split(TestList(i), ",")
                    AllDoNums = AllDoNums * (UBound(TestTemp) + 1)
                    For j As Integer = 0 To UBound(TestTemp)
                        ' An empty choice, such as the middle of "a,,b", is stored as "" and so
                        ' ends that row early; b is never used.
                        AllDo(i, j) = TestTemp(j)
                    Next
                Next
            End If

            ' Runs until group 0's index points past its last choice. For "a,b|x,y" the passes
            ' yield ax, ay, an empty carry pass, bx, by and another carry pass. At that point
            ' DoindNO(0) = 2 reads "" and the loop ends.
            While AllDo(0, DoindNO(0)) <> ""
                If (AppIsRun = False) Then
                    Exit While
                End If
                ' Pausing skips the rest of the pass, so no index moves until _RulePause is
                ' cleared.
                If rulePause Then
                    Threading.Thread.Sleep(1000)
                    Debug.Print("MD5Y")
                    Continue While
                End If
                OneDo = ""
                ' Concatenates the choice at each group's current index, in group order.
                For k As Integer = 0 To UBD
                    If AllDo(k, DoindNO(k)) <> "" Then
                        OneDo = OneDo & AllDo(k, DoindNO(k))
                    Else
                        OneDo = ""
                        If (k >= 1) Then
                            ' Groups from k on restart at 0, but the last group is set to -1
                            ' because the increment after the loop brings it back to 0. Group k -
                            ' 1 then advances, and if it runs past its own end, the next pass
                            ' carries again.
                            For kk As Integer = k To UBD
                                DoindNO(kk) = 0
                            Next
                            DoindNO(UBD) = -1
                            DoindNO(k - 1) = DoindNO(k - 1) + 1
                        End If
                        Exit For
                    End If
                Next
                ' The last group is the fastest-moving digit of the odometer; with a single group,
                ' this step alone walks the list.
                DoindNO(UBD) = DoindNO(UBD) + 1

                If OneDo <> "" Then
                    ' Only a name with no dot at all gets ".com", so "ab" becomes "ab.com" while
                    ' "ab.net" stays as it is.
                    If InStr(OneDo, ".") <= 0 Then
                        OneDo = OneDo & ".com"
                    End If
                    Dim InputD As D_info
                    InputD = New D_info(OneDo)
                    ' Listeners see the name as "Add" before its check is queued, so the "Edit"
                    ' for it comes later.
                    RaiseEvent ReturnDo("Add", InputD)
                    Dim temp As D_Quest = New D_Quest(OneDo)
                    ' The handler is attached before queuing so that a result raised by
                    ' DoMainIsReg is not missed.
                    AddHandler temp.ReDoinfo, AddressOf Doth_ReDoinfo
                    Threading.ThreadPool.QueueUserWorkItem(AddressOf temp.DoMainIsReg)
                End If
                ' Throttles queuing to about ten names per second, and also delays the empty carry
                ' passes.
                System.Threading.Thread.Sleep(100)
            End While
            '我是完成的分割线
            _AppIsRun = False
            ' Reached both when the walk ends and when _AppIsRun was cleared. An exception skips
            ' it and goes to the Catch, which shows an input-error dialog and leaves _AppIsRun
            ' unchanged.
            RaiseEvent MyEvent("#RunOver#", "")
        Catch ex As Exception
            Debug.Print(ex.ToString)
            MsgBox("出现输入错入，请检查你的输入", MsgBoxStyle.OkCancel, "警告提示")
        End Try
    End Sub
    ''' <summary>
    ''' Same walk as AllRun, but each group is kept as its own Split array in DoArray and ends at
    ''' its UBound rather than at an empty cell. So groups have no 1500 cap, empty choices such as
    ''' in "a,,b" are kept as empty parts, and AllDoNums is left alone.
    ''' </summary>
    Public Sub NewRun()
        Try
            Dim OneDo, ResultStr, TestStr As String
            OneDo = ""
            ResultStr = ""
            Dim AllDo(70, 1500) As String
            Dim DoindNO(70) As Integer
            Dim DoArray(70) As Array
            Dim UBD As Integer = 0
            TestStr = myDoCmd.ChgStr(InputStr)
            Debug.Print(TestStr)
            If (myDoCmd.validate(TestStr) = False) Then
                Exit Sub
            Else
                Dim TestList = Split(TestStr, "|")
                UBD = UBound(TestList)
                ReDim AllDo(UBD, 1500)
                ReDim DoindNO(UBD)
                ReDim DoArray(UBD)
                For i As Integer = 0 To UBD
                    DoindNO(i) = 0
                    Debug.Print(TestList(i))
                    DoArray(i) = Split(TestList(i), ",")
                Next
            End If
            Debug.Print(UBound(DoArray(0)) & "<" & DoindNO(0))
            ' Stops once group 0's index passes its last element; for "a,b|x,y" that happens when
            ' DoindNO(0) reaches 2.
            While UBound(DoArray(0)) >= DoindNO(0)
                Debug.Print(Now)
                If (AppIsRun = False) Then
                    Exit While
                End If
                If rulePause Then
                    Threading.Thread.Sleep(1000)
                    Debug.Print("MD5Y")
                    Continue While
                End If
                OneDo = ""
                For k As Integer = 0 To UBD
                    Debug.Print(UBound(DoArray(k)) & " >= " & DoindNO(k))
                    ' An index in range appends that element; one out of range triggers the same
                    ' carry as in AllRun.
                    If UBound(DoArray(k)) >= DoindNO(k) Then
                        OneDo = OneDo & DoArray(k).GetValue(DoindNO(k))
                    Else
                        OneDo = ""
                        If (k >= 1) Then
                            For kk As Integer = k To UBD
                                DoindNO(kk) = 0
                            Next
                            DoindNO(UBD) = -1
                            DoindNO(k - 1) = DoindNO(k - 1) + 1
                        End If
                        Exit For
                    End If
                    Debug.Print(OneDo)
                Next
                DoindNO(UBD) = DoindNO(UBD) + 1

                If OneDo <> "" Then
                    If InStr(OneDo, ".") <= 0 Then
                        OneDo = OneDo & ".com"
                    End If
                    Dim InputD As D_info
                    InputD = New D_info(OneDo)
                    RaiseEvent ReturnDo("Add", InputD)
                    Dim temp As D_Quest = New D_Quest(OneDo)
                    AddHandler temp.ReDoinfo, AddressOf Doth_ReDoinfo
                    Threading.ThreadPool.QueueUserWorkItem(AddressOf temp.DoMainIsReg)
                End If
                System.Threading.Thread.Sleep(100)
            End While
            '我是完成的分割线
            _AppIsRun = False
            RaiseEvent MyEvent("#RunOver#", "")
        Catch ex As Exception
            Debug.Print(ex.ToString)
            MsgBox("出现输入错入，请检查你的输入", MsgBoxStyle.OkCancel, "警告提示")
        End Try
    End Sub

    ''' <summary>
    ''' Same walk and checks as AllRun, except that its Catch shows the dialog without printing the
    ''' exception.
    ''' </summary>
    Public Sub InputRun()
        Try
            Dim OneDo, ResultStr, TestStr As String
            OneDo = ""
            ResultStr = ""
            Dim AllDo(70, 1500) As String
            Dim DoindNO(70) As Integer
            Dim UBD As Integer = 0
            TestStr = myDoCmd.ChgStr(InputStr)
            If (myDoCmd.validate(TestStr) = False) Then
                Exit Sub
            Else
                Dim TestList = Split(TestStr, "|")
                UBD = UBound(TestList)
                ReDim AllDo(UBD, 1500)
                For i As Integer = 0 To UBD
                    For j As Integer = 0 To 1500
                        AllDo(i, j) = ""
                    Next
                Next
                ReDim DoindNO(UBD)
                For i As Integer = 0 To UBD
                    DoindNO(i) = 0
                    Dim TestTemp = Split(TestList(i), ",")
                    AllDoNums = AllDoNums * (UBound(TestTemp) + 1)
                    For j As Integer = 0 To UBound(TestTemp)
                        AllDo(i, j) = TestTemp(j)
                    Next
                Next
            End If

            While AllDo(0, DoindNO(0)) <> ""
                If (AppIsRun = False) Then
                    Exit While
                End If
                If rulePause Then
                    Threading.Thread.Sleep(1000)
                    Debug.Print("MD5Y")
                    Continue While
                End If
                OneDo = ""
                For k As Integer = 0 To UBD
                    If AllDo(k, DoindNO(k)) <> "" Then
                        OneDo = OneDo & AllDo(k, DoindNO(k))
                    Else
                        OneDo = ""
                        If (k >= 1) Then
                            For kk As Integer = k To UBD
                                DoindNO(kk) = 0
                            Next
                            DoindNO(UBD) = -1
                            DoindNO(k - 1) = DoindNO(k - 1) + 1
                        End If
                        Exit For
                    End If
                Next
                DoindNO(UBD) = DoindNO(UBD) + 1

                If OneDo <> "" Then
                    If InStr(OneDo, ".") <= 0 Then
                        OneDo = OneDo & ".com"
                    End If
                    Dim InputD As D_info
                    InputD = New D_info(OneDo)
                    RaiseEvent ReturnDo("Add", InputD)
                    Dim temp As D_Quest = New D_Quest(OneDo)
                    AddHandler temp.ReDoinfo, AddressOf Doth_ReDoinfo
                    Threading.ThreadPool.QueueUserWorkItem(AddressOf temp.DoMainIsReg)
                End If
                System.Threading.Thread.Sleep(100)
            End While
            '我是完成的分割线
            _AppIsRun = False
            RaiseEvent MyEvent("#RunOver#", "")
        Catch ex As Exception
            MsgBox("出现输入错入，请检查你的输入", MsgBoxStyle.OkCancel, "警告提示")
        End Try
    End Sub
    ''' <summary>
    ''' Handles each D_Quest's ReDoinfo by forwarding the result as "Edit". With _IncBd set, it also
    ''' queues a BaiduLink lookup, whose result arrives as a second "Edit" through Bd_Return_Do. It
    ''' runs on whatever thread D_Quest raises the event from.
    ''' </summary>
    Private Sub Doth_ReDoinfo(ByVal re As D_info)
        RaiseEvent ReturnDo("Edit", re)
        If IncBd Then
            Dim BD As BaiduLink = New BaiduLink(re)
            AddHandler BD.Return_Do, AddressOf Bd_Return_Do
            Threading.ThreadPool.QueueUserWorkItem(Sub() BD.GetAll)
        End If
    End Sub
    ''' <summary>
    ''' Exceptions thrown by ReturnDo handlers are swallowed here, so a failing listener does not
    ''' propagate into the BaiduLink code that raised Return_Do.
    ''' </summary>
    Private Sub Bd_Return_Do(ByVal re As D_info)
        Try
            RaiseEvent ReturnDo("Edit", re)
        Catch ex As Exception

        End Try

    End Sub


End Class
