' Scans Input for domain-like names and starts one DomainQ worker thread per match, running
' GetDoEmail or GetDoPhone on it. Every DoInfo a worker raises through ReDoinfo is passed on
' unchanged by this class's own ReDoinfo event. Input is set only by the constructor, so an
' instance built without text finds nothing.
Imports System.Text.RegularExpressions

Public Class CollDoList

    Public Delegate Sub ReDoinfoEventHandler(ByVal Re As DoInfo)

    Public Event ReDoinfo As ReDoinfoEventHandler

    Private Input As String = ""

    Public Sub New()

    End Sub

    Public Sub New(ByVal i As String)
        Input = i
    End Sub

    Public Sub GetEnList()
        Dim str As String = "[a-z0-9][a-z0-9-]*\.(?:com\.cn|com|cn|co|net|org|gov|cc|biz|info)"
        Dim mInStr As String = ""
        Dim Regx As New Regex(LCase(str))

        Dim Mat As MatchCollection = Regx.Matches(LCase(Input))

        For i As Integer = 0 To Mat.Count - 1

            mInStr = Mat(i).Value

            Dim dq As New DomainQ(mInStr)

            AddHandler dq.ReDoinfo, AddressOf DQ_ReDoinfo

            Dim os As New Threading.Thread(AddressOf dq.GetDoEmail)

            os.Start()

            ' Each start is 100 ms apart, and the method returns once all threads are started, not
            ' finished.
            System.Threading.Thread.Sleep(100)

        Next

    End Sub

    Public Sub GetPhList()
        Dim str As String = "[a-z0-9][a-z0-9-]*\.(?:com\.cn|com|cn|co|net|org|gov|cc|biz|info)"
        Dim mInStr As String = ""
        Dim Regx As New Regex(LCase(str))

        Dim Mat As MatchCollection = Regx.Matches(LCase(Input))

        For i As Integer = 0 To Mat.Count - 1

            mInStr = Mat(i).Value

            Dim dq As New DomainQ(mInStr)

            AddHandler dq.ReDoinfo, AddressOf DQ_ReDoinfo

            Dim os As New Threading.Thread(AddressOf dq.GetDoPhone)

            os.Start()

            System.Threading.Thread.Sleep(100)

        Next
    End Sub

    ''' <summary>
    ''' Runs on whatever thread the DomainQ raises its event from.
    ''' </summary>
    Private Sub DQ_ReDoinfo(ByVal re As DoInfo)
        RaiseEvent ReDoinfo(re)
    End Sub

End Class
