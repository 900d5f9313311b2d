' Expands a phrase into candidate words and sends each new one to a Latina lookup with the chosen
' suffix. Run splits the input into tokens and starts one dictionary scraper thread per token.
' Scraper matches arrive through GetCnWord_MyReturn, which queues the short ones in TempList. The
' ReList thread drains that queue, drops repeats using TmpList, and raises ReturnStr; Latina
' results are passed on as MyReturn. Construct the object, then call Run once.
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class assnClass

    Public Event MyReturn(ByVal a As String, ByVal d As D_info)
    Public Event ReturnStr(ByVal str As String)
    Dim StrArr As Array
    Dim SufArr As String = ".com"
    ''' <summary>
    ''' Time of the last dispatched word, which ReList checks for its idle limit; because it is set
    ''' at construction, the limit also applies before any word arrives.
    ''' </summary>
    Dim OldTime As Date = Now()
    Dim ThIsRun As Boolean = True
    Dim TempList As New List(Of String)
    Dim TmpList As New List(Of String)
    Public Sub New(ByVal Str As String, ByVal suf As String)
        Try
            ' Splitting on a single space keeps empty entries where separators run together, so
            ' "a,,b" becomes "a", "", "b".
            StrArr = Split(ReplaceNoStr(Str), " ")
            SufArr = suf
        Catch ex As Exception
            MsgBox(ex)
        End Try
    End Sub
    Private Function ReplaceNoStr(ByVal str As String)
        Dim lstr As String = LCase(str)
        ' Every character other than ASCII letters, digits, the hyphen and the CJK range becomes a
        ' space.
        lstr = Regex.Replace(lstr, "[^a-zA-Z0-9\-\u4e00-\u9fa5]", " ")
        Return lstr
    End Function
    Private Function IsCN(ByVal str As String) As Boolean
        ' A string counts as Chinese when any character has a negative Asc code, because that
        ' makes CharacterLen exceed Len.
        If CharacterLen(str) = Len(str) Then Return False
        Return True
    End Function
    Private Function CharacterLen(ByVal s_str As String) As Integer
        Dim CharacterNum As Integer
        Dim CharacterTemp As Integer
        Dim SpaceNum As Integer
        Dim StrLen As Integer
        CharacterNum = Len(s_str)
        For CharacterTemp = 1 To CharacterNum
            If Asc(Mid(s_str, CharacterTemp, 1)) < 0 Then
                SpaceNum = SpaceNum + 1
            End If
        Next CharacterTemp
        StrLen = CharacterNum + SpaceNum
        Return StrLen
    End Function
    Public Sub Run()
        Try
            Dim tr As New Thread(AddressOf ReList)
            tr.Start()
            ' Each token gets its own thread and its dictionary page is fetched with id -1, which
            ' the scrapers turn into 0.
            For i = 0 To UBound(StrArr)
                Dim lstr As String = StrArr(i)
                If IsCN(lstr) Then
                    Dim GC As New GetCnWords("http://dict.baidu.com/s?wd=" & lstr, lstr, -1)
                    AddHandler GC.MyReturn, AddressOf GetCnWord_MyReturn
                    Dim oTh As New Thread(AddressOf GC.run)
                    oTh.Start()
                Else
                    Dim GC As New GetEnWords("http://dict.baidu.com/s?wd=" & lstr, lstr, -1)
                    AddHandler GC.MyReturn, AddressOf GetCnWord_MyReturn
                    Dim oTh As New Thread(AddressOf GC.run)
                    oTh.Start()
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub Find360(ByVal NowStr As Object, ByVal Pid As Object)
        Dim GC As New GetEnWords("http://www.so.com/s?q=" & NowStr & "&pn=" & Pid, NowStr, Pid)
        AddHandler GC.MyReturn, AddressOf GetCnWord_MyReturn
        ThreadPool.QueueUserWorkItem(Sub() GC.run)
        Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' Only GetEnWords raises "Next", and it chains the next so.com page. Ids run from 0 to 9, so
    ''' an English token yields ten result pages (pn 0 to 9) after its dictionary lookup.
    ''' </summary>
    Private Sub GetCnWord_MyReturn(ByVal act As String, ByVal re As String, ByVal id As String)
        If act = "Next" Then
            Find360(re, id)
            Exit Sub
        End If
        ' Matches longer than ten characters are dropped; duplicates may still be queued because
        ' ReList filters them.
        If Len(re) <= 10 Then
            SyncLock TempList : TempList.Add(re) : End SyncLock
        End If
    End Sub
    Private Sub ReList()
        While ThIsRun
            Dim NowTime As Date = Now
            Try
                If TempList.Count > 0 Then
                    Dim lstr As String
                    SyncLock TempList : lstr = TempList(0).ToString : TempList.Remove(lstr) : End SyncLock
                    For Each str As String In TmpList
                        ' A word that was already dispatched is skipped; Continue While bypasses
                        ' the trailing sleep and leaves OldTime unchanged.
                        If str = lstr Then Continue While
                    Next
                    TmpList.Add(lstr)
                    Dim MyInput As New Latina(lstr, SufArr)
                    MyInput._AppIsRun = True
                    MyInput._RulePause = False
                    AddHandler MyInput.Settle, AddressOf MyInput_Settle
                    ' Each new word runs its Latina lookup on the thread pool, with SufArr as the
                    ' suffix.
                    ThreadPool.QueueUserWorkItem(Sub() MyInput.Getlist)
                    Thread.Sleep(100)
                    RaiseEvent ReturnStr(lstr)
                    OldTime = NowTime
                Else
                    ' More than five minutes without a dispatched word ends the loop. ThIsRun is
                    ' never set back to True, so this thread stops for good.
                    If Math.Abs(DateDiff(DateInterval.Minute, NowTime, OldTime)) > 5 Then ThIsRun = False
                End If
            Catch ex As Exception
            End Try
            Thread.Sleep(100)
        End While
    End Sub
    ''' <summary>
    ''' The parameters are late-bound, and d must expose Dname and IsReg for the print to succeed.
    ''' </summary>
    Private Sub MyInput_Settle(ByVal a, ByVal d)
        Debug.Print(a & ":" & d.Dname & ":" & d.IsReg)
        RaiseEvent MyReturn(a, d)
    End Sub
End Class
