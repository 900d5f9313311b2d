' Holds one domain name's record: the name, its parts, dates, counts and contact fields, with a
' way to flatten it to one pipe-delimited line and back. The one-argument constructor splits a
' name at its dots and classifies the part before the first dot by whether it contains digits.
' ToStr joins twenty-four fields in a fixed order and caches the result. Assigning that string to
' _SetVal parses it back through SetVal in the same order, so the two field lists must be changed
' together.
Imports Microsoft.VisualBasic
Imports System.Text.RegularExpressions

Public Class D_info
    ''' <summary>
    ''' Holds the last string produced by ToStr or assigned through _SetVal.
    ''' </summary>
    Private PropVal As String = ""
    Private Pfix As String
    Private Sfix As String
    Private DoName As String = ""
    Private WhoSer As String = ""
    Private DoType As Integer = 0
    Private DoLen As Integer = 0
    ''' <summary>
    ''' Dates are kept as plain strings and start as "0000-00-00"; nothing here parses or checks
    ''' their format.
    ''' </summary>
    Private RTime As String = "0000-00-00"
    Private UTime As String = "0000-00-00"
    Private OTime As String = "0000-00-00"
    Private DTime As String = "0000-00-00"
    ''' <summary>
    ''' Text fields start as "-" until a value is set.
    ''' </summary>
    Private DoisReg As String = "-"
    Private Act As String = "-"
    Private BdS As Integer = 0
    Private BdF As Integer = 0
    Private BdP As Integer = 0
    Private GgS As Integer = 0
    Private GgF As Integer = 0
    Private GgP As Integer = 0
    Private Bei As String = "-"
    Private Sta As String = "-"
    Private StaStr As String = "-"
    Private Mail As String = ""
    Private Phone As String = ""
    Private Price As String = ""
    Private Val As String = ""
    ''' <summary>
    ''' Setting Dname alone does not refresh Prefix, Suffix, WhoisSer, Type or length; only the
    ''' one-argument constructor derives them from the name.
    ''' </summary>
    Public Property Dname As String
        Get
            Return DoName
        End Get
        Set(ByVal value As String)
            DoName = value
        End Set
    End Property
    Public Property Prefix As String
        Get
            Return Pfix
        End Get
        Set(ByVal value As String)
            Pfix = value
        End Set
    End Property
    Public Property Suffix As String
        Get
            Return Sfix
        End Get
        Set(ByVal value As String)
            Sfix = value
        End Set
    End Property
    Public Property WhoisSer As String
        Get
            Return WhoSer
        End Get
        Set(ByVal value As String)
            WhoSer = value
        End Set
    End Property
    Public Property Type As Integer
        Get
            Return DoType
        End Get
        Set(ByVal value As Integer)
            DoType = value
        End Set
    End Property
    Public Property length As Integer
        Get
            Return DoLen
        End Get
        Set(ByVal value As Integer)
            DoLen = value
        End Set
    End Property
    Public Property IsReg As String
        Get
            Return DoisReg
        End Get
        Set(ByVal value As String)
            DoisReg = value
        End Set
    End Property
    Public Property RegTime As String
        Get
            Return RTime
        End Get
        Set(ByVal value As String)
            RTime = value
        End Set
    End Property
    Public Property UpTime As String
        Get
            Return UTime
        End Get
        Set(ByVal value As String)
            UTime = value
        End Set
    End Property
    Public Property OverTime As String
        Get
            Return OTime
        End Get
        Set(ByVal value As String)
            OTime = value
        End Set
    End Property
    Public Property DelTime As String
        Get
            Return DTime
        End Get
        Set(ByVal value As String)
            DTime = value
        End Set
    End Property
    Public Property Action As String
        Get
            Return Act
        End Get
        Set(ByVal value As String)
            Act = value
        End Set
    End Property
    Public Property BdSl As Integer
        Get
            Return BdS
        End Get
        Set(ByVal value As Integer)
            BdS = value
        End Set
    End Property
    Public Property BdPr As Integer
        Get
            Return BdP
        End Get
        Set(ByVal value As Integer)
            BdP = value
        End Set
    End Property
    Public Property BdFl As Integer
        Get
            Return BdF
        End Get
        Set(ByVal value As Integer)
            BdF = value
        End Set
    End Property
    Public Property GgSl As Integer
        Get
            Return GgS
        End Get
        Set(ByVal value As Integer)
            GgS = value
        End Set
    End Property
    Public Property GgPr As Integer
        Get
            Return GgP
        End Get
        Set(ByVal value As Integer)
            GgP = value
        End Set
    End Property
    Public Property GgFl As Integer
        Get
            Return GgF
        End Get
        Set(ByVal value As Integer)
            GgF = value
        End Set
    End Property
    Public Property Beian As String
        Get
            Return Bei
        End Get
        Set(ByVal value As String)
            Bei = value
        End Set
    End Property
    Public Property Status As String
        Get
            Return Sta
        End Get
        Set(ByVal value As String)
            Sta = value
        End Set
    End Property
    Public Property Email As String
        Get
            Return Mail
        End Get
        Set(ByVal value As String)
            Mail = value
        End Set
    End Property
    Public Property DoStaStr As String
        Get
            Return StaStr
        End Get
        Set(ByVal value As String)
            StaStr = value
        End Set
    End Property
    Public Property _Phone As String
        Get
            Return Phone
        End Get
        Set(ByVal value As String)
            Phone = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning parses the value at once, so a string from ToStr restores every serialized field.
    ''' </summary>
    Public Property _SetVal As String
        Get
            Return PropVal
        End Get
        Set(ByVal value As String)
            PropVal = value
            SetVal()
        End Set
    End Property
    Public Property _Val As String
        Get
            Return Val
        End Get
        Set(ByVal value As String)
            Val = value
        End Set
    End Property
    ''' <summary>
    ''' Price is not among the fields that ToStr writes or SetVal reads, so it does not survive a
    ''' round trip through the string.
    ''' </summary>
    Public Property _Price As String
        Get
            Return Price
        End Get
        Set(ByVal value As String)
            Price = value
        End Set
    End Property

    Sub New()

    End Sub

    ''' <summary>
    ''' Worked example used below: "abc123.com.cn", 13 characters.
    ''' </summary>
    Sub New(ByVal Dname As String)
        ' With no dot, InStr gives 0 and Left receives length -1, which raises an error. This
        ' statement skips it and carries on, leaving Pfix unset.
        On Error Resume Next
        DoName = Dname
        ' Text before the first dot: InStr finds the dot at 7, so Left takes 6 characters,
        ' "abc123".
        Pfix = Left(Dname, InStr(Dname, ".") - 1)
        ' Text after the last dot: 13 minus InStrRev's 11 leaves 2 characters, "cn". With no dot,
        ' InStrRev is 0 and the whole name is kept.
        Sfix = Right(Dname, Len(Dname) - InStrRev(Dname, ".", -1) + 1 - 1)
        ' Everything after the first dot: 13 - 7 = 6 characters, "com.cn". With no dot, this is
        ' the whole name.
        WhoSer = Right(Dname, Len(Dname) - InStr(Dname, "."))
        Type = Dtype()
        ' Counts only the prefix, so the example gives 6.
        DoLen = Len(Pfix)
    End Sub
    ''' <summary>
    ''' Removes digits from the lowercased prefix and compares lengths. "12345" leaves nothing and
    ''' gives 1, "abc" is unchanged and gives 2, and "abc123" shrinks to "abc" and gives 3. An empty
    ''' prefix also gives 1.
    ''' </summary>
    Private Function Dtype() As Integer
        Dim Name As String = LCase(Pfix)
        Name = Regex.Replace(Name, "[0-9]", "")
        If Len(Name) = 0 Then '只有数字
            Return 1
        ElseIf Len(Pfix) = Len(Name) Then
            Return 2    '不含数字
        Else
            Return 3    '数字与其他字符混合
        End If
    End Function
    ''' <summary>
    ''' Joins 24 fields with "|" in exactly the order SetVal reads them. Field values must not
    ''' contain "|" for the positions to line up when the string is parsed back.
    ''' </summary>
    Public Function ToStr()
        PropVal = DoName & "|" & WhoSer & "|" & Pfix & "|" & Sfix & "|" & DoType & "|" & DoLen & "|" & RTime & "|" & UTime & "|" & OTime & "|" & DTime & "|" & DoisReg & "|" & Act & "|" & BdS & "|" & BdF & "|" & BdP & "|" & GgS & "|" & GgF & "|" & GgP & "|" & Bei & "|" & Sta & "|" & StaStr & "|" & Mail & "|" & Phone & "|" & Val
        Return PropVal
    End Function
    ''' <summary>
    ''' Splits PropVal on "|" and assigns by position. A string with fewer than 24 pieces raises an
    ''' index error. Pieces 4, 5 and 12 through 17 are converted to Integer implicitly, so they must
    ''' hold numbers.
    ''' </summary>
    Private Sub SetVal()
        Dim mArry As Array
        mArry = Split(PropVal, "|")
        Dname = mArry(0)
        WhoisSer = mArry(1)
        Prefix = mArry(2)
        Suffix = mArry(3)
        Type = mArry(4)
        length = mArry(5)
        RegTime = mArry(6)
        UpTime = mArry(7)
        OverTime = mArry(8)
        DelTime = mArry(9)
        IsReg = mArry(10)
        Action = mArry(11)
        ' Positions 12 to 17 follow ToStr's order of Sl, Fl, Pr, which differs from the order the
        ' properties are declared in.
        BdSl = mArry(12)
        BdFl = mArry(13)
        BdPr = mArry(14)
        GgSl = mArry(15)
        GgFl = mArry(16)
        GgPr = mArry(17)
        Beian = mArry(18)
        Status = mArry(19)
        DoStaStr = mArry(20)
        Email = mArry(21)
        Phone = mArry(22)
        Val = mArry(23)
    End Sub
End Class
