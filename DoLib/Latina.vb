' Turns free text into candidate domain names and hands each one to background checkers, reporting
' results through the Settle event. Words are lowercased and accented or Cyrillic letters are
' folded to ASCII. Words holding double-byte characters are expanded into every pinyin combination
' found in an Access table. Each candidate within the length limits gets each configured suffix
' appended and goes to LatinaInDomain on the thread pool. Its result raises Settle and queues a
' DomainQ registration check, whose result raises Settle again with "Edit". Getlist obeys the run
' and pause flags; GetDoList does not.
Imports System.Text.RegularExpressions
Imports System.Data.OleDb.OleDbCommand
Imports System.Threading
Imports System.Windows.Forms
Public Class Latina
  Dim InputStr As String = ""
  Dim SelSuff As String = ""
  Dim AllDoNums As Double = 1
  Dim NowCid As String = ""
  Dim AppIsRun As Boolean = False
  ''' <summary>
  ''' Starts True, so Getlist waits on its first word until a caller sets _RulePause to False or
  ''' clears _AppIsRun.
  ''' </summary>
  Private rulePause As Boolean = True
  Dim IsVip As Boolean = True
  Dim OtherInfo As String = ""
  ''' <summary>
  ''' Splitting an empty string gives one empty entry, which every suffix loop skips. The
  ''' constructors that take a suffix list rebuild this array from the lowercased list.
  ''' </summary>
  Dim SuffArr As Array = Split(SelSuff, ",")
  Dim AllSp As Object = "àáâãäåāăąǟȧⱥḁạ̈a̋ǎаӓӑәӛяѫɓƀḃбçćĉċčƈc̣̄̀̆c̣c̄c̈c̀c̆ç̆ћцҵчҷӌӵҹҽҿḍďđɖɗḋḑd̂дђџèéêëēĕėęěẹẽеӗёєэѣƒḟf̀фѳg̃ĝğġģɠǥǧǵ̀g̀гѓғҕґĥħȟḫḥḩһхiìíîïĩīĭįǐɨịıӣиӥйїіĵǰɉj́јķƙǩḳk̂̄̀ḱk̂k̄k̀кӄҝҡҟқќĺļľłl̂лљӆḿṁмñńņňɲǹn̂ṇṅ̄n̄нњңӊҥԋӈòóôõöọ̈ōŏőơǫọоӧөӫҩƥṗṕпҧрԛŕŗřrɽśŝşšșṡṣs̀сҫшщṭţťŧƭʈțṫt̀ẗтԏҭùúûüũūŭůűųưʉụu̇̄u̇ụ̈ụ̄уӱӯўӳүұювŵẁẃẅԝẋҳýŷÿƴỳỹȳыӹѵźżžz̆ƶǯẑz̧̄̆ž̧z̄z̈жҗӝӂзӟӡѕæӕßþĳЮœ"
  ''' <summary>
  ''' Jet OLE DB connection to the CnLib.Dll database in the application folder; RepTxt opens and
  ''' closes it on each call.
  ''' </summary>
  Dim ConnStr As String = "provider=microsoft.jet.oledb.4.0;data source=" & Application.StartupPath & "\CnLib.Dll"
  Private Conn As OleDb.OleDbConnection
  ''' <summary>
  ''' The first argument names the stage that produced the DoInfo, for example "Edit" once the
  ''' registration check has answered. Handlers run on thread-pool threads.
  ''' </summary>
  Public Event Settle(A As String, D As DoInfo)
  Public Property _AppIsRun As Boolean
    Get
      Return AppIsRun
    End Get
    Set(value As Boolean)
      AppIsRun = value
    End Set
  End Property

  Public Property _RulePause As Boolean
    Get
      Return rulePause
    End Get
    Set(value As Boolean)
      rulePause = value
    End Set
  End Property
  Dim MinLen As Integer = 2
  Public Property _Minlen As Integer
    Get
      Return MinLen
    End Get
    Set(value As Integer)
      MinLen = value
    End Set
  End Property

  Dim MaxLen As Integer = 16
  Public Property _MaxLen As Integer
    Get
      Return MaxLen
    End Get
    Set(value As Integer)
      MaxLen = value
    End Set
  End Property

  Public Property _Other As String
    Get
      Return OtherInfo
    End Get
    Set(value As String)
      OtherInfo = value
    End Set
  End Property

  Public Sub New()

  End Sub
  Public Sub New(str As String)
    InputStr = str
  End Sub
  Public Sub New(str As String, suff As String)
    InputStr = str
    SelSuff = LCase(suff)
    SuffArr = Split(SelSuff, ",")
  End Sub
  Public Sub New(str As String, suff As String, num As String)
    InputStr = str
    SelSuff = LCase(suff)
    SuffArr = Split(SelSuff, ",")
  End Sub

  Public Sub SelStr()

  End Sub
  ''' <summary>
  ''' Returns True when the text, after folding, holds at least one character that CharacterLen
  ''' counts twice. For "ab中", CharacterLen gives 4 against Len 3, so the result is True.
  ''' </summary>
  Private Function IsCN(str As String) As Boolean
    str = replaceRoman(str)
    If CharacterLen(str) = Len(str) Then
      Return False
    Else
      Return True
    End If
  End Function

  Private Function CharacterLen(ByVal s_str As String) As Integer
    Dim TotalLen As Integer
    Dim i As Integer
    Dim iCharacter As Integer
    Dim iLen = Len(s_str)
    For i = 1 To iLen
      ' Under a double-byte system code page, Asc returns a negative code for a double-byte
      ' character, so each such character adds one extra unit.
      If Asc(Mid(s_str, i, 1)) < 0 Then
        iCharacter = iCharacter + 1
      End If
    Next
    TotalLen = iLen + iCharacter
    Return TotalLen
  End Function

  ''' <summary>
  ''' Builds "|"-separated pinyin alternatives for at most the first 100 characters. A character
  ''' found in CnStr multiplies the alternatives by its readings. A character not found is carried
  ''' through as itself.
  ''' </summary>
  Private Function RepTxt(str)
    Conn = New OleDb.OleDbConnection(ConnStr)
    Conn.Open()
    Dim reStr As String = "" : Dim okstr As String = ""
    Dim s As String = ""
    Dim l As Integer = 1
    Do While l <= Len(str) And l <= 100
      Dim str1 As String = Mid(str, l, 1)
      Dim sql As String = "select pinyin from CnStr where CnChar=?"
      Try
        Dim SqlCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sql, Conn)
        ' The OleDb provider binds "?" by position, so the parameter name is only a label.
        SqlCmd.Parameters.AddWithValue("@CnChar", str1)
        Dim SqlDr As System.Data.OleDb.OleDbDataReader = SqlCmd.ExecuteReader
        If SqlDr.Read Then
          reStr = chongzuPY(reStr, SqlDr(0))
          okstr = okstr & str1
        Else
          reStr = chongzuPY(reStr, "|" & str1)
        End If
        SqlDr.Close()
        SqlDr = Nothing
      Catch ex As Exception
      End Try
      l = l + 1
    Loop
    Conn.Close()
    ' Drops duplicate alternatives. The loop below then collapses the "||" that ReplaceC makes
    ' from the leading empty piece, so "|a|a" ends as "|a".
    Dim re As Object = ReplaceC(reStr)
    While InStr(re, "||")
      re = Replace(re, "||", "|")
    End While
    Return re
  End Function


  ''' <summary>
  ''' Returns the cross product of two "|"-prefixed lists. For "|a|b" and "|x|y" it gives
  ''' "|ax|ay|bx|by". An empty first list returns the second unchanged.
  ''' </summary>
  Private Function chongzuPY(str1, str2)
    If str1 = "" Then
      Return str2
    Else
      Dim re As String = "" : Dim arr1 As Array = Split(str1, "|") : Dim arr2 As Array = Split(str2, "|")
      ' Index 0 is the empty piece before the leading "|", so both loops start at 1.
      For i = 1 To UBound(arr1)
        For j = 1 To UBound(arr2)
          re = re & "|" & arr1(i) & arr2(j)
        Next
      Next
      Return re
    End If
  End Function

  Private Function ReplaceNoStr(ByVal str As String)
    Dim re As String = LCase(str)
    ' Any character outside AllSp, ASCII letters, digits, hyphen and the CJK range becomes a
    ' space, so OrderRemove can split words on it.
    re = Regex.Replace(re, "[^" & AllSp & "a-zA-Z0-9\-\u4e00-\u9fa5]", " ")
    Return re
  End Function
  ''' <summary>
  ''' Returns the filtered words, each preceded by a CRLF, so the result starts with a line break.
  ''' </summary>
  Public Function GetStr() As String
    Dim LatinaTitle As String = ""
    Dim NTL As List(Of String) = OrderRemove(InputStr)
    For Each NTi As String In NTL
      LatinaTitle = LatinaTitle & vbCrLf & NTi
    Next
    Return LatinaTitle
  End Function
  Public Sub GetDoList()
    Try
      Dim orgstr As String = InputStr
      Dim str1 As String = replaceRoman(orgstr)
      If IsCN(str1) Then
        str1 = RepTxt(str1)
        ' Strips characters that are not ASCII alphanumerics, hyphen or "|" from each pinyin
        ' alternative before splitting.
        str1 = Regex.Replace(str1, "[^a-zA-Z0-9\-\|]", "")
        Dim arrs As Array = Split(str1, "|")
        ' Starts at 1 to skip the empty piece before the leading "|".
        For i = 1 To UBound(arrs) Step 1
          ' This length test uses the original input, not the pinyin candidate, so it lets every
          ' alternative through or none.
          If Len(orgstr) < MaxLen And Len(orgstr) >= MinLen Then
            For j = 0 To UBound(SuffArr) Step 1
              If SuffArr(j) <> "" Then
                Thread.Sleep(200)
                Return_null_domain(orgstr, arrs(i) & SuffArr(j))
              End If
            Next
          End If
        Next
      Else
        If Len(str1) < MaxLen And Len(str1) >= MinLen Then
          str1 = Regex.Replace(str1, "[^a-zA-Z0-9\-\|]", "")
          For j = 0 To UBound(SuffArr) Step 1
            If SuffArr(j) <> "" Then
              Return_null_domain(orgstr, str1 & SuffArr(j))
            End If
          Next
        End If
      End If
    Catch ex As Exception
      ' Any failure ends the whole run after a two-second pause.
      Thread.Sleep(2000)
    End Try
  End Sub

  '事件处理
  Private Sub Return_null_domain(s As String, d As String)
    ' Wires the checker's result back to BkDomain_MyEvent, then runs the check on a pool thread,
    ' so results arrive out of order.
    Dim DoTh As New LatinaInDomain(s, d)
    AddHandler DoTh.MyEvent, AddressOf BkDomain_MyEvent
    ThreadPool.QueueUserWorkItem(Sub() DoTh.Run())
  End Sub


  ''' <summary>
  ''' Stamps the extra info onto the result before reporting it, then queues the second-stage
  ''' registration check.
  ''' </summary>
  Private Sub BkDomain_MyEvent(ByVal a As String, ByVal d As DoInfo)
    d.BdPr = OtherInfo
    RaiseEvent Settle(a, d)
    Dim Doth = New DomainQ(d)
    AddHandler Doth.ReDoinfo, AddressOf Doth_ReDoinfo
    ThreadPool.QueueUserWorkItem(Sub() Doth.DoMainIsReg())
  End Sub
  ''' <summary>
  ''' Runs each distinct filtered word through folding and, for double-byte words, pinyin expansion.
  ''' Every candidate whose length is from MinLen up to MaxLen minus 1 (2 to 15 by default) is
  ''' queued once per suffix. For "Café" with suffixes ".com,.net" this queues "cafe.com" and
  ''' "cafe.net".
  ''' </summary>
  Public Sub Getlist()
    Dim LatinaTitle As String = ""
    Dim OrignalStr As String = InputStr

    Dim NTL As List(Of String) = OrderRemove(OrignalStr)
    Dim strs As Array : Dim Converted As String

    For Each NTi As String In NTL.Distinct
      Try
        Converted = replaceRoman(NTi)
        ' While paused, the word waits a second at a time until the pause ends or the run stops.
        Do While rulePause = True And AppIsRun
          Thread.Sleep(1000)
        Loop
        ' With the defaults, _AppIsRun is False, so Getlist returns at the first word unless a
        ' caller starts the run first.
        If AppIsRun = False Then Exit Sub
        If IsCN(Converted) Then
          Converted = RepTxt(Converted)
          strs = Split(Converted, "|")
          ' Starts at 0. The empty first piece is rejected by the length test whenever MinLen is
          ' at least 1.
          For i As Integer = 0 To UBound(strs)
            If Len(strs(i)) < MaxLen And Len(strs(i)) >= MinLen Then
              For h As Integer = 0 To UBound(SuffArr)
                If SuffArr(h) <> "" Then
                  ' Each queued check waits 200 ms, which spaces out the background requests.
                  Thread.Sleep(200)
                  ReturnResult(NTi, strs(i) & SuffArr(h))
                End If
              Next
            End If
          Next
        Else
          If Len(Converted) < MaxLen And Len(Converted) >= MinLen Then
            For h As Integer = 0 To UBound(SuffArr)
              If SuffArr(h) <> "" Then
                Thread.Sleep(200)
                ReturnResult(NTi, Converted & SuffArr(h))
              End If
            Next
          End If
        End If
      Catch ex As Exception
        ' A failing word is skipped after a two-second pause; the remaining words still run.
        Thread.Sleep(2000)
      End Try
    Next
  End Sub
  ''' <summary>
  ''' Same as Return_null_domain, except the result goes to MyDomain_MyEvent, which does not copy
  ''' OtherInfo.
  ''' </summary>
  Private Sub ReturnResult(s As String, d As String)
    Dim DoTh As New LatinaInDomain(s, d)
    AddHandler DoTh.MyEvent, AddressOf MyDomain_MyEvent
    ThreadPool.QueueUserWorkItem(Sub() DoTh.Run())

  End Sub
  Private Sub MyDomain_MyEvent(ByVal act As String, ByVal D As DoInfo)
    RaiseEvent Settle(act, D)
    Dim dth As New DomainQ(D)
    AddHandler dth.ReDoinfo, AddressOf Doth_ReDoinfo
    ThreadPool.QueueUserWorkItem(Sub() dth.DoMainIsReg())
  End Sub

  ''' <summary>
  ''' Reports the second-stage result under the fixed action "Edit".
  ''' </summary>
  Private Sub Doth_ReDoinfo(ByVal re As DoInfo)
    RaiseEvent Settle("Edit", re)
  End Sub

  ''' <summary>
  ''' Removes repeated "|" pieces while keeping their first order, and puts a "|" before each piece
  ''' that is kept.
  ''' </summary>
  Private Function ReplaceC(ByVal str As String) As String
    Dim reStr As String = str
    Try
      Dim arr As Array = Split(reStr, "|")
      Dim arrList As New List(Of String)
      For Each a As String In arr
        arrList.Add(a)
      Next
      reStr = ""
      For Each a As String In arrList.Distinct
        reStr = reStr & "|" & a
      Next
    Catch ex As Exception
    End Try
    Return reStr
  End Function


  ''' <summary>
  ''' Splits the cleaned text on spaces and trims the hyphens of each word. Empty words and
  ''' double-byte words longer than four characters are dropped. The rest come back distinct, in
  ''' order of first appearance.
  ''' </summary>
  Private Function OrderRemove(ByVal str As String) As List(Of String)
    Dim noStr As String = ReplaceNoStr(str)
    Dim arr As Array = Split(noStr, " ")
    Dim TList As New List(Of String)
    Dim DistinctList As New List(Of String)
    For Each a As String In arr
      a = ReplaceLr(a)
      If a = "" Then Continue For
      If IsCN(a) Then
        If Len(a) <= 4 Then
          TList.Add(a)
        End If
      Else
        TList.Add(a)
      End If
    Next
    noStr = ""
    For Each str2 As String In TList.Distinct
      noStr = noStr & vbCrLf & str2
      DistinctList.Add(str2)
    Next
    Return DistinctList
  End Function

  ''' <summary>
  ''' Collapses runs of hyphens and trims them from both ends, so "--a---b-" becomes "a-b".
  ''' </summary>
  Private Function ReplaceLr(ByVal str As String) As String
    Dim RevStr As String = str
    Try
      While InStr(RevStr, "--")
        RevStr = Replace(RevStr, "--", "-")
      End While
      While Left(RevStr, 1) = "-"
        RevStr = Right(RevStr, Len(RevStr) - 1)
      End While
      While Right(RevStr, 1) = "-"
        RevStr = Left(RevStr, Len(RevStr) - 1)
      End While
    Catch ex As Exception

    End Try
    Return RevStr
  End Function

  Public Function replaceRoman(ByVal Str As String) As String
    ' Lowercases first so that the lowercase character classes below match.
    Dim reStr As String = LCase(Str)
    Try
      reStr = Regex.Replace(reStr, "[àáâãäåāăąǟȧⱥḁạ̈a̋ǎаӓӑәӛяѫ]", "a")
      reStr = Regex.Replace(reStr, "[ɓƀḃб]", "b")
      reStr = Regex.Replace(reStr, "[çćĉċčƈc̣̄̀̆c̣c̄c̈c̀c̆ç̆ћцҵчҷӌӵҹҽҿ]", "c")
      reStr = Regex.Replace(reStr, "[ḍďđɖɗḋḑd̂дђџ]", "d")
      reStr = Regex.Replace(reStr, "[èéêëēĕėęěẹẽеӗёєэѣ]", "e")
      reStr = Regex.Replace(reStr, "[ƒḟf̀фѳ]", "f")
      reStr = Regex.Replace(reStr, "[g̃ĝğġģɠǥǧǵ̀g̀гѓғҕґ]", "g")
      reStr = Regex.Replace(reStr, "[ĥħȟḫḥḩһх]", "h")
      reStr = Regex.Replace(reStr, "[iìíîïĩīĭįǐɨịıӣиӥйїі]", "i")
      reStr = Regex.Replace(reStr, "[ĵǰɉj́ј]", "j")
      reStr = Regex.Replace(reStr, "[ķƙǩḳk̂̄̀ḱk̂k̄k̀кӄҝҡҟқќ]", "k")
      reStr = Regex.Replace(reStr, "[ĺļľłl̂лљӆ]", "l")
      reStr = Regex.Replace(reStr, "[ḿṁм]", "m")
      reStr = Regex.Replace(reStr, "[ñńņňɲǹn̂ṇṅ̄n̄нњңӊҥԋӈ]", "n")
      reStr = Regex.Replace(reStr, "[òóôõöọ̈ōŏőơǫọоӧөӫҩ]", "o")
      reStr = Regex.Replace(reStr, "[ƥṗṕпҧр]", "p")
      reStr = Regex.Replace(reStr, "[ԛ]", "q")
      reStr = Regex.Replace(reStr, "[ŕŗřrɽ]", "r")
      reStr = Regex.Replace(reStr, "[śŝşšșṡṣs̀сҫшщ]", "s")
      reStr = Regex.Replace(reStr, "[ṭţťŧƭʈțṫt̀ẗтԏҭ]", "t")
      reStr = Regex.Replace(reStr, "[ùúûüũūŭůűųưʉụu̇̄u̇ụ̈ụ̄уӱӯўӳүұю]", "u")
      reStr = Regex.Replace(reStr, "[в]", "v")
      reStr = Regex.Replace(reStr, "[ŵẁẃẅԝ]", "w")
      reStr = Regex.Replace(reStr, "[ẋҳ]", "x")
      reStr = Regex.Replace(reStr, "[ýŷÿƴỳỹȳыӹѵ]", "y")
      reStr = Regex.Replace(reStr, "[źżžz̆ƶǯẑz̧̄̆ž̧z̄z̈жҗӝӂзӟӡѕ]", "z")
      reStr = Regex.Replace(reStr, "[æӕ]", "ae")
      reStr = Regex.Replace(reStr, "[ß]", "ss")
      reStr = Regex.Replace(reStr, "[þ]", "th")
      reStr = Regex.Replace(reStr, "[ĳ]", "ij")
      reStr = Regex.Replace(reStr, "[Ю]", "io")
      reStr = Regex.Replace(reStr, "[œ]", "oe")
      ' Apostrophes are removed last, so "o'neil" becomes "oneil".
      reStr = Regex.Replace(reStr, "[']", "")
    Catch ex As Exception
      ex = Nothing
    End Try
    Return reStr
  End Function
End Class
