''' <summary>
''' Builds names by combining entries of two comma-separated lists according to a pattern code,
''' appends each suffix from a third list, and hands each name off for a background check. Combine
''' walks the lists in nested loops, throttling and honoring the pause and run flags between names.
''' DoQuery raises ReturnDo "Add", then queues a D_Quest on the thread pool whose ReDoinfo is
''' relayed as ReturnDo "Edit". EndClass fires when the loops finish.
''' </summary>
Public Class ByGroup
    ''' <summary>
    ''' Defaults kept by the parameterless constructor: with pattern AB and suffix .com they give 16
    ''' names, a1.com through d4.com.
    ''' </summary>
    Dim Str1 = "A,B,C,D"
    Dim Str2 = "1,2,3,4"
    Dim StrArr1 As Array = Split(Str1, ",")
    Dim StrArr2 As Array = Split(Str2, ",")
    Dim ACT As String = "AB"
    Dim Com As String = ".com"
    Dim ComArr As Array = Split(Com, ",")
    Private rulePause As Boolean = False
    ''' <summary>
    ''' Combine exits before its first name if this is False, so set _Isrun to True before calling it.
    ''' A stopped run raises no EndClass.
    ''' </summary>
    Dim AppIsRun As Boolean = False

    Public Event EndClass(ByVal re As Boolean)
    Public Event MyEvent(ByVal nReturn As D_info) '声明一个事件
    Public Event ReturnDo(ByVal act As String, ByVal Dinfo As D_info)

    Public Sub New()

    End Sub
    Public Property _Isrun() As Boolean
        Get
            Return AppIsRun
        End Get
        Set(ByVal value As Boolean)
            AppIsRun = value
        End Set
    End Property
    Public Property _Pause() As Boolean
        Get
            Return rulePause
        End Get
        Set(ByVal value As Boolean)
            rulePause = value
        End Set
    End Property
    ''' <summary>
    ''' The suffix list keeps its default .com here; only the four-argument form replaces it.
    ''' </summary>
    Public Sub New(ByVal _str1 As String, ByVal _str2 As String, ByVal _ACT As String)
        StrArr1 = Split(_str1, ",")
        StrArr2 = Split(_str2, ",")
        ACT = _ACT
    End Sub
    Public Sub New(ByVal _str1 As String, ByVal _str2 As String, ByVal _ACT As String, ByVal _Com As String)
        StrArr1 = Split(_str1, ",")
        StrArr2 = Split(_str2, ",")
        ACT = _ACT
        ComArr = Split(_Com, ",")
    End Sub
    Public Sub ForGroup(ByVal act As String)
        Select Case act
            Case "AB"

        End Select

    End Sub

    ''' <summary>
    ''' Runs on the caller's thread and blocks it for at least 100 ms per name, plus 10 seconds per
    ''' pause check.
    ''' </summary>
    Public Sub Combine()
        Dim RegOut As String = ""
        Dim Outf As String = ""
        Dim DoRun As String = ""

        For i As Integer = 0 To UBound(StrArr1)
            Dim Str3 As String = StrArr1(i)
            ' A pattern containing B pairs every A entry with every B entry; a B pattern matching
            ' no case below leaves RegOut as it was, empty on the first pass.
            If InStr(ACT, "B") > 0 Then
                For j As Integer = 0 To UBound(StrArr2)
                    Dim Str4 As String = StrArr2(j)
                    ' Example with A entry "x" and B entry "7": ABB gives x77, ABA gives x7x, ABBA
                    ' gives x77x.
                    Select Case ACT
                        Case "AB"
                            RegOut = Str3 + Str4

                        Case "A-B"
                            RegOut = Str3 + "-" + Str4
                        Case "ABB"
                            RegOut = Str3 + Str4 + Str4
                        Case "AAB"
                            RegOut = Str3 + Str3 + Str4

                        Case "ABA"
                            RegOut = Str3 + Str4 + Str3
                        Case "ABBB"
                            RegOut = Str3 + Str4 + Str4 + Str4
                        Case "AABB"
                            RegOut = Str3 + Str3 + Str4 + Str4

                        Case "AAAB"
                            RegOut = Str3 + Str3 + Str3 + Str4

                        Case "ABAB"
                            RegOut = Str3 + Str4 + Str3 + Str4

                        Case "ABAA"
                            RegOut = Str3 + Str4 + Str3 + Str3

                        Case "AABA"
                            RegOut = Str3 + Str3 + Str4 + Str3

                        Case "ABBA"
                            RegOut = Str3 + Str4 + Str4 + Str3

                    End Select
                    For k As Integer = 0 To UBound(ComArr)
                        Dim ComStr As String = ComArr(k)
                        ' Empty suffixes, as from a trailing comma in the suffix list, are
                        ' skipped.
                        If ComStr = "" Then Continue For
                        ' The whole name is lowercased here, so "A", "1" and .com give a1.com.
                        DoRun = LCase(RegOut + ComStr)
                        System.Threading.Thread.Sleep(100)
                        If AppIsRun = False Then Exit Sub
                        ' While paused the flags are polled every 10 seconds, so a resume or stop
                        ' can lag by up to that long.
                        While rulePause = True
                            System.Threading.Thread.Sleep(10000)
                            Debug.Print("000000")
                            If AppIsRun = False Then Exit Sub
                        End While
                        DoQuery(DoRun)
                    Next
                Next
            Else
                ' Without B only A entries are used; only AAA and AAAA set RegOut, so any other
                ' such code yields just the suffix.
                If ACT = "AAA" Then
                    RegOut = Str3 + Str3 + Str3
                End If

                If ACT = "AAAA" Then
                    RegOut = Str3 + Str3 + Str3 + Str3
                End If

                For k As Integer = 0 To UBound(ComArr)
                    ' Only the suffix is lowercased on this branch, so "X" with AAA gives XXX.com.
                    Dim ComStr As String = LCase(ComArr(k))

                    If ComStr = "" Then Continue For
                    DoRun = RegOut + ComStr
                    System.Threading.Thread.Sleep(100)
                    Debug.Print(DoRun)
                    If AppIsRun = False Then Exit Sub
                    While rulePause = True
                        System.Threading.Thread.Sleep(10000)
                        Debug.Print("111111")
                        If AppIsRun = False Then Exit Sub
                    End While
                    DoQuery(DoRun)
                Next
            End If


        Next
        ' Raised once every check is queued, not once they finish, so Edit events can still arrive
        ' afterwards.
        RaiseEvent EndClass(True)
        Debug.Print(Outf)
    End Sub
    Private Sub DoQuery(ByVal NowDo As String)
        Dim One As New D_info(NowDo)
        ' Add is raised before the check is queued, so a listener sees each name before its Edit.
        RaiseEvent ReturnDo("Add", One)

        Dim Doth As New D_Quest(NowDo)
        ' Attached before queuing so no ReDoinfo from DoMainIsReg is missed; Edit runs on
        ' whichever thread raises it, which may be a pool thread.
        AddHandler Doth.ReDoinfo, AddressOf Doth_ReDoinfo
        System.Threading.ThreadPool.QueueUserWorkItem(AddressOf Doth.DoMainIsReg)
    End Sub

    Private Sub Doth_ReDoinfo(ByVal DoIni As D_info)
        RaiseEvent ReturnDo("Edit", DoIni)
    End Sub

End Class
