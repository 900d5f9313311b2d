' Reads a text file named at construction, cleans its content and reports results through events
' rather than return values, and also writes or appends text to files. The line readers turn each
' domain-like entry into a D_info, filter it by the length, type and suffix settings, and raise
' ReturnDo "Add". They then queue a D_Quest check on the thread pool, whose updates come back as
' ReturnDo "Edit". The pause and stop settings are fields set through the properties, and the stop
' flag is read once per line while a read runs.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms

Public Class Text
    Private FileName As String
    Private FileValue As String = ""
    ''' <summary>
    ''' Pause in milliseconds after each accepted or rejected entry in GetStrL and GetByL; held as a
    ''' string and converted where it is used.
    ''' </summary>
    Private ThSleep As String = 100
    ''' <summary>
    ''' GetStrL passes these three filters to MyInstr with "," as separator, while GetByL compares
    ''' them as single values, where 0 or "全部" switches that filter off.
    ''' </summary>
    Private StrLen As String = 5
    Private StrTyp As String = 0
    Private StrSuf As String = "全部"
    ''' <summary>
    ''' Read before every line in GetStrL and GetByL, so setting it through _IsStop during a read
    ''' ends the loop after the current line.
    ''' </summary>
    Private StopRun As Boolean = False
    Private IsDomain As Boolean = False
    Private FordFn As New Ford
    ''' <summary>
    ''' Shared between calls of GetStrList: it is cleared and refilled each time, and that same
    ''' instance is what ReturnList hands out.
    ''' </summary>
    Dim Dolist As New List(Of String)
    ''' <summary>
    ''' MyEvent tags its payload with ReType: "GetStr", "AddStr", "Fous", "ReTemp", "RunOver",
    ''' "CreatFile" or "AppendFile".
    ''' </summary>
    Public Event MyEvent(ReType As String, nReturn As String)
    Public Event ReturnDo(Act As String, Dinfo As D_info)
    Public Event ReturnList(L As List(Of String))

#Region "<!--字节读取-->"
    Public Property _ThSleep As Integer
        Get
            Return ThSleep
        End Get
        Set(value As Integer)
            ThSleep = value
        End Set
    End Property
    Public Property _IsStop As Boolean
        Get
            Return StopRun
        End Get
        Set(value As Boolean)
            StopRun = value
        End Set
    End Property
    Public Property _FileValue As String
        Get
            Return FileValue
        End Get
        Set(value As String)
            FileValue = value
        End Set
    End Property
    Public Property _StrLen As String
        Get
            Return StrLen
        End Get
        Set(value As String)
            StrLen = value
        End Set
    End Property
    Public Property _StrTyp As String
        Get
            Return StrTyp
        End Get
        Set(value As String)
            StrTyp = value
        End Set
    End Property
    Public Property _StrSuff As String
        Get
            Return StrSuf
        End Get
        Set(value As String)
            StrSuf = value
        End Set
    End Property
    Public Property _IsDomain As Boolean
        Get
            Return IsDomain
        End Get
        Set(value As Boolean)
            IsDomain = value
        End Set
    End Property
#End Region
#Region "<!--初始化-->"
    ''' <summary>
    ''' FileName stays Nothing here, so the reading and writing methods need it set by another
    ''' constructor first.
    ''' </summary>
    Sub New()

    End Sub
    Public Sub New(ByVal Files As String)
        FileName = Files
    End Sub
    Public Sub New(ByVal Files As String, Str As String)
        FileName = Files
        FileValue = Str
    End Sub
