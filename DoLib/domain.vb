''' <summary>
''' The rule language, which is CyvoTo.MyReplace's, and WHOIS answers through DomainQ in the
''' form RuleDoth and SingleDomain read.
''' </summary>
Public Class domain
    Private Rule As New CyvoTo.MyReplace
    Public Function ChgStr(ByVal str As String) As String
        Return Rule.ChgStr(str)
    End Function
    Public Function vilidate(ByVal str As String) As Boolean
        Return Rule.validate(str)
    End Function
    ''' <summary>
    ''' "no" for a free name; for a registered one "updated|created|expires", with UPERR, CRERR or
    ''' EXERR for a date that could not be read; any other answer (a timeout) as DomainQ gave it.
    ''' </summary>
    Public Function DoMainIsReg(ByVal name As String) As String
        Dim d As DoInfo = Ask(name)
        If d.IsReg = "未被注册" Then Return "no"
        If d.IsReg <> "已被注册" Then Return d.IsReg
        Return If(IsDate(d.UpTime), d.UpTime, "UPERR") & "|" & If(IsDate(d.RegTime), d.RegTime, "CRERR") & "|" & If(IsDate(d.OverTime), d.OverTime, "EXERR")
    End Function
    Public Function GetStatus(ByVal name As String) As String
        Return Ask(name).Status
    End Function
    Private Function Ask(ByVal name As String) As DoInfo
        Dim d As New DoInfo(name)
        Call New DomainQ(d).DoMainIsReg()
        Return d
    End Function
End Class

Public Module DomainText
    ''' <summary>
    ''' The typed rule tidied as CyvoTo.MyReplace.ReplaceK does it.
    ''' </summary>
    Public Function ReplaceK(ByVal str As String) As String
        Return New CyvoTo.MyReplace().ReplaceK(str)
    End Function
    ''' <summary>
    ''' The key text that MyDes cuts its DES key and IV from.
    ''' </summary>
    Public Function GetLove() As String
        Return "DoLibMyDesKeyText2014Lib"
    End Function
End Module
