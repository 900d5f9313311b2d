''' <summary>
''' Drives repeated, paced passes over a shared list of domain names. Run sleeps one second per
''' entry, and once enough passes have built up it hands an entry to a DomainQ on the thread pool.
''' DomainQ answers through ReDoinfo into Doth_ReDoinfo, which raises RunRush for rushable domains
''' and removes the others from the list. Run returns when the list is empty, or right after a
''' dispatch if IsRun is false.
''' </summary>
Public Class RushCheck
    Private DoList As ArrayList
    Private IsRun As Boolean = True
    Private NowDay As Date = Now
    Public Event MyReturn(ByVal str As String)
    Public Event RunRush(ByVal D As String)
    Public Sub New()

    End Sub
    Public Property _IsRun() As Boolean
        Get
            Return IsRun
        End Get
        Set(ByVal value As Boolean)
            IsRun = value
        End Set
    End Property
    Public Property _NowDay() As Date
        Get
            Return NowDay
        End Get
        Set(ByVal value As Date)
            NowDay = value
        End Set
    End Property
    Public Sub New(ByVal Dl As ArrayList)

        DoList = Dl

    End Sub
    ''' <summary>
    ''' 每秒提交一个抢注请求
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Run()
        Dim DoTime As Integer = 0
        ' Whole days between now and NowDay, made absolute so a past date and a future date both
        ' count; with the default NowDay this is 0.
        Dim SetWait As Integer = Math.Abs(DateDiff(DateInterval.Day, Now(), NowDay))
        Do Until DoList.Count < 1

            DoTime += 1
            For i As Integer = 0 To DoList.Count - 1
                Try
                    System.Threading.Thread.Sleep(1000)
                    ' With SetWait 2, passes 1 and 2 only report queueing. On pass 3 one entry is
                    ' dispatched, and resetting DoTime makes the later entries in that pass report
                    ' again, so one entry goes out every SetWait+1 passes.
                    If DoTime > SetWait Then
                        Dim D As New DomainQ(DoList.Item(i).ToString)
                        AddHandler D.ReDoinfo, AddressOf Doth_ReDoinfo
                        Threading.ThreadPool.QueueUserWorkItem(AddressOf D.DoMainIsRush)
                        DoTime = 0
                        If IsRun = False Then
                            Exit Sub
                        End If
                    Else
                        RaiseEvent MyReturn(DoList.Item(i).ToString & " 正在进行域名抢注排队……")
                    End If

                Catch ex As Exception

                End Try

            Next

        Loop


    End Sub
    ''' <summary>
    ''' 无法抢注的域名移出list
    ''' </summary>
    ''' <param name="D"></param>
    ''' <remarks></remarks>
    Private Sub Doth_ReDoinfo(ByVal D As DoInfo)
        If D.DoStaStr = "可以抢注" Then
            If D.Status = "no" Then
                RaiseEvent RunRush(D.Dname)
                RaiseEvent MyReturn(D.Dname & " 正在发送抢注请求")
            Else
                RaiseEvent MyReturn(D.Dname & " 正在进行域名抢注排队")
            End If
        Else
            DoList.Remove(D.Dname)
            RaiseEvent MyReturn(D.Dname & " 无法抢注，已退出查询列表")
        End If
    End Sub

End Class
