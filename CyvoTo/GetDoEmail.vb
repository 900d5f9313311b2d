''' <summary>
''' Splits a newline-separated list, removes duplicates, filters the entries, raises "Add" for each
''' one and queues a D_Quest lookup on the thread pool for either email or phone, depending on
''' _IsPhone. Results come back in Doth_ReDoinfo on pool threads and are passed on as "Edit". Unless
''' the caller is VIP, results with a long enough value are counted, and reaching 50 sets RunStop,
''' which ends the queuing loop. After that, further results are dropped. _IsPhone and _isVip are
''' read while Run is working, so they should be set before calling it.
''' </summary>
Public Class GetDoEmail
    Dim Darr As Array
    Private Da As String = ""
    ''' <summary>
    ''' RunStop is written by the result handler on a pool thread and read by the queuing loop in
    ''' ReplaceC.
    ''' </summary>
    Private RunStop As Boolean = False
    Public Event ReEmail(ByVal act As String, ByVal Dinfo As D_info)
    Private IsVip As Boolean = False
    ''' <summary>
    ''' Run does not reset RunNum, so a second Run on the same instance continues from the earlier
    ''' count.
    ''' </summary>
    Private RunNum As Integer = 0
    Private IsPhone As Boolean = False

    Public Property _IsPhone() As Boolean
        Get
            Return IsPhone
        End Get
        Set(ByVal value As Boolean)
            IsPhone = value
        End Set
    End Property

    Public Property _isVip() As Boolean
        Get
            Return IsVip
        End Get
        Set(ByVal value As Boolean)
            IsVip = value
        End Set
    End Property

    Public Sub New()
    End Sub
    Public Sub New(ByVal Dl As String)
        Da = Dl
    End Sub

    ''' <summary>
    ''' Run blocks its caller for the whole loop, with at least 100 ms per accepted entry; 200
    ''' entries take 20 s or more.
    ''' </summary>
    Public Sub Run()
        RunStop = False
        ReplaceC(Da, vbNewLine)
    End Sub


    Private Sub ReplaceC(ByVal str As String, ByVal o As String)
        Dim t As String = str
        Try
            ' The separator is vbNewLine (CR LF), so text that uses only LF stays as a single
            ' entry.
            Dim d As Array = Split(t, o)
            Dim list As New List(Of String)
            For Each temp As String In d
                list.Add(temp)
            Next
            '处理链接字符
            t = ""
            Dim temps As String = ""
            Dim Runi As Integer = 0
            ' Distinct queries a repeated entry only once. An entry is accepted only if it is
            ' longer than 3 characters and does not start or end with "." or "-"; "abc" and
            ' "-ab.com" are both skipped.
            For Each str_1 As String In list.Distinct
                If Len(str_1) > 3 Then
                    If Left(str_1, 1) = "." Or Left(str_1, 1) = "-" Or Right(str_1, 1) = "." Or Right(str_1, 1) = "-" Then
                        Continue For
                    End If
                    ' The stop flag is checked only before a new lookup is queued, so lookups
                    ' already queued still run and report.
                    If RunStop Then
                        Exit For
                    End If
                    Dim NowD As New D_info(str_1)
                    RaiseEvent ReEmail("Add", NowD)
                    System.Threading.Thread.Sleep(100)
                    Dim Dth As New D_Quest(str_1)
                    AddHandler Dth.ReDoinfo, New D_Quest.ReDoinfoEventHandler(AddressOf Doth_ReDoinfo)
                    If IsPhone Then
                        System.Threading.ThreadPool.QueueUserWorkItem(AddressOf Dth.GetDoPhone)
                    Else
                        System.Threading.ThreadPool.QueueUserWorkItem(AddressOf Dth.GetDoEmail)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Doth_ReDoinfo(ByVal re As D_info)

        ' VIP results skip all counting and are always forwarded.
        If IsVip = False Then
            If IsPhone Then
                ' A result counts only if its phone is longer than 10 characters or its email
                ' longer than 5. Shorter results are still forwarded as long as the limit has not
                ' been reached.
                If Len(re._Phone) > 10 Then
                    RunNum += 1
                End If
            Else
                If Len(re.Email) > 5 Then
                    RunNum += 1
                End If
            End If

            ' The 50th result is shown and RunNum raised to 51 with the message once; after that
            ' every result is dropped without an "Edit" event.
            If RunNum = 50 Then
                RaiseEvent ReEmail("Edit", re)
                RunNum += 1
                RunStop = True
                ' MsgBox blocks this pool thread until the user dismisses it.
                MsgBox("非VIP最多只能一次获取50个数据，请支持国产软件，请支持青山居士", MsgBoxStyle.OkOnly, "警告提示")
            End If

            If RunNum > 50 Then
                Exit Sub
            End If
        End If


        RaiseEvent ReEmail("Edit", re)
    End Sub

End Class
