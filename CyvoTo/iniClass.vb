''' <summary>
''' Wraps the kernel32 profile API to read, write and delete keys in an INI file whose path is set
''' by the constructor. ReadAll reads six fixed keys and raises MyEvent once for each, with a name
''' and the value, which is empty when the key is absent. CreatIni and reCreatIni turn the
''' pipe-separated text from the two-argument constructor into lines and pass it to a new Text
''' object, whose CreatFile or ReCreatFile runs on a new thread without being waited for. That
''' object's MyEvent is routed to NewIni_MyEvent, whose body is empty. The INIRead, INIWrite and
''' INIDelete members take the file path as an argument instead of using the stored one.
''' </summary>
Public Class iniClass
#Region "变量"
    Private INIpath As String = ""
    ''' <summary>
    ''' Copies the value, or the default, into the buffer string and returns the number of
    ''' characters copied.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private sectionName As String = ""
    Private keyName As String = ""
    Private defaultValue As String = ""
    Private AllVal As String = ""
#End Region


    Public Event MyEvent(ByVal N As String, ByVal S As String)

    Public Sub New(ByVal NowFile As String, ByVal Sname As String, ByVal Key_Name As String, ByVal KeyValue As String)
        INIpath = NowFile
        sectionName = Sname
        keyName = Key_Name
        defaultValue = KeyValue
    End Sub
#Region "INI创建"
    Public Sub New(ByVal filePath As String, ByVal ValueArr As String)

        INIpath = filePath
        AllVal = ValueArr
    End Sub
    Public Sub New(ByVal filePath As String)
        INIpath = filePath
    End Sub
    Public Sub CreatIni()
        ' Each "|" becomes a line break, so "[A]|k=v" turns into two lines.
        Dim RealVal = Replace(AllVal, "|", vbNewLine)
        Dim dthis As New Text(INIpath, RealVal)
        AddHandler dthis.MyEvent, AddressOf NewIni_MyEvent
        Dim readThread = New Threading.Thread(AddressOf dthis.CreatFile)
        readThread.Start()
    End Sub
    Public Sub reCreatIni()
        Dim RealVal = Replace(AllVal, "|", vbNewLine)
        Dim dthis As New Text(INIpath, RealVal)
        AddHandler dthis.MyEvent, AddressOf NewIni_MyEvent
        Dim readThread = New Threading.Thread(AddressOf dthis.ReCreatFile)
        readThread.Start()
    End Sub
#End Region
    Public Sub ReadAll()
        RaiseEvent MyEvent("Reid", INIRead(INIpath, "Reseller", "Reid"))
        RaiseEvent MyEvent("ApiKey", INIRead(INIpath, "Reseller", "ApiKey"))
        RaiseEvent MyEvent("CustomerId", INIRead(INIpath, "Reseller", "customer-id"))
        RaiseEvent MyEvent("com_reg_contact_id", INIRead(INIpath, "UserCom", "reg-contact-id"))
        RaiseEvent MyEvent("cn_reg_contact_id", INIRead(INIpath, "UserCn", "reg-contact-id"))
        RaiseEvent MyEvent("Dpass", INIRead(INIpath, "dPassword", "DOMAIN_PASSWORD"))
    End Sub
    Private Sub NewIni_MyEvent(ByVal tp As String, ByVal re As String)

    End Sub
#Region "文件"
    Public Function INIRead(ByVal INIpath As String, ByVal sectionName As String, ByVal keyName As String, ByVal defaultValue As String) As String
        Dim sRet As String, ilen As Integer
        ' The 1024-character buffer caps a value's length; the API truncates anything longer.
        sRet = Space(1024)
        ilen = GetPrivateProfileString(sectionName, keyName, defaultValue, sRet, sRet.Length, INIpath)
        ' A zero count, from an absent key with an empty default or from an empty value, gives "".
        If ilen > 0 Then
            Return (sRet.Substring(0, ilen))
        Else
            Return ("")
        End If
    End Function
    Public Function INIRead(ByVal INIpath As String, ByVal sectionName As String, ByVal keyName As String) As String
        Return (INIRead(INIpath, sectionName, keyName, ""))
    End Function
    Public Function INIRead(ByVal INIpath As String, ByVal sectionName As String) As String
        ' With no key name, the API returns every key name in the section, separated by null
        ' characters that Substring keeps.
        Return (INIRead(INIpath, sectionName, Nothing, ""))
    End Function
    Public Function INIRead(ByVal INIpath As String) As String
        ' With no section name, the API returns every section name instead.
        Return (INIRead(INIpath, Nothing, Nothing, ""))
    End Function
    Public Sub INIWrite(ByVal INIPath As String, ByVal sectionName As String, ByVal keyName As String, ByVal theValue As String)
        ' The API's success result is ignored.
        WritePrivateProfileString(sectionName, keyName, theValue, INIPath)
    End Sub
    Public Sub INIDelete(ByVal INIPath As String, ByVal sectionName As String, ByVal keyName As String)
        ' Passing Nothing as the value deletes the key.
        WritePrivateProfileString(sectionName, keyName, Nothing, INIPath)
    End Sub
    Public Sub INIDelete(ByVal INIPath As String, ByVal sectionName As String)
        ' Passing Nothing as the key deletes the whole section.
        WritePrivateProfileString(sectionName, Nothing, Nothing, INIPath)
    End Sub
#End Region
End Class
