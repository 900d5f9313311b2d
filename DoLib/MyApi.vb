Imports System.Windows.Forms
Imports System.Threading

Public Class MyApi
    '事件必须声明在类的最上边
    Public Event MyReturn(ByVal re As String)
    ''' <summary>
    ''' Each request method appends its path and query to this field in place rather than to a copy,
    ''' so the URL sent includes everything appended by earlier calls on the same instance.
    ''' </summary>
    Dim ApiUrl As String = "http://domainapi.example/api/"
    Dim NowDo As String = ""
    Dim Action As String = ""
    Dim Userid As String = ""
    Dim PassWord As String = ""
    Dim Dpass
    Sub New(ByVal D As String, ByVal U As String, ByVal P As String, ByVal Dp As String)
        NowDo = D
        Userid = U
        PassWord = P
        Dpass = Dp
    End Sub
    Public Sub DoisReg()
        ' Builds the availability query for the domain given to the constructor, escaped by
        ' QueryValue.
        ApiUrl &= "DomainIsreg.asp?Dname=" & QueryValue(NowDo)
        GetStage()
    End Sub
    Public Sub DoToReg()
        ApiUrl &= "domain_reg.asp?action=softdoreg&domain=" & QueryValue(NowDo) & "&userid=" & QueryValue(Userid) & "&password=" & QueryValue(PassWord) & "&years=1&dopwd=" & QueryValue(CStr(Dpass))
        GetStage()
    End Sub

    Private Function QueryValue(ByVal s As String) As String
        ' Null or empty maps to an empty query value because Uri.EscapeDataString throws on
        ' Nothing.
        If String.IsNullOrEmpty(s) Then Return ""
        Return Uri.EscapeDataString(s)
    End Function

    Private Sub GetStage()
        Try
            ' The fetch runs on a new thread, so GetStage returns at once and the result arrives
            ' later through GetZgsj_MyEvents, which re-raises it as MyReturn on whatever thread
            ' GetSource raises MyEvents from.
            Dim GetZgsj As New GetSource(ApiUrl)
            AddHandler GetZgsj.MyEvents, AddressOf GetZgsj_MyEvents
            Dim t As New Thread(AddressOf GetZgsj.GetAll)
            t.Start()
        Catch ex As Exception
            ' Only failures while building the fetcher or starting the thread land here; an
            ' exception inside GetAll on the worker thread never reaches this block.
            RaiseEvent MyReturn("SerV_Err")
        End Try

    End Sub

    Private Sub GetZgsj_MyEvents(ByVal re As String)
        RaiseEvent MyReturn(re)
    End Sub


End Class
