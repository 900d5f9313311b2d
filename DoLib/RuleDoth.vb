Imports System.Threading
Imports System.Windows.Forms

Public Class RuleDoth
    Dim InputStr As String = ""
    Dim myDoCmd As New domain
    ''' <summary>
    ''' Product of the option counts per group, e.g. groups of 3 and 4 options give 12; it starts at
    ''' 1 and is never reset.
    ''' </summary>
    Dim AllDoNums As Double = 1
    Dim AppIsRun As Boolean = False '时候正在运行
    ''' <summary>
    ''' AllRun starts paused, sleeping 1 s per pass until _RulePause is cleared; _AppIsRun must be
    ''' True beforehand or the loop exits on its first check.
    ''' </summary>
    Dim rulePause As Boolean = True  '是否暂停
    Dim IncBd As Boolean = False
    Public Event MyEvent(ByVal ReType As String, ByVal nReturn As String)
    Public Event ReturnDo(ByVal act As String, ByVal Dinfo As DoInfo)

    Sub New()

    End Sub
    Sub New(ByVal str As String)
        InputStr = ReplaceK(str)
    End Sub
    Public Property _AppIsRun() As Boolean
        Get

            Return AppIsRun
        End Get
        Set(ByVal value As Boolean)

            AppIsRun = value
        End Set
    End Property

    Public Property _RulePause() As Boolean
        Get

            Return rulePause
        End Get
        Set(ByVal value As Boolean)
            rulePause = value
        End Set
    End Property
    Public Property _IncBd() As Boolean
        Get

            Return IncBd
        End Get
        Set(ByVal value As Boolean)
            IncBd = value
        End Set
    End Property
    Public Sub AllRun()
        Dim str As String = ""
        Dim KeyR As String = ""
        Dim Vu As Array
        ' One row per group and one column per option; an empty string marks the end of a group's
        ' options, and each group holds at most 1501 options.
        Dim DoArray(70, 1500) As String
        Dim DoName(70) As Integer
        Dim PT As Integer = 0

        Dim Vn As Array
        Dim Str_L As String = myDoCmd.ChgStr(InputStr)
        If myDoCmd.vilidate(Str_L) Then
            ' After ChgStr, groups are separated by "|" and options by ",", e.g. "a,b|x,y".
            Vn = Split(Str_L, "|")
            PT = UBound(Vn)
            ReDim DoArray(PT, 1500)
            For i As Integer = 0 To PT
                For ii As Integer = 0 To 1500
                    DoArray(i, ii) = ""
                Next
            Next
            ReDim DoName(PT)
            For i As Integer = 0 To PT
                Application.DoEvents()
                DoName(i) = 0
                Vu = Split(Vn(i), ",")
                AllDoNums = AllDoNums * (UBound(Vu) + 1)
                For u1 As Integer = 0 To UBound(Vu)
                    DoArray(i, u1) = Vu(u1)
                Next
            Next

            ' DoName works like an odometer of option indexes. For "a,b|x,y" the passes give ax,
            ' ay, then an empty slot resets the last group to -1 (0 after the increment below) and
            ' advances the first, giving bx, by; once the first group reaches an empty slot the
            ' loop ends. An empty option such as "a,,b" ends its group early.
            While DoArray(0, DoName(0)) <> ""
                If AppIsRun = False Then
                    Exit While

                End If
                If rulePause Then
                    Thread.Sleep(1000)
                Else


                    str = ""
                    For i As Integer = 0 To PT

                        Application.DoEvents()
                        If DoArray(i, DoName(i)) <> "" Then
                            str &= DoArray(i, DoName(i))
                        Else
                            str = ""
                            If i > 0 Then

                                For y As Integer = i To PT
                                    DoName(y) = 0
                                Next
                                DoName(PT) = -1
                                DoName(i - 1) += 1
                            End If
                            Exit For
                        End If
                    Next

                    DoName(PT) += 1


                    If str <> "" Then
                        Dim Dinfo As New DoInfo(str)
                        ' "Add" is raised before the query; DomainQ runs on a pool thread and its
                        ' result arrives later as "Edit" through Doth_ReDoinfo, so Edit events
                        ' come from pool threads in any order.
                        RaiseEvent ReturnDo("Add", Dinfo)


                        Dim dothq As New DomainQ(str)
                        AddHandler dothq.ReDoinfo, AddressOf Doth_ReDoinfo
                        ThreadPool.QueueUserWorkItem(AddressOf dothq.DoMainIsReg)


                    End If
                    Thread.Sleep(30)

                End If
            End While
            ' "#RunOver#" is raised both on normal completion and when _AppIsRun is cleared, but
            ' not when vilidate rejects the input.
            AppIsRun = False
            RaiseEvent MyEvent("#RunOver#", "")
        End If
    End Sub
    Private Sub Doth_ReDoinfo(ByVal re As DoInfo)
        RaiseEvent ReturnDo("Edit", re)
        ' With _IncBd set, each finished query is also queued to BaiduLink, whose result raises a
        ' second "Edit" for the same DoInfo.
        If IncBd = True Then
            Dim DoCmd_Bd As New BaiduLink(re)
            AddHandler DoCmd_Bd.Return_Do, AddressOf Bd_Return_Do
            ThreadPool.QueueUserWorkItem(AddressOf DoCmd_Bd.GetAll)
        End If

    End Sub
    Private Sub Bd_Return_Do(ByVal re As DoInfo)
        ' Exceptions thrown by ReturnDo handlers are swallowed here so they do not escape onto the
        ' pool thread.
        Try
            RaiseEvent ReturnDo("Edit", re)
        Catch ex As Exception

        End Try

    End Sub
End Class
