' Turns free text into candidate domain names and hands each one off for background checking.
' Input is cleaned and split into tokens (OrderRemove), and accented Latin and Cyrillic letters
' are folded to ASCII (replaceRoman). Tokens detected as Chinese are expanded into every pinyin
' reading through an Access lookup table (RepTxt with chongzuPY). Each accepted name is joined
' with every configured suffix and announced through Settle as "Add". It is then passed to a
' LatinaInDomain run queued on the thread pool, and that object's event is relayed back through
' Settle. Getlist honours the _AppIsRun and _RulePause flags, so a caller sets them before calling
' it.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Threading
Imports System.Data.OleDb
Public Class Latina
#Region "Op"
  Private InputStr As String = ""
  Private SelSuff As String = ""
  Private AllDoNums As Double = 1
  Private NowCid As String = ""
  ''' <summary>
  ''' Raised with "Add" just before each check is queued, and raised again with whatever action and
  ''' record LatinaInDomain reports back; Doth_ReDoinfo raises it with "Edit".
  ''' </summary>
  Public Event Settle(ByVal A As String, ByVal D As D_info)
  ''' <summary>
  ''' Defaults to False, so Getlist leaves at its first item unless a caller sets _AppIsRun first.
  ''' </summary>
  Private AppIsRun As Boolean = False
  ''' <summary>
  ''' Defaults to True, so Getlist keeps waiting while _AppIsRun is true until a caller clears
  ''' _RulePause.
  ''' </summary>
  Private rulePause As Boolean = True
  Private IsVip As Boolean = True
  Private OtherInfo As String = ""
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

  ''' <summary>
  ''' Built from SelSuff while it is still empty, so an instance made without a suffix argument
  ''' holds one empty suffix, which every generation loop skips; the suffixed constructors split it
  ''' again.
  ''' </summary>
  Private SuffArr As Array = Split(SelSuff, ",")
  ''' <summary>
  ''' Characters that ReplaceNoStr keeps besides ASCII letters, digits, hyphen and CJK ideographs;
  ''' they match the sets that replaceRoman folds to ASCII.
  ''' </summary>
  Private AllSp = "àáâãäåāăąǟȧⱥḁạ̈a̋ǎаӓӑәӛяѫɓƀḃбçćĉċčƈc̣̄̀̆c̣c̄c̈c̀c̆ç̆ћцҵчҷӌӵҹҽҿḍďđɖɗḋḑd̂дђџèéêëēĕėęěẹẽеӗёєэѣƒḟf̀фѳg̃ĝğġģɠǥǧǵ̀g̀гѓғҕґĥħȟḫḥḩһхiìíîïĩīĭįǐɨịıӣиӥйїіĵǰɉj́јķƙǩḳk̂̄̀ḱk̂k̄k̀кӄҝҡҟқќĺļľłl̂лљӆḿṁмñńņňɲǹn̂ṇṅ̄n̄нњңӊҥԋӈòóôõöọ̈ōŏőơǫọоӧөӫҩƥṗṕпҧрԛŕŗřrɽśŝşšșṡṣs̀сҫшщṭţťŧƭʈțṫt̀ẗтԏҭùúûüũūŭůűųưʉụu̇̄u̇ụ̈ụ̄уӱӯўӳүұювŵẁẃẅԝẋҳýŷÿƴỳỹȳыӹѵźżžz̆ƶǯẑz̧̄̆ž̧z̄z̈жҗӝӂзӟӡѕæӕßþĳЮœ"
  ''' <summary>
  ''' Jet OLE DB connection to the character-to-pinyin table in the application folder; RepTxt opens
  ''' and closes it on every call.
  ''' </summary>
  Private ConnStr As String = "provider=microsoft.jet.oledb.4.0;data source=" & Application.StartupPath & "\CnLib.Dll"
  Private Conn As OleDbConnection 'As Connection
  ''' <summary>
  ''' In Getlist MinLen is an inclusive lower bound and MaxLen an exclusive upper bound on a name's
  ''' length before the suffix is added.
  ''' </summary>
  Private MinLen As Integer = 2
  Private MaxLen As Integer = 16
  ''' <summary>
  ''' String of length digits that GetDoList searches with InStr; see the length mapping there.
  ''' </summary>
  Private LenLib As String = ""

  ''' <summary>
  ''' GetDoList compares this with "纯汉字" (Chinese input only) and "纯字符" (non-Chinese input only);
  ''' any other value lets both through.
  ''' </summary>
  Private StrTyp As String = ""
  Public Property _StrTyp() As String
    Get
      Return StrTyp
    End Get
    Set(ByVal value As String)
      StrTyp = value
    End Set
  End Property

  Public Property _Minlen() As Integer
    Get
      Return MinLen
    End Get
    Set(ByVal value As Integer)
      MinLen = value
    End Set
  End Property
  Public Property _MaxLen() As Integer
    Get
      Return MaxLen
    End Get
    Set(ByVal value As Integer)
      MaxLen = value
    End Set
  End Property
  Public Property _LenLib() As String
    Get
      Return LenLib
    End Get
    Set(ByVal value As String)
      LenLib = value
    End Set
  End Property

  Public Property _Other() As String
    Get
      Return OtherInfo
    End Get
    Set(ByVal value As String)
      OtherInfo = value
    End Set
  End Property

  Public Sub New()

  End Sub

  Public Sub New(ByVal str As String)
    InputStr = str
  End Sub

  Public Sub New(ByVal str As String, ByVal suff As String)
    InputStr = str
    ' Suffixes are lowercased and comma-separated, so ".com,.net" gives two entries; an empty
    ' entry, such as one from a trailing comma, is skipped later.
    SelSuff = LCase(suff)
    SuffArr = Split(SelSuff, ",")
  End Sub
  Public Sub New(ByVal str As String, ByVal suff As String, ByVal num As String)
    InputStr = str
    SelSuff = LCase(suff)
    SuffArr = Split(SelSuff, ",")
  End Sub
#End Region

  Public Sub SelStr()

  End Sub

#Region "Fun"
  ''' <summary>
  ''' Reports Chinese when the byte-weighted length exceeds the character count. Accented letters
  ''' are folded to ASCII first so they are not counted.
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
    Dim Strlen As Integer, s_str_Len As Integer, i As Integer
    Strlen = Len(s_str)
    For i = 1 To Strlen
      ' Asc returns a negative code for characters stored as two bytes in the system ANSI code
      ' page, so each one adds one: "ab中" gives 3 + 1 = 4.
      If Asc(Mid(s_str, i, 1)) < 0 Then
        s_str_Len = s_str_Len + 1
      End If
    Next
    CharacterLen = Strlen + s_str_Len
  End Function
  ''' <summary>
  ''' 汉字转拼音
  ''' </summary>
  Private Function RepTxt(ByVal str)

    Conn = New OleDbConnection(ConnStr)
    Conn.Open()
    Dim strPy, tmpPY, str2 As String, i As Integer
    strPy = "" '多音字拼音组
    tmpPY = ""
    str2 = "" '汉字
    i = 1
    Do
      If Len(str) < i Then
        Exit Do 'break
      End If
      Dim string_item As String = Mid(str, i, 1)
      ' Each character is looked up with a parameter, not pasted into the SQL.
      Dim sql_string As String = "select pinyin from CnStr where CnChar=?"
      Try
        Dim Command As New OleDbCommand(sql_string, Conn)
        Command.Parameters.AddWithValue("@CnChar", string_item)
        Dim DataRes As OleDbDataReader = Command.ExecuteReader
        If DataRes.Read Then ''如果搜到记录
          ' A found reading is multiplied into every existing combination; a character with no row
          ' is added as its own "|"-prefixed group so it passes through unchanged.
          strPy = chongzuPY(strPy, DataRes(0)) '重组拼音
          str2 = str2 & string_item
        Else
          strPy = chongzuPY(strPy, "|" & string_item)
        End If

        DataRes.Close()
        DataRes = Nothing
      Catch ex As Exception '未找到的字符处理
        Debug.Print(ex.Message.ToString)
        Exit Try
      End Try
      i = i + 1
    Loop Until i > 100
    Conn.Close()
    ' ReplaceC removes duplicate combinations, and the loop then collapses the doubled separators
    ' left by empty pieces.
    RepTxt = ReplaceC(strPy)
    Do While InStr(RepTxt, "||") ''替换重复符号
      RepTxt = Replace(RepTxt, "||", "|")
    Loop

  End Function

  ''' <summary>
  ''' Builds the cross product of two "|"-separated groups, skipping index 0 of each split, so both
  ''' groups are expected to start with "|". For example "|zhang|chang" with "|san" gives
  ''' "|zhangsan|changsan", and an empty str1 just returns str2.
  ''' </summary>
  Private Function chongzuPY(ByVal str1, ByVal str2) '重组拼音
    If str1 = "" Then 'str1 拼音组——str2:单字
      chongzuPY = str2
    Else
      Dim i, j As Integer
      Dim strPY_1, strPY_2 As Array, strPy As String
      strPy = ""
      strPY_1 = Split(str1, "|")
      strPY_2 = Split(str2, "|")
      For i = 1 To UBound(strPY_1)
        For j = 1 To UBound(strPY_2)
          strPy = strPy & "|" & strPY_1(i) & strPY_2(j) 'python是排序型，不连续的字母组会排列到前面，故此处加上一个"|"间隔
        Next
      Next
      chongzuPY = strPy
    End If
  End Function

  Private Function ReplaceNoStr(ByVal str As String)
    Dim str1 As String = LCase(str)
    ' Every character outside the kept set becomes a space, so it acts as a token separator in
    ' OrderRemove.
    str1 = Regex.Replace(str1, "[^" & AllSp & "a-zA-Z0-9\-\u4e00-\u9fa5]", " ")
    Return str1
  End Function
  ''' <summary>
  ''' Each cleaned token is preceded by a CRLF, so a non-empty result starts with a line break; no
  ''' tokens gives "".
  ''' </summary>
  Public Function GetStr() As String
    GetStr = ""
    For Each item As String In Me.OrderRemove(InputStr)
      GetStr = GetStr & vbCrLf & item
    Next

  End Function
  Public Sub GetDoList()

    Dim Str As String '去除空格保留中文符号
    Dim Iscn As Boolean

    Try
      Str = InputStr
      Dim s_str As String
      s_str = replaceRoman(Str)

      Iscn = Me.IsCN(s_str)

      Select Case StrTyp
        Case "纯汉字"
          If Not Iscn Then
            Exit Sub
          End If
        Case "纯字符"
          If Iscn Then
            Exit Sub
          End If

      End Select

      ' Lengths become one digit for the LenLib check: 2–9 stay as they are, 10 becomes 0 and
      ' anything longer becomes 1. So LenLib "0123" matches a 12-character input on "1", and
      ' inputs shorter than 2 produce nothing.
      Dim WordLen As Integer = Len(Str)
      If WordLen < 2 Then
        Exit Sub
      Else
        If WordLen = 10 Then
          WordLen = 0
        Else
          If WordLen > 10 Then
            WordLen = 1
          End If
        End If

      End If

      If Iscn Then '把中文转换为拼音

        s_str = RepTxt(s_str)
        s_str = Regex.Replace(s_str, "[^a-zA-Z0-9\-\|]", "")   '正则替换不是英文和数字的，如果要支持英文符号相符合，把\s（空格替换掉）
        Dim Slist As Array, i, j As Integer
        Slist = Split(s_str, "|")
        ' Starts at 1 because RepTxt's result begins with "|", which leaves element 0 empty.
        For i = 1 To UBound(Slist)

          If InStr(LenLib, WordLen) > 0 Then
            For j = 0 To UBound(SuffArr)
              If SuffArr(j) <> "" Then
                ' Each Chinese-derived name waits 200 ms before it is queued; the non-Chinese
                ' branch below has no such wait.
                Thread.Sleep(200)
                Return_null_domain(Str, Slist(i) & SuffArr(j))
              End If
            Next
          End If
        Next

      Else

        If InStr(LenLib, WordLen) > 0 Then '长度在限制的长度范围之内
          s_str = Regex.Replace(s_str, "[^a-zA-Z0-9\-\|]", "")   '正则替换不是英文和数字的，如果要支持英文符号相符合，把\s（空格替换掉）
          Dim j As Integer
          For j = 0 To UBound(SuffArr)
            If SuffArr(j) <> "" Then
              Return_null_domain(Str, s_str & SuffArr(j))
            End If
          Next
        End If

      End If

    Catch ex As Exception
      ' On any failure the message is printed and the calling thread waits two seconds before
      ' returning.
      Debug.Print(ex.Message.ToString)
      Thread.Sleep(2000)
    End Try
  End Sub


  ''' <summary>
  ''' Announces the name and then queues its check; results come back through BkDomain_MyEvent,
  ''' which stamps OtherInfo into BdPr before relaying them.
  ''' </summary>
  Private Sub Return_null_domain(ByVal s As String, ByVal d As String)

    RaiseEvent Settle("Add", New D_info(d))
    Dim mydomain As New LatinaInDomain(s, d)
    AddHandler mydomain.MyEvent, AddressOf BkDomain_MyEvent
    ThreadPool.QueueUserWorkItem(Sub() mydomain.Run())
  End Sub
  Private Sub BkDomain_MyEvent(ByVal a As String, ByVal d As D_info)
    d.BdPr = Me.OtherInfo
    RaiseEvent Settle(a, d)
  End Sub