#End Region
#Region "<!--获取文件内容-->"
    Public Sub GetStr()
        Dim Strs As String = GetTxt(FileName)
        RaiseEvent MyEvent("GetStr", Strs)
    End Sub
    Public Sub GetStrS()
        Dim Strs As String = GetTxtS(FileName)
        RaiseEvent MyEvent("GetStr", Strs)
    End Sub

    Public Sub GetStrC()
        Dim Strs As String = GetTxtS(FileName)
        Dim NewReplace As New MyReplace
        Strs = NewReplace.ReplaceC(Strs, " ", vbCrLf)
        RaiseEvent MyEvent("GetStr", Strs)
    End Sub
    ''' <summary>
    ''' Unlike GetStrC, the final text is not raised; "Fous" is raised first, and pieces arrive only
    ''' as "AddStr" events through ReTemp.
    ''' </summary>
    Public Sub GetStrD()
        Dim Strs As String = GetTxtS(FileName)
        Dim NewReplace As New MyReplace
        RaiseEvent MyEvent("Fous", "")
        ' The handler must be attached before ReplaceC runs, or the pieces raised during the call
        ' are not forwarded.
        AddHandler NewReplace.ReTemp, AddressOf NewReplace_ReTemp
        Strs = NewReplace.ReplaceC(Strs, " ", vbCrLf)
    End Sub
    Private Sub NewReplace_ReTemp(ByVal re As String)
        RaiseEvent MyEvent("AddStr", re)
    End Sub
    Public Sub GetStrV()
        Dim Strs As String = GetTxtV(FileName)
        RaiseEvent MyEvent("GetStr", Strs)
    End Sub
#End Region
    Public Sub SelDo()
        Dim Str As String = GetTxt(FileName)
        Str = ReplaceTrimStr(Str)
    End Sub
