''' <summary>
''' 查询未注册则返回 NO 信息，注册则返回域名|域名状态|域名创建时间|最后更新时间|有效期至的形式
''' </summary>
''' <remarks></remarks>
Public Class SingleDomain
    ''' <summary>
    ''' The input with CR, LF and spaces stripped; every query method sends it to myDoCmd and starts
    ''' its result line with it.
    ''' </summary>
    Private NowDomain As String = ""
    Private Source As String = ""
    Private myDoCmd As New domain
    Public Event MyEvent(ByVal nReturn As String)
    ''' <summary>
    ''' The query string ends in d_name=, so GetZgsj appends the domain directly.
    ''' </summary>
    Private ZgsjApi As String = "http://api.zgsj.com/agentserver/assist/?u_name=demo_agent&act=domaincheck&checkTime=20140719180905&checkSum=YOUR_CHECKSUM&d_name="
    Public Sub New(ByVal str As String)
        ' Example: "abc .com" followed by CR LF becomes "abc.com".
        NowDomain = Replace(Replace(Replace(str, vbCr, ""), vbLf, ""), " ", "")
    End Sub
    ''' <summary>
    ''' the paras are (Domainame,DoWhoisDefineDll.dll Address)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal str As String, ByVal s As String)
        NowDomain = Replace(Replace(Replace(str, vbCr, ""), vbLf, ""), " ", "")
        Source = s
    End Sub
    ''' <summary>
    ''' 抢注专用
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PickDomain()
        ' Everything from the first "|" onward is carried through unchanged. For example,
        ' "a.com|x|y" queries "a.com" and, if unregistered, reports "a.com|未被注册|x|y"; with no "|"
        ' the suffix is empty.
        Dim s = Split(NowDomain, "|")
        Dim suffix = Right(NowDomain, Len(NowDomain) - Len(s(0)))
        Dim nDomain = s(0)
        Dim i2 = 0
        ' Only the exact reply "no" counts as unregistered; any other reply is reported as
        ' registered.
        Dim isReg = myDoCmd.DoMainIsReg(nDomain)
        Dim regStr = "已被注册"
        Dim sincetimecout = "未知"
        Dim crtime = "未知"
        Dim uptime = "未知"
        If isReg = "no" Then
            regStr = "未被注册"
        Else
            regStr = "已被注册"


        End If
        Dim re = nDomain & "|" & regStr & suffix
        RaiseEvent MyEvent(re)
    End Sub
    ''' <summary>
    ''' 域名查询用代码
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TsoDomain()
        Try
            Dim i2 = 0
            Dim isReg = myDoCmd.DoMainIsReg(NowDomain)
            Dim reg = "no"
            Dim crtime = "未知"
            Dim uptime = "未知"
            Dim extime = "未知"
            ' An unregistered domain gets its line with the three times 未知.
            If isReg = "no" Then
                reg = "未被注册"
            Else
                reg = "已被注册"
            End If
            ' A registered reply is split as update|creation|expiry, and all three fields are
            ' needed. The "no" reply gives a single field, so it takes the Else branch.
            Dim istr = Split(isReg, "|")
            If UBound(istr) >= 2 Then
                crtime = istr(1)
                ' The CRERR, UPERR and EXERR markers mean that field could not be fetched and
                ' become 获取失败. Any other text goes through CDate, and a value CDate can't parse
                ' throws into the Catch.
                If crtime <> "CRERR" Then
                    Dim dt = CDate(crtime)
                    crtime = (Format(dt, "yyyy年MM月dd日")).ToString
                Else
                    crtime = "获取失败"
                End If
                uptime = istr(0)
                If uptime <> "UPERR" Then
                    Dim dt = CDate(uptime)
                    uptime = (Format(dt, "yyyy年MM月dd日")).ToString
                Else
                    uptime = "获取失败"
                End If
                extime = istr(2)
                If extime <> "EXERR" Then
                    Dim dt = CDate(extime)
                    extime = (Format(dt, "yyyy年MM月dd日")).ToString
                Else
                    extime = "获取失败"
                End If

            Else
                crtime = "未知"
                uptime = "未知"
                extime = "未知"
            End If
            Dim re = NowDomain & "|" & reg & "|" & crtime & "|" & uptime & "|" & extime
            RaiseEvent MyEvent(re)
        Catch ex As Exception
            ' Any failure, whether in the query or in a date conversion, still yields the domain
            ' followed by four 失败 fields.
            Dim re = NowDomain & "|失败|失败|失败|失败"
            RaiseEvent MyEvent(re)
        End Try
    End Sub
    ''' <summary>
    ''' 几个域名查询代码
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TroDomain()
        Try
            Dim i2 = 0
            Dim isReg = myDoCmd.DoMainIsReg(NowDomain)
            ' Two separate queries are made. The status is lowercased so that the check against
            ' pendingdelete ignores case.
            Dim nStatus = LCase(myDoCmd.GetStatus(NowDomain))
            Dim reg = "no"
            Dim crtime = "未知"
            Dim uptime = "未知"
            Dim extime = "未知"
            Dim deltime = "未知"
            Dim zt = "立即执行"
            If isReg = "no" Then
                reg = "未被注册"
                extime = "未知"

            Else
                reg = "已被注册"
                Dim istrp = Split(isReg, "|")
                If UBound(istrp) >= 2 Then
                    crtime = istrp(1)
                    If crtime <> "CRERR" Then
                        Dim dt = CDate(crtime)
                        crtime = (Format(dt, "yyyy年MM月dd日")).ToString
                    Else
                        crtime = "获取失败"
                    End If
                    uptime = istrp(0)
                    If uptime <> "UPERR" Then
                        Dim dt = CDate(uptime)
                        uptime = (Format(dt, "yyyy年MM月dd日")).ToString
                        ' The deletion time is the update date plus 7 days, so an update on the
                        ' 1st gives the 8th of that month followed by 凌晨：02:00:00. It stays 未知
                        ' when the update field is UPERR or missing.
                        deltime = (Format(DateAdd(DateInterval.Day, 7, dt), "yyyy年MM月dd日")).ToString & " 凌晨：02:00:00"
                    Else
                        uptime = "获取失败"
                    End If
                    extime = istrp(2)

                    If extime <> "EXERR" Then
                        Dim dt = CDate(extime)
                        extime = (Format(dt, "yyyy年MM月dd日")).ToString
                    Else
                        extime = "获取失败"
                    End If

                Else
                    crtime = "未知"
                    uptime = "未知"
                    extime = "未知"
                End If

            End If

            ' An empty status is treated like pendingdelete and gives 立即执行; every other status
            ' gives 暂不执行.
            If nStatus = "pendingdelete" Or nStatus = "" Then
                zt = "立即执行"
            Else
                zt = "暂不执行"
            End If
            ' The fields are domain, registration, creation, update, expiry, deletion time,
            ' lowercased status and action.
            Dim re = NowDomain & "|" & reg & "|" & crtime & "|" & uptime & "|" & extime & "|" & deltime & "|" & nStatus & "|" & zt
            RaiseEvent MyEvent(re)
        Catch ex As Exception
            Dim re = NowDomain & "|失败|失败|失败|失败|-|-|-|-|-"
            RaiseEvent MyEvent(re)
        End Try
    End Sub
    ''' <summary>
    ''' 不同状态查询
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetStatus()
        Try
            ' The status is lowercased; any exception from the query is reported as SearchErr
            ' instead.
            Dim re = LCase(myDoCmd.GetStatus(NowDomain))
            RaiseEvent MyEvent(NowDomain & "|" & re)
        Catch ex As Exception
            RaiseEvent MyEvent(NowDomain & "|" & "SearchErr")
        End Try
    End Sub
    Private Sub GetZgsj()
        Dim DoZ As New GetSource(ZgsjApi & NowDomain)

        AddHandler DoZ.MyEvents, AddressOf getc_Events
        Dim tdoz As New Threading.Thread(AddressOf DoZ.GetAll)
    End Sub
    Private Sub getc_Events(ByVal re As String)

    End Sub
    Private Function GetSuff()
        ' Returns the text after the last dot, so "a.b.com" gives "com". With no dot, InStrRev
        ' returns 0 and the whole name is returned.
        Dim suff = Right(NowDomain, Len(NowDomain) - InStrRev(NowDomain, "."))
        Return suff
    End Function
End Class
