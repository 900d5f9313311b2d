''' <summary>
''' Holds what GetInfo learns about a remote file: a type and name cut from the url, the size in
''' bytes, and extra text such as the HTTP Server header or the FTP welcome message.
''' </summary>
Public Class FileIn
    Private Ftype As String
    Private Fname As String
    Private Fother As String
    Private Fsize As Double

    Public Property FileType() As String
        Get
            Return Ftype
        End Get
        Set(ByVal value As String)
            Ftype = value 'ftype也能被改变
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return Fname
        End Get
        Set(ByVal value As String)
            Fname = value 'name 也能被改变
        End Set
    End Property

    ''' <summary>
    ''' GetInfo sets 0 for an unknown scheme or a failed request, and AllowDown reads that as no
    ''' data.
    ''' </summary>
    Public Property FileSize() As Double
        Get
            Return Fsize
        End Get
        Set(ByVal value As Double)
            Fsize = value 'size 也能被改变
        End Set
    End Property

    Public Property FileOther() As String
        Get
            Return Fother
        End Get
        Set(ByVal value As String)
            Fother = value 'other 也能被改变
        End Set
    End Property


    Public Sub New()

    End Sub

    Public Sub New(ByVal type As String, ByVal name As String, ByVal size As Double, ByVal other As String)
        Me.Ftype = True   '判断是否存在
        Me.Fname = name '名称
        Me.Fsize = size '大小
        Me.Fother = other '其他信息
    End Sub
End Class
