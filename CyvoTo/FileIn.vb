''' <summary>
''' Plain data holder describing a file by type, name, size and a free-form extra string. Each
''' property reads and writes its own private field with no checks. The four-argument constructor
''' fills all four fields at once, while the empty one leaves the strings Nothing and the size 0.
''' </summary>
Public Class FileIn
    Dim Ftype As String
    Dim Fname As String
    Dim Fother As String
    Dim Fsize As Double
    Public Property FileType As String
        Get
            Return Ftype
        End Get
        Set(ByVal value As String)
            Ftype = value

        End Set
    End Property
    Public Property FileName As String
        Get
            Return Fname
        End Get
        Set(ByVal value As String)
            Fname = value
        End Set
    End Property
    Public Property FileSize As Double
        Get
            Return Fsize
        End Get
        Set(ByVal value As Double)
            Fsize = value
        End Set
    End Property
    Public Property FileOther As String
        Get
            Return Fother
        End Get
        Set(ByVal value As String)
            Fother = value
        End Set
    End Property
    Public Sub New()
    End Sub
    Public Sub New(ByVal type As String, ByVal name As String, ByVal size As Double, ByVal other As String)
        Ftype = type
        Fname = name
        Fsize = size
        Fother = other
    End Sub
End Class