#Region "twcn"
    Public Sub ReCnFile()
        Try
            Dim NewString As String = ""
            Dim NewIntval As Integer = 0
            Dim NewHead As String = ""
            Dim TmpStr As String = ""
            NewString = GetTxt(FileName)
            Debug.Print("ReadOK::::::::::::" & FileName)
            If NewHead = "" Then
                ' Looks for a yyyy-MM-dd date standing between whitespace; only the first match is
                ' used.
                Dim pattern As String = "\s+\d{4}\-\d{2}\-\d{2}\s+"
                Dim f_today As String = "1981-08-29"
                Dim re As New Regex(LCase(pattern))
                Dim mh As MatchCollection = re.Matches(NewString.ToString)
                If mh.Count < 1 Then
                Else
                    f_today = mh(0).ToString
                End If
                ' Adds the digit five characters from the end of the file name as days, e.g.
                ' "list2.txt" gives Right 5 = "2.txt", then "2", so two days are added. A
                ' non-digit there throws, the Catch runs and nothing is written.
                NewHead = Format(CType(f_today, Date).AddDays(Int(Left(Right(FileName, 5), 1))), "yyyy-MM-dd")
            End If
            ' Without the Singleline option "." stops at line ends, so on each line everything
            ' from the first "==" to the last "==" is removed.
            TmpStr = Regex.Replace(NewString, "\=\=(.)*\=\=", "") '<!--去除头尾-->
            ' Runs of brackets and whitespace, line breaks included, collapse to one "|", e.g.
            ' "[a.cn] " followed by a line break and " b.cn" becomes "|a.cn|b.cn".
            TmpStr = Regex.Replace(TmpStr, "[\[\]\s]+", "|") '<!-- 去除\n|-->
            TmpStr = New MyReplace().TrimLR(TmpStr, "|")
            TmpStr = Replace(TmpStr, "|", vbCrLf)
            ' The source is read, its content is written to CN<date>.txt under the startup folder,
            ' then the source is deleted. A second run on the same name finds nothing to read. A
            ' list that could not be written keeps its source and is not reported as done.
            Debug.Print("selectOK")
            Dim NewFileName As String = Application.StartupPath & "\待删域名列表\CN" & NewHead & ".txt"
            If CreatNewFile(NewFileName, TmpStr) <> "OK" Then Exit Sub
            System.IO.File.Delete(FileName)
            RaiseEvent MyEvent("RunOver", NewHead)
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub
#End Region
#Region "CreatTxt"
    Public Function CreatNewFile(ByVal Fname As String, ByVal Value As String) As String
        If FordFn.blnFileExist(Fname) = False Then
            Dim m As Integer, i As Integer
            Dim TmpStr As String
            m = 1
            i = 1
            ' Walks each backslash before the last one and creates every missing ancestor folder,
            ' e.g. "C:\a\b\c.txt" checks "C:", then "C:\a", then "C:\a\b".
            Do While m < InStrRev(Fname, "\")
                m = InStr(m + 1, Fname, "\")
                TmpStr = Left(Fname, m - 1)
                If FordFn.blnFileExist(TmpStr) = False Then
                    FordFn.BuildFord(TmpStr)
                End If
                i = i + 1
                ' Caps the walk at 50 steps so a path with very many separators cannot loop
                ' without end.
                If i > 50 Then Exit Do
            Loop
            ' Both branches use mode 2 (Create), so an existing file is overwritten rather than
            ' appended to.
            Return writeNewtext(Fname, 2, Value)
        Else
            Return writeNewtext(Fname, 2, Value)
        End If
    End Function
#End Region
#Region "<!--读取-->"
    Public Sub GetStrL()

        Try
            If FordFn.blnFileExist(FileName) = False Then '<!--检验文件是否存在-->
                MsgBox("当前文件不存在，无法获取相关数据")
                Exit Sub
            End If
            Dim MyReplace As New MyReplace
            Dim Reader As New StreamReader(FileName)
            Dim TempStr As String = ""
            Dim xa As Integer = 0
            Dim xb As Integer = 0
            Do
                ' The 1 ms pause runs even for skipped lines, while the ThSleep pause at the
                ' bottom does not.
                Threading.Thread.Sleep(1)
                If StopRun = True Then Exit Do
                TempStr = Reader.ReadLine()
                If Not TempStr Is Nothing Then
                    ' Lines starting with "[" are skipped before counting, so xa counts only the
                    ' other lines.
                    If Left(TempStr, 1) = "[" Then Continue Do
                    xa = xa + 1
                    ' Progress reads "accepted/read" followed by four spaces and the raw line,
                    ' e.g. "3/10    a.com".
                    RaiseEvent MyEvent("ReTemp", xb & "/" & CStr(xa) & "    " & TempStr.ToString)
                    Dim TempD_info As New D_info(ReplaceNoStr(TempStr.ToString))
                    ' InStr returns 1 or more only when a dot exists; demanding more than 1
                    ' rejects names that are empty before the dot, e.g. ".com" gives 1, "a.com"
                    ' gives 2.
                    If InStr(TempD_info.Dname, ".") > 1 Then
                        If MyReplace.MyInstr(StrLen, TempD_info.length.ToString, ",") = False Then Continue Do
                        If MyReplace.MyInstr(StrTyp, TempD_info.Type, ",") = False Then Continue Do
                        If MyReplace.MyInstr(StrSuf, TempD_info.Suffix, ",") = False Then Continue Do
                        RaiseEvent ReturnDo("Add", TempD_info)
                        xb = xb + 1
                        Dim Doth As New D_Quest(TempD_info)
                        Doth._GetP = True
                        AddHandler Doth.ReDoinfo, AddressOf Doth_ReDoinfo
                        ' The check runs on a pool thread, so its ReDoinfo updates, forwarded as
                        ' ReturnDo "Edit", can arrive after RunOver.
                        ThreadPool.QueueUserWorkItem(Sub() Doth.DoMainIsReg())
                    End If
                End If
                ' Continue Do jumps to the Loop Until test and skips this pause, so filtered-out
                ' lines cost no ThSleep wait.
                Threading.Thread.Sleep(ThSleep)
            Loop Until TempStr Is Nothing
            Reader.Close()
            ' Also raised when the stop flag ended the loop, since Exit Do falls through to here.
            RaiseEvent MyEvent("RunOver", "")
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub
    Public Sub GetStrList()
        Try
            If FordFn.blnFileExist(FileName) = False Then '<!--检验文件是否存在-->
                MsgBox("当前文件不存在，无法获取相关数据")
                Exit Sub
            End If
            Dim NewReplace As New MyReplace
            Dim strT As String

            strT = GetTxt(FileName)
            ' After GetTxt has stripped carriage returns, each remaining line feed becomes "|" so
            ' the content can be split in one step; a "|" already in the text also splits.
            strT = NewReplace.ReplaceC(strT, vbLf, "|")
            Dim ary As Array = Split(strT, "|")
            Dolist.Clear()
            Dim ub As Integer = UBound(ary)
            For i = 0 To ub
                Dim newst As String = ReplaceNoStr(Trim(ary(i)).ToString)
                ' Same dot rule as the line readers: the dot must exist and must not be the first
                ' character.
                If InStr(newst, ".") > 1 Then
                    Dolist.Add(newst)
                End If
            Next
            RaiseEvent ReturnList(Dolist)
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub
    Public Sub GetStrAll()
        Try
            If FordFn.blnFileExist(FileName) = False Then '<!--检验文件是否存在-->
                MsgBox("当前文件不存在，无法获取相关数据")
                Exit Sub
            End If
            Dim NewReplace As New MyReplace
            Dim strT As String

            strT = GetTxt(FileName)
            strT = NewReplace.ReplaceC(strT, vbLf, "|")
            Dim ary As Array = Split(strT, "|")
            Dim ub As Integer = UBound(ary)
            For i = 0 To ub
                ' A fixed 100 ms pause per entry, including entries later rejected by the dot
                ' check; ThSleep is not used here.
                Threading.Thread.Sleep(100)
                Dim Doinfo As New D_info(ReplaceNoStr(Trim(ary(i)).ToString))
                If InStr(Doinfo.Dname, ".") > 1 Then
                    RaiseEvent ReturnDo("Add", Doinfo)
                    Dim Doth As New D_Quest(Doinfo)
                    Doth._GetP = True
                    AddHandler Doth.ReDoinfo, AddressOf Doth_ReDoinfo
                    ThreadPool.QueueUserWorkItem(Sub() Doth.DoMainIsReg())
                End If
            Next
            RaiseEvent MyEvent("RunOver", "")
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub
    Public Sub GetByL()
        Try
            ' No existence check here: a missing file throws in the StreamReader constructor, the
            ' Catch runs and RunOver is not raised.
            Dim Reader As New StreamReader(FileName)
            Dim TempStr As String = ""
            Dim TempD_info As D_info

            Dim xa As Integer = 0
            Do
                If StopRun = True Then Exit Do
                TempStr = Reader.ReadLine()
                If Not TempStr Is Nothing Then
                    If Left(TempStr, 1) = "[" Then
                        Continue Do
                    End If
                    TempD_info = New D_info(ReplaceNoStr(TempStr.ToString))
                    If InStr(TempD_info.Dname, ".") > 1 Then
                        ' Compares string fields with numbers and D_info values directly, so one
                        ' setting matches exactly one value.
                        If StrLen <> 0 And StrLen <> TempD_info.length Then Continue Do
                        If StrTyp <> 0 And StrTyp <> TempD_info.Type Then Continue Do
                        If StrSuf <> "全部" And StrSuf <> TempD_info.Suffix Then Continue Do
                        RaiseEvent ReturnDo("Add", TempD_info)
                        ' _GetP is left at its default here, unlike in GetStrL and GetStrAll.
                        Dim Doth As New D_Quest(TempD_info)
                        AddHandler Doth.ReDoinfo, AddressOf Doth_ReDoinfo
                        ThreadPool.QueueUserWorkItem(Sub() Doth.DoMainIsReg())
                    End If

                End If
                Threading.Thread.Sleep(ThSleep)
            Loop Until TempStr Is Nothing
            Reader.Close()
            RaiseEvent MyEvent("RunOver", "")
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by all three readers, so every queued check reports through the same "Edit" event.
    ''' </summary>
    Private Sub Doth_ReDoinfo(ByVal re As D_info)
        RaiseEvent ReturnDo("Edit", re)
    End Sub
#End Region
#Region "<!--TXT函数-->"
    '返回TXT文件内容
    Function GetTxt(ByVal FilePath As String)
        Try
            GetTxt = System.IO.File.ReadAllText(FilePath)
            ' Carriage returns are removed and the ends trimmed, so lines are separated only by
            ' line feeds; a read failure returns "", just like an empty file.
            GetTxt = Trim(Replace(GetTxt, vbCr, ""))
        Catch ex As Exception
            GetTxt = ""
            ex = Nothing
        Finally

        End Try
        Return GetTxt
    End Function
    '全部格式转换
    Function GetTxtS(ByVal FilePath As String)
        Try
            GetTxtS = System.IO.File.ReadAllText(FilePath)
            ' Returns lowercased text where whitespace and other characters run together into
            ' single spaces, ready for splitting on " ".
            GetTxtS = ReplaceTrimStr(GetTxtS)
        Catch ex As Exception
            GetTxtS = ""
            ex = Nothing
        Finally

        End Try
        Return GetTxtS
    End Function
    '全部
    Function GetTxtV(ByVal FilePath As String)
        Try
            ' Unlike GetTxt, the text is returned unchanged, carriage returns included.
            GetTxtV = System.IO.File.ReadAllText(FilePath)
        Catch ex As Exception
            GetTxtV = ""
            ex = Nothing
        Finally

        End Try
        Return GetTxtV
    End Function
    'AllFile
    Public Sub GetFiles()

        Dim strs As String = New Ford().GetAllFile(FileName)
        RaiseEvent MyEvent("GetStr", strs)
    End Sub
#End Region
#Region "<!--写入-->"
    Public Sub CreatFile()
        ' An existing file is left untouched and only reported as "AppendFile".
        If FordFn.blnFileExist(FileName) = False Then
            Dim m As Integer, i As Integer
            Dim TmpStr As String
            m = 1
            i = 1
            Do While m < InStrRev(FileName, "\")
                m = InStr(m + 1, FileName, "\")
                TmpStr = Left(FileName, m - 1)
                If FordFn.blnFileExist(TmpStr) = False Then
                    FordFn.BuildFord(TmpStr)
                End If
                Threading.Thread.Sleep(10)
                i = i + 1
                If i > 50 Then Exit Do
            Loop
            ' A file that could not be written reports "Fail".
            RaiseEvent MyEvent("CreatFile", IIf(writetext(2), "OK", "Fail"))
        Else
            RaiseEvent MyEvent("AppendFile", "OK")
        End If
    End Sub
    Public Sub WriteFile()
        If FordFn.blnFileExist(FileName) = False Then
            Dim m As Integer, i As Integer
            Dim TmpStr As String
            m = 1
            i = 1
            Do While m < InStrRev(FileName, "\")
                m = InStr(m + 1, FileName, "\")
                TmpStr = Left(FileName, m - 1)
                If FordFn.blnFileExist(TmpStr) = False Then
                    FordFn.BuildFord(TmpStr)
                End If
                Threading.Thread.Sleep(10)
                i = i + 1
                If i > 50 Then Exit Do
            Loop
            writetext(2)
        Else

            Dim All As String = GetTxt(FileName)
            ' Appends only when FileValue is not already a whole line of the file; otherwise the
            ' user gets a message box and nothing is written.
            If Inline(All, FileValue) = True Then
                MsgBox("该数据已经存在无需添加")
            Else
                writetext(1)
            End If
        End If
    End Sub
    'D判断字符是否存在
    Function Inline(All As String, d As String) As Boolean
        Dim lineS As Array
        Dim Bl As Boolean
        Dim i As Integer
        Try
            ' Matching is exact per line, e.g. for "a.com" and "b.com" on two lines, "b.com"
            ' matches but " b.com" does not.
            lineS = Split(All, vbLf)
            Bl = False
            For i = 0 To UBound(lineS)
                If lineS(i) = d Then
                    Bl = True
                    Exit For
                End If
            Next
            Inline = Bl
        Catch
            Inline = False
        Finally
        End Try
        Return Inline
    End Function

    '<!--写入文件-->
    Function writeNewtext(ByVal path As String, ByVal opi As Integer, ByVal msg As String) As String
        ' An empty path fails at once instead of letting FileStream throw.
        If path = "" Then
            writeNewtext = "Fail"
            Exit Function
        End If
        Dim opt As System.IO.FileMode
        ' 1 appends, 2 creates or truncates, 3 opens an existing file and writes from its start,
        ' and any other value falls back to create.
        Select Case opi
            Case 1
                opt = IO.FileMode.Append
            Case 2
                opt = IO.FileMode.Create
            Case 3
                opt = IO.FileMode.Open
            Case Else
                opt = IO.FileMode.Create
        End Select
        Try
            Dim fs As New IO.FileStream(path, opt)
            Dim sw As New IO.StreamWriter(fs)
            sw.WriteLine(msg)
            sw.Close()
            sw = Nothing
            fs.Close()
            fs = Nothing
            ' "OK" means the stream opened and the text plus a line break was written and closed;
            ' any exception gives "Fail".
            writeNewtext = "OK"
        Catch ex As Exception
            writeNewtext = "Fail"
            ex = Nothing
        Finally

        End Try
        opt = Nothing
    End Function
    '重写
    Public Sub ReCreatFile()
        ' Overwrites FileName with FileValue and ignores the result.
        writetext(2)
    End Sub
    '正则处理字符串数据
    Private Function ReplaceNoStr(ByVal str As String)
        Dim tmp As String = LCase(str)
        ' Lowercases first, then deletes everything but letters, digits, "-" and ".", e.g.
        ' "Ab_c.COM " becomes "abc.com".
        tmp = Regex.Replace(tmp, "[^a-zA-Z0-9\-\.]", "")
        Return tmp
    End Function
    '压缩
    Private Function ReplaceTrimStr(ByVal str As String)
        Dim tmp As String = LCase(str)
        ' Whitespace runs become one space, then runs of any other disallowed characters become a
        ' space, e.g. "Foo,  Bar.com" becomes "foo, bar.com" and then "foo bar.com".
        tmp = Regex.Replace(tmp, "(\s)+", " ")
        tmp = Regex.Replace(tmp, "[^a-zA-Z0-9\-\.]+", " ")
        Return tmp
    End Function
#Region "writeFile"
    ' 文件写入
    '1附加文件
    '2创建文件
    '3打开文件
    '默认创建文件
    Function writetext(ByVal opi As Object) As Boolean
        Try
            Dim filepaths As String
            Dim FileStreams As System.IO.FileStream
            Dim Writes As System.IO.StreamWriter
            Dim wOpenFiles As System.IO.FileMode
            filepaths = FileName
            '判断误写
            If filepaths = "" Then Exit Function
            Select Case opi
                Case 1
                    wOpenFiles = IO.FileMode.Append
                Case 2
                    wOpenFiles = IO.FileMode.Create
                Case 3
                    wOpenFiles = IO.FileMode.Open
                Case Else
                    wOpenFiles = IO.FileMode.Create
            End Select
            FileStreams = New System.IO.FileStream(filepaths, wOpenFiles)
            Writes = New System.IO.StreamWriter(FileStreams)
            ' WriteLine adds a line break after FileValue, so appended values each land on their
            ' own line, which Inline relies on.
            Writes.WriteLine(FileValue)
            Writes.Close()
            Writes = Nothing
            FileStreams.Close()
            FileStreams = Nothing
            wOpenFiles = Nothing
            Return True
        Catch ex As Exception
            ' The function then ends without a Return, so any write failure yields False.
            ex = Nothing
        End Try
    End Function
#End Region

#End Region
End Class
