Imports System.Threading

''' <summary>
''' The main window: LeftMenu on the left and, right of it, the panel of the menu title last
''' clicked. Titles without a panel leave the content as it is.
''' </summary>
Public Class MainForm
    Inherits Form
    Friend WithEvents LeftMenu1 As New RenteRix.LeftMenu With {.Dock = DockStyle.Left}
    Friend Content As New Panel With {.Dock = DockStyle.Fill}
    Public Delegate Sub ShowHandler(ByVal re As String)

    Public Sub New()
        Me.Text = "域名查询注册"
        Me.Size = New Size(1180, 720)
        Me.Controls.Add(Content)
        Me.Controls.Add(LeftMenu1)
    End Sub

    Private Sub LeftMenu1_MyEvents(ByVal Title As String) Handles LeftMenu1.MyEvents
        Dim Panel As Object
        Select Case Title
            Case "单个域名查询" : Panel = New SingelDomain
            Case "规则生成查询" : Panel = New RuleDo
            Case "数字组合查询" : Panel = New Number
            Case "批量输入查询" : Panel = New ReplaceDo
            Case "百科词条查询" : Panel = New Baidu
            Case "双拼组合查询" : Panel = New Pinyin With {._StrType = PyTyp._FullFixed}
            Case "三拼组合查询" : Panel = New Pinyin With {._StrType = PyTyp._FullFlow}
            Case "双英组合查询" : Panel = New Pinyin With {._StrType = PyTyp._KeyCode}
            Case "三英组合查询" : Panel = New Pinyin With {._StrType = PyTyp._SameWord}
            Case "联想生成查询" : Panel = New asso
            Case "域名批量估价" : Panel = New Gujia
            Case "待删域名查询" : Panel = New ReadyDel With {._IsOver = False}
            Case "过期域名捡漏" : Panel = New ReadyDel With {._IsOver = True}
            Case "抢注域名列表" : Panel = New RushDoList
            Case "通用版抢注机" : Panel = New RushDo
            Case "RESELLERCLUB" : Panel = New Reseller
            Case "万网版抢注机", "新网版抢注机", "中国数据版抢注", "定制版抢注机" : Panel = New RushApp With {._Tit = Title}
            Case "域名邮箱采集" : Panel = New EmailSearch With {._IsPhone = False}
            Case "手机采集发送" : Panel = New EmailSearch With {._IsPhone = True}
            Case Else : Exit Sub
        End Select
        Panel._IsLog = Account._IsLog
        Panel._IsVip = Account._IsVip
        Hook(Panel, "ReturnSoft", "ReturnSoft")
        Hook(Panel, "RegDomian", "RegDomian")
        ' The panel shown before is taken out but not disposed: a run it started may still hand it
        ' results from worker threads.
        Content.Controls.Clear()
        Panel.Dock = DockStyle.Fill
        Content.Controls.Add(Panel)
    End Sub

    ''' <summary>
    ''' Joins a panel's event, where it has one, to the handler of the same form here.
    ''' </summary>
    Private Sub Hook(ByVal Panel As Control, ByVal EventName As String, ByVal Handler As String)
        Dim Ev = Panel.GetType().GetEvent(EventName)
        If Ev IsNot Nothing Then Ev.AddEventHandler(Panel, [Delegate].CreateDelegate(Ev.EventHandlerType, Me, Handler))
    End Sub

    ''' <summary>
    ''' A panel's job needs a sign-in or the paid version.
    ''' </summary>
    Private Sub ReturnSoft(ByVal b As Boolean)
        If Not Account._IsLog Then
            MsgBox("请先登录您的账户后再使用此功能", MsgBoxStyle.OkOnly, "提示")
        Else
            MsgBox("此功能仅对正式版用户开放，请购买正式版", MsgBoxStyle.OkOnly, "提示")
        End If
    End Sub

    Private Sub RegDomian(ByVal d As String)
        Dim Reg As New CyvoTo.DomainRegApi(d)
        AddHandler Reg.MyReturn, AddressOf Reg_MyReturn
        Dim RegThread As New Thread(AddressOf Reg.RunRush)
        RegThread.Start()
    End Sub

    Private Sub Reg_MyReturn(ByVal re As String)
        Me.BeginInvoke(New ShowHandler(AddressOf ShowReturn), re)
    End Sub

    Private Sub ShowReturn(ByVal re As String)
        MsgBox(re, MsgBoxStyle.OkOnly, "域名注册")
    End Sub
End Class
