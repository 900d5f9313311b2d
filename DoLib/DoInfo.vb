' Holds one domain's parsed name parts and lookup fields, and round-trips them through a 24-field
' pipe-separated string. The name constructor splits a domain into prefix, last label and
' everything after the first dot, then classifies the prefix by digits. ToStr writes every field
' in a fixed order, and assigning _SetVal splits such a string back into the fields in that same
' order. So ToStr on one instance followed by _SetVal on another copies every field.
Imports System.Text.RegularExpressions

Public Class DoInfo

    ''' <summary>
    ''' Holds the last string written by ToStr or assigned through _SetVal.
    ''' </summary>
    Private PropVal As String = ""

    Private Pfix, Sfix, DoName, WhoSer As String
    Private DoType, DoLen As Int32

    Private RTime, UTime, OTime, DTime As String

    Private DoisReg, Act As String

    Private BdS, BdF, BdP, GgS, GgF, GgP As Int32

    Private Bei, Sta, StaStr As String

    ''' <summary>
    ''' Phone has no property; it is reached only through ToStr and SetVal.
    ''' </summary>
    Private Mail, Phone As String

    Private Val As String


    Public Property Dname() As String
        Set(ByVal value As String)
            DoName = value
        End Set
        Get
            Return DoName
        End Get
    End Property

    Public Property Prefix() As String
        Set(ByVal value As String)
            Pfix = value
        End Set
        Get
            Return Pfix
        End Get
    End Property

    Public Property Suffix() As String
        Set(ByVal value As String)
            Sfix = value
        End Set
        Get
            Return Sfix
        End Get
    End Property

    Public Property WhoisSer() As String
        Set(ByVal value As String)
            WhoSer = value
        End Set
        Get
            Return WhoSer
        End Get
    End Property

    Public Property Type() As Int32
        Set(ByVal value As Int32)
            DoType = value
        End Set
        Get
            Return DoType
        End Get
    End Property

    Public Property length() As Int32
        Set(ByVal value As Int32)
            DoLen = value
        End Set
        Get
            Return DoLen
        End Get
    End Property

    Public Property IsReg() As String
        Set(ByVal value As String)
            DoisReg = value
        End Set
        Get
            Return DoisReg
        End Get
    End Property

    Public Property RegTime() As String
        Set(ByVal value As String)
            RTime = value
        End Set
        Get
            Return RTime
        End Get
    End Property

    Public Property UpTime() As String
        Set(ByVal value As String)
            UTime = value
        End Set
        Get
            Return UTime
        End Get
    End Property

    Public Property OverTime() As String
        Set(ByVal value As String)
            OTime = value
        End Set
        Get
            Return OTime
        End Get
    End Property

    Public Property DelTime() As String
        Set(ByVal value As String)
            DTime = value
        End Set
        Get
            Return DTime
        End Get
    End Property

    Public Property Action() As String
        Set(ByVal value As String)
            Act = value
        End Set
        Get
            Return Act
        End Get
    End Property

    Public Property BdSl() As Int32
        Set(ByVal value As Int32)
            BdS = value
        End Set
        Get
            Return BdS
        End Get
    End Property

    Public Property BdPr() As Int32
        Set(ByVal value As Int32)
            BdP = value
        End Set
        Get
            Return BdP
        End Get
    End Property

    Public Property BdFl() As Int32
        Set(ByVal value As Int32)
            BdF = value
        End Set
        Get
            Return BdF
        End Get
    End Property


    Public Property GgSl() As Int32
        Set(ByVal value As Int32)
            GgS = value
        End Set
        Get
            Return GgS
        End Get
    End Property

    Public Property GgPr() As Int32
        Set(ByVal value As Int32)
            GgP = value
        End Set
        Get
            Return GgP
        End Get
    End Property

    Public Property GgFl() As Int32
        Set(ByVal value As Int32)
            GgF = value
        End Set
        Get
            Return GgF
        End Get
    End Property

    Public Property Beian() As String
        Set(ByVal value As String)
            Bei = value
        End Set
        Get
            Return Bei
        End Get
    End Property

    Public Property Status() As String
        Set(ByVal value As String)
            Sta = value
        End Set
        Get
            Return Sta
        End Get
    End Property

    Public Property Email() As String
        Set(ByVal value As String)
            Mail = value
        End Set
        Get
            Return Mail
        End Get
    End Property

    Public Property DoStaStr() As String
        Set(ByVal value As String)
            StaStr = value
        End Set
        Get
            Return StaStr
        End Get
    End Property

    ''' <summary>
    ''' Assigning parses the string at once; reading returns the last string assigned or produced by
    ''' ToStr.
    ''' </summary>
    Public Property _SetVal() As String
        Set(ByVal value As String)
            PropVal = value
            SetVal()
        End Set
        Get
            Return PropVal
        End Get
    End Property

    Public Property _Val() As String
        Set(ByVal value As String)
            Val = value
        End Set
        Get
            Return Val
        End Get
    End Property

    ''' <summary>
    ''' Defaults describe an unregistered name with zero dates and counts; Pfix and Sfix are left
    ''' unset.
    ''' </summary>
    Public Sub New()
        DoName = ""
        WhoSer = ""
        DoType = 0
        DoLen = 0
        RTime = "0000-00-00"
        UTime = "0000-00-00"
        OTime = "0000-00-00"
        DTime = "0000-00-00"
        DoisReg = "未被注册"
        Act = "立即注册"
        BdS = 0
        BdF = 0
        BdP = 0
        GgS = 0
        GgF = 0
        GgP = 0
        Bei = "-"
        Sta = "no"
        StaStr = "可以抢注"
        Mail = ""
        Phone = ""
        Val = ""
    End Sub

    Public Sub New(ByVal Dname As String)
        DoName = ""
        WhoSer = ""
        DoType = 0
        DoLen = 0
        RTime = "0000-00-00"
        UTime = "0000-00-00"
        OTime = "0000-00-00"
        DTime = "0000-00-00"
        DoisReg = "未被注册"
        Act = "立即注册"
        BdS = 0
        BdF = 0
        BdP = 0
        GgS = 0
        GgF = 0
        GgP = 0
        Bei = "-"
        Sta = "no"
        StaStr = "可以抢注"
        Mail = ""
        Phone = ""
        Val = ""

        ' A failing step here is skipped and the next one runs, so fields keep the defaults above.
        On Error Resume Next
        DoName = Dname
        ' For "abc123.com.cn" the first dot is at 7, so Pfix is "abc123". With no dot, Left gets
        ' length -1, that error is skipped and Pfix stays unset.
        Pfix = Left(Dname, InStr(Dname, ".") - 1)
        ' The last dot is at 11 of 13 characters, so Sfix is "cn".
        Sfix = Right(Dname, Len(Dname) - InStrRev(Dname, "."))
        ' This is everything after the first dot: 13 - 7 gives "com.cn".
        WhoSer = Right(Dname, Len(Dname) - InStr(Dname, "."))

        Type = Dtype()
        DoLen = Len(Pfix)
    End Sub

    ''' <summary>
    ''' Strips digits from the prefix and compares lengths: 1 means only digits (or an empty
    ''' prefix), 2 means no digits, 3 means mixed. For example, "abc123" becomes "abc", and 3 ≠ 0
    ''' and 6 ≠ 3, so the result is 3.
    ''' </summary>
    Private Function Dtype() As Integer

        Dim r As String = LCase(Pfix)

        r = Text.RegularExpressions.Regex.Replace(r, "[0-9]", "")

        If Len(r) = 0 Then
            Return 1
        ElseIf Len(Pfix) = Len(r) Then
            Return 2
        Else
            Return 3
        End If

    End Function

    ''' <summary>
    ''' The field order here must match the indexes in SetVal. A value containing "|" would shift
    ''' every later field when parsed back.
    ''' </summary>
    Public Function ToStr()
        PropVal = DoName & "|" & WhoSer & "|" & Pfix & "|" & Sfix & "|" & DoType & "|" & DoLen & "|" & RTime & "|" & UTime & "|" & OTime & "|" & DTime & "|" & DoisReg & "|" & Act & "|" & BdS & "|" & BdF & "|" & BdP & "|" & GgS & "|" & GgF & "|" & GgP & "|" & Bei & "|" & Sta & "|" & StaStr & "|" & Mail & "|" & Phone & "|" & Val
        Return PropVal
    End Function

    ''' <summary>
    ''' Needs at least 24 parts; fewer raise an index error, because nothing here handles errors.
    ''' </summary>
    Private Sub SetVal()

        Dim a As Array = Split(PropVal, "|")

        With Me
            .Dname = a(0)
            .WhoisSer = a(1)
            .Prefix = a(2)
            .Suffix = a(3)
            ' Numeric fields are converted from text implicitly, and non-numeric text raises a
            ' conversion error.
            .Type = a(4)
            .length = a(5)
            .RegTime = a(6)
            .UpTime = a(7)
            .OverTime = a(8)
            .DelTime = a(9)
            .IsReg = a(10)
            .Action = a(11)
            .BdSl = a(12)
            .BdFl = a(13)
            .BdPr = a(14)
            .GgSl = a(15)
            .GgFl = a(16)
            .GgPr = a(17)
            .Beian = a(18)
            .Status = a(19)
            .DoStaStr = a(20)
            .Email = a(21)
            ' Phone and Val are private fields, so they are set directly rather than through
            ' properties.
            .Phone = a(22)

            .Val = a(23)
        End With
    End Sub

End Class