#End Region

#Region "核心代码"
  ''' <summary>
  ''' Batch entry point: every distinct token becomes names joined with each suffix, with the run
  ''' and pause flags checked before each token.
  ''' </summary>
  Public Sub Getlist()
    Dim Str As String = InputStr '去除空格保留中文符号
    Dim s_str As String = ""
    Dim AllList = OrderRemove(Str)
    For Each item As String In AllList.Distinct

      Try
        s_str = replaceRoman(item)
        ' A paused item waits a second at a time until the pause ends or the run stops.
        Do While rulePause And AppIsRun '检查是否暂停
          Thread.Sleep(1000)
          Debug.Print("MD5Y")
        Loop
        ' Checked after the pause loop, so clearing _AppIsRun while paused ends the run before the
        ' next token is processed.
        If Not AppIsRun Then
          Exit For
        Else
          If IsCN(s_str) Then
            s_str = RepTxt(s_str)
            Dim Slist As Array, i, j As Integer
            Slist = Split(s_str, "|")
            ' Starts at 0, but the empty leading element fails the MinLen test unless MinLen is 0.
            For i = 0 To UBound(Slist)
              If Len(Slist(i)) < MaxLen And Len(Slist(i)) >= MinLen Then
                For j = 0 To UBound(SuffArr)
                  If SuffArr(j) <> "" Then

                    Thread.Sleep(200)
                    ReturnResult(item, Slist(i) & SuffArr(j))

                  End If
                Next
              End If
            Next
          Else

            If Len(s_str) < MaxLen And Len(s_str) >= MinLen Then
              Dim j As Integer
              For j = 0 To UBound(SuffArr)
                If SuffArr(j) <> "" Then
                  Thread.Sleep(200)
                  ReturnResult(item, s_str & SuffArr(j))
                End If
              Next
            End If

          End If

        End If
      Catch wx As System.Exception
        ' A failing token costs a two-second wait, and the loop then goes on with the next one.
        Thread.Sleep(2000)
      End Try
    Next
  End Sub
  ''' <summary>
  ''' Same hand-off as Return_null_domain, but results are relayed without setting BdPr.
  ''' </summary>
  Private Sub ReturnResult(ByVal s As String, ByVal d As String)
    RaiseEvent Settle("Add", New D_info(d))
    Dim mydomain As New LatinaInDomain(s, d)
    AddHandler mydomain.MyEvent, AddressOf MyDomain_MyEvent
    ThreadPool.QueueUserWorkItem(Sub() mydomain.Run())
  End Sub
  Private Sub MyDomain_MyEvent(ByVal act As String, ByVal D As D_info)
    RaiseEvent Settle(act, D)
  End Sub
  Private Sub Doth_ReDoinfo(ByVal re As D_info)

    RaiseEvent Settle("Edit", re)
  End Sub
  ''' <summary>
  ''' Splits on "|" and rebuilds from the distinct pieces in first-seen order, each prefixed by "|".
  ''' For "|ab|cd|ab" the pieces are "", "ab", "cd", giving "||ab|cd", which RepTxt collapses to
  ''' "|ab|cd". On an exception it returns whatever it had built by then.
  ''' </summary>
  Private Function ReplaceC(ByVal str As String) As String

    ReplaceC = str
    Try
      Dim s1 As Array = Split(ReplaceC, "|")
      Dim tlist As New List(Of String)
      For Each Item As String In s1
        tlist.Add(Item)
      Next
      ReplaceC = ""
      For Each item As String In tlist.Distinct
        ReplaceC = ReplaceC & "|" & item
      Next
    Catch ex As Exception
    End Try


  End Function
  ''' <summary>
  ''' Returns the distinct cleaned tokens in first-seen order; the hyphens at each token's ends are
  ''' trimmed and empty tokens are dropped.
  ''' </summary>
  Private Function OrderRemove(ByVal str As String) As List(Of String)

    Dim s1 As String = ReplaceNoStr(str)
    Dim s2 As Array = Split(s1, " ")
    Dim tlist As New List(Of String)
    Dim tOrlist As New List(Of String) '确定顺序（区分拼音列表和字符列表）
    For Each Item As String In s2
      Item = ReplaceLr(Item)
      If Item = "" Then
        Continue For
      Else
        If IsCN(Item) Then
          ' Chinese tokens longer than four characters are dropped; other tokens are kept at any
          ' length.
          If Len(Item) <= 4 Then
            tlist.Add(Item)
          End If
        Else
          tlist.Add(Item)
        End If
      End If

    Next
    s1 = ""
    For Each item As String In tlist.Distinct
      s1 = s1 & vbCrLf & item
      tOrlist.Add(item)
    Next
    Return tOrlist
  End Function
  ''' <summary>
  ''' Collapses repeated hyphens and strips them from both ends, so "--a---b-" becomes "-a-b-", then
  ''' "a-b-", then "a-b".
  ''' </summary>
  Private Function ReplaceLr(ByVal str As String) As String
    ReplaceLr = str
    Try
      While InStr(ReplaceLr, "--")
        ReplaceLr = Replace(ReplaceLr, "--", "-")
      End While
      While Left(ReplaceLr, 1) = "-"
        ReplaceLr = Right(ReplaceLr, Len(ReplaceLr) - 1)
      End While
      While Right(ReplaceLr, 1) = "-"
        ReplaceLr = Left(ReplaceLr, Len(ReplaceLr) - 1)
      End While

    Catch ex As Exception

    End Try

  End Function

  ''' <summary>
  ''' Lowercases first, so only lowercase forms need listing. Ligatures map to several letters and
  ''' apostrophes are removed. If a step throws, the text folded up to that point is returned.
  ''' </summary>
  Public Function replaceRoman(ByVal Str As String) As String

    replaceRoman = LCase(Str)

    Try
      replaceRoman = Regex.Replace(replaceRoman, "[àáâãäåāăąǟȧⱥḁạ̈a̋ǎаӓӑәӛяѫ]", "a") ''将罗马文替换为英文 A——[Aa]
      replaceRoman = Regex.Replace(replaceRoman, "[ɓƀḃб]", "b") '  B——[Bb]
      replaceRoman = Regex.Replace(replaceRoman, "[çćĉċčƈc̣̄̀̆c̣c̄c̈c̀c̆ç̆ћцҵчҷӌӵҹҽҿ]", "c") '  C——[Cc]
      replaceRoman = Regex.Replace(replaceRoman, "[ḍďđɖɗḋḑd̂дђџ]", "d") '  D——[Dd]
      replaceRoman = Regex.Replace(replaceRoman, "[èéêëēĕėęěẹẽеӗёєэѣ]", "e") '  E——[Ee]
      replaceRoman = Regex.Replace(replaceRoman, "[ƒḟf̀фѳ]", "f") '  F——[Ff]
      replaceRoman = Regex.Replace(replaceRoman, "[g̃ĝğġģɠǥǧǵ̀g̀гѓғҕґ]", "g") '  G——[Gg]
      replaceRoman = Regex.Replace(replaceRoman, "[ĥħȟḫḥḩһх]", "h") '  H——[Hh]
      replaceRoman = Regex.Replace(replaceRoman, "[iìíîïĩīĭįǐɨịıӣиӥйїі]", "i") '  I——[Ii]
      replaceRoman = Regex.Replace(replaceRoman, "[ĵǰɉj́ј]", "j") '  J——[Jj]
      replaceRoman = Regex.Replace(replaceRoman, "[ķƙǩḳk̂̄̀ḱk̂k̄k̀кӄҝҡҟқќ]", "k") '  K——[Kk]
      replaceRoman = Regex.Replace(replaceRoman, "[ĺļľłl̂лљӆ]", "l") '  L——[Ll]
      replaceRoman = Regex.Replace(replaceRoman, "[ḿṁм]", "m") '  M——[Mm]
      replaceRoman = Regex.Replace(replaceRoman, "[ñńņňɲǹn̂ṇṅ̄n̄нњңӊҥԋӈ]", "n") '  N——[Nn]
      replaceRoman = Regex.Replace(replaceRoman, "[òóôõöọ̈ōŏőơǫọоӧөӫҩ]", "o") '  O——[Oo]
      replaceRoman = Regex.Replace(replaceRoman, "[ƥṗṕпҧр]", "p") '  P——[Pp]
      replaceRoman = Regex.Replace(replaceRoman, "[ԛ]", "q") '  Q——[Qq]
      replaceRoman = Regex.Replace(replaceRoman, "[ŕŗřrɽ]", "r") '  R——[Rr]
      replaceRoman = Regex.Replace(replaceRoman, "[śŝşšșṡṣs̀сҫшщ]", "s") '  S——[Ss]
      replaceRoman = Regex.Replace(replaceRoman, "[ṭţťŧƭʈțṫt̀ẗтԏҭ]", "t") '  T——[Tt]
      replaceRoman = Regex.Replace(replaceRoman, "[ùúûüũūŭůűųưʉụu̇̄u̇ụ̈ụ̄уӱӯўӳүұю]", "u") '  U——[Uu]
      replaceRoman = Regex.Replace(replaceRoman, "[в]", "v") '  V——[Vv]
      replaceRoman = Regex.Replace(replaceRoman, "[[ŵẁẃẅԝ]", "w") '  W——[Ww]
      replaceRoman = Regex.Replace(replaceRoman, "[ẋҳ]", "x") '  X——[Xx]
      replaceRoman = Regex.Replace(replaceRoman, "[ýŷÿƴỳỹȳыӹѵ]", "y") '  Y——[Yy]
      replaceRoman = Regex.Replace(replaceRoman, "[źżžz̆ƶǯẑz̧̄̆ž̧z̄z̈жҗӝӂзӟӡѕ]", "z") '  Z——[Zz]
      replaceRoman = Regex.Replace(replaceRoman, "[æӕ]", "ae") '  Æ——[ae]
      replaceRoman = Regex.Replace(replaceRoman, "[ß]", "ss") ' ß——[ss]
      replaceRoman = Regex.Replace(replaceRoman, "[þ]", "th") ' þ——[th]
      replaceRoman = Regex.Replace(replaceRoman, "[ĳ]", "ij") ' ĳ——[ij]
      replaceRoman = Regex.Replace(replaceRoman, "[Ю]", "io") ' Ю——[io]
      replaceRoman = Regex.Replace(replaceRoman, "[œ]", "oe") '  oe
      replaceRoman = Regex.Replace(replaceRoman, "[']", "")
    Catch ex As Exception
      ex = Nothing
    End Try

  End Function

#End Region

End Class
