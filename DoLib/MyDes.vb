Imports System.Security.Cryptography
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms

Public Class MyDes
    ''' <summary>
    ''' encrypt and decrypt use the first 8 characters of this key as the DES key and the last 8 as
    ''' the IV, while the file methods pass 8 characters from its middle to EncryptorClass.
    ''' </summary>
    Dim Skey As String = ""
    Dim InPutS As String = ""
    Dim OutS As String = ""
    Dim Fname As String = ""
    Public Event ReturnStr(ByVal str As String)

    Sub New(ByVal str As String, ByVal f As String)
        Skey = GetLove()
        InPutS = str
        Fname = f
    End Sub

    Public Sub WriteStr()
        ' The start is (Len - 8) / 2 rounded to Integer: for a 32-character key it is 12, so
        ' characters 12 to 19 are used, and for 25 characters 8.5 rounds to 8. Mid rejects a start
        ' below 1, so the key needs at least 10 characters.
        Dim ENC As New EncryptorClass(Mid(Skey, (Len(Skey) - 8) / 2, 8))
        ' The hex ciphertext from encrypt is encrypted a second time by EncryptorClass; ReadStr
        ' and ReadStrFn undo the file layer first, then decrypt. "SaveOk" is raised whatever
        ' Boolean EncSaveFile returns.
        ENC.EncSaveFile(Me.encrypt, Fname)
        RaiseEvent ReturnStr("SaveOk")
    End Sub

    Public Sub ReadStr()
        Try
            Dim ENC As New EncryptorClass(Mid(Skey, (Len(Skey) - 8) / 2, 8))
            ' EncGetFile yields "" on any read error, and decrypt suppresses its own errors, so
            ' most failures end up as an odd result string rather than this message box.
            RaiseEvent ReturnStr(decrypt(ENC.EncGetFile(Fname)))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same two-layer read as ReadStr, but the text is returned directly, no Catch is present and
    ''' the declared return type is Object.
    ''' </summary>
    Public Function ReadStrFn()
        Dim ENC As New EncryptorClass(Mid(Skey, (Len(Skey) - 8) / 2, 8))
        Return decrypt(ENC.EncGetFile(Fname))
    End Function

    '加密
    Public Function encrypt() As String
        Dim sGetKeyLove As String = Skey
        '设置密钥
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        '把字符串放入byte数组
        Dim inputByteArray() As Byte = Encoding.Default.GetBytes(InPutS)
        '建立加密对象的密钥和偏移量，此值重要，不能修改
        DES.Key = ASCIIEncoding.ASCII.GetBytes(Microsoft.VisualBasic.Left(sGetKeyLove, 8))
        ' Each of these must be 8 ASCII characters to give the 8-byte key and IV that DES
        ' requires; changing either makes existing ciphertext unreadable.
        DES.IV = ASCIIEncoding.ASCII.GetBytes(Microsoft.VisualBasic.Right(sGetKeyLove, 8))
        '写二进制数组到加密流
        '（把内存流中的内容全部写入）
        Dim ms As New System.IO.MemoryStream()
        Dim cs As CryptoStream = New CryptoStream(ms, DES.CreateEncryptor, CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        ' FlushFinalBlock pads and writes the last block; without it the final block would be
        ' missing from ms. A 5-byte input gives 8 cipher bytes, hence 16 hex characters.
        cs.FlushFinalBlock()
        '建立输出字符串
        Dim ret As StringBuilder = New StringBuilder()
        Dim b As Byte
        For Each b In ms.ToArray()
            ' Each byte becomes two lowercase hex digits, e.g. 10 becomes "0a", so the text is
            ' twice the ciphertext length, which decrypt relies on when pairing characters.
            ret.AppendFormat("{0:x2}", b)
        Next
        Return ret.ToString()
    End Function


    '解密
    Public Function decrypt(ByVal s As String) As String
        ' Any failing statement below is skipped rather than raised, for example a non-hex pair or
        ' a bad final block, and the method returns whatever the remaining statements produce.
        On Error Resume Next
        '解密
        Dim ss = ""
        Dim y As Integer = 1
        '解密时只取加密的字串
        For i = y To s.Length
            Dim T$ = Mid$(s, i, 1)
            ' EncGetFile decodes a buffer longer than the plaintext, so the text can end in NUL
            ' characters; copying stops at the first one so only hex digits are parsed.
            If Asc(T) = 0 Then
                Exit For
            End If
            ss = ss & T
        Next
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        Dim value As Integer = 0
        ' Hex pairs become bytes: "0a1f" gives j = 1 and bytes 10 and 31.
        Dim j As Integer = (ss.Length / 2) - 1
        Dim inputByteArray(j) As Byte
        For i = 0 To j
            '数字字符串转换，如果是要进行转换的字符串 16那么就等于16进制数的字符串然后拆成两个字符一组转换为十进制数
            value = System.Convert.ToInt32(ss.Substring((i * 2), 2), 16)
            inputByteArray(i) = CType(value, Byte)
        Next
        '建立加密对象的密钥和偏移量，此值重要，不能修改
        DES.Key = ASCIIEncoding.ASCII.GetBytes(Microsoft.VisualBasic.Left(Skey, 8))
        ' Key and IV must be taken exactly as in encrypt or the final block fails its padding
        ' check.
        DES.IV = ASCIIEncoding.ASCII.GetBytes(Microsoft.VisualBasic.Right(Skey, 8))
        '建立加密流对象
        Dim ms As New System.IO.MemoryStream()
        Dim cs As CryptoStream = New CryptoStream(ms, DES.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Return Encoding.Default.GetString(ms.ToArray)
    End Function
    ''' <summary>
    ''' Unlike the instance overload, the given key is used as both key and IV, so it must be 8
    ''' ASCII characters; there is no NUL trimming and no error suppression, so bad input throws.
    ''' </summary>
    Public Shared Function decrypt(ByVal pToDecrypt As String, ByVal sKey As String) As String
        '把字符串放入byte数组
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        Dim value As Integer = 0
        Dim j As Integer = (pToDecrypt.Length / 2) - 1
        Dim inputByteArray(j) As Byte
        For i = 0 To j
            '数字字符串转换，如果是要进行转换的字符串 16那么就等于16进制数的字符串然后拆成两个字符一组转换为十进制数
            value = System.Convert.ToInt32(pToDecrypt.Substring((i * 2), 2), 16)
            inputByteArray(i) = CType(value, Byte)
        Next
        '建立加密对象的密钥和偏移量，此值重要，不能修改
        DES.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        DES.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
        '建立加密流对象
        Dim ms As New System.IO.MemoryStream()
        Dim cs As CryptoStream = New CryptoStream(ms, DES.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Return Encoding.Default.GetString(ms.ToArray)

    End Function
    '入口参数 strSource ：要加密的字符串 Code:16位密码还是32位密码 0：32位 非0：16位
    Public Function MD5Y(ByVal strSource As String, ByVal Code As Short) As String
        Dim strEncrypt As String
        Dim result() As Byte
        Dim md5 As System.Security.Cryptography.HashAlgorithm
        Dim ByteSource() As Byte
        Dim i As Integer
        Dim StrTmp As String

        ' ASCII encoding turns every non-ASCII character into "?" before hashing, so such strings
        ' can share a hash.
        ByteSource = New System.Text.ASCIIEncoding().GetBytes(strSource)
        md5 = System.Security.Cryptography.CryptoConfig.CreateFromName("MD5")
        result = md5.ComputeHash(ByteSource)
        strEncrypt = ""
        ' Only Code = 16 gives the short form; 0, 32 and every other value give all 32 digits.
        Select Case Code
            Case 16
                ' Bytes 4 to 11 are the middle 8 bytes, i.e. characters 9 to 24 of the 32-digit
                ' form.
                For i = 4 To 11
                    ' Hex drops the leading zero, so 5 becomes "5", then "05" after padding.
                    strEncrypt += Hex(result(i)).PadLeft(2, "0").ToLower  '转换为十六进制并补零转换为大、小写
                Next

            Case 32

                For i = 0 To 15
                    strEncrypt += Hex(result(i)).PadLeft(2, "0").ToLower  '转换为十六进制并补零转换为大、小写
                Next
            Case Else

                For i = 0 To 15
                    strEncrypt += Hex(result(i)).PadLeft(2, "0").ToLower  '转换为十六进制并补零转换为大、小写
                Next
        End Select

        Return strEncrypt
    End Function

End Class

''' <summary> 加密类 </summary>
''' <remarks>使用前请调用密钥！</remarks>
Public Class EncryptorClass
    ''' <summary>
    ''' DES provider whose key and IV the constructor derives from the string passed in.
    ''' </summary>
    Private ENC As SymmetricAlgorithm = New DESCryptoServiceProvider()

    Public Sub New(ByVal key As String)
        '设置密钥
        Dim DefaultKeySaltBytes = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
        ' Rfc2898DeriveBytes is PBKDF2; consecutive GetBytes calls continue one output stream, so
        ' the key is its first bytes and the IV the following ones.
        Dim pdb As New Rfc2898DeriveBytes(key, DefaultKeySaltBytes)
        With ENC
            ' DES minimum key and block sizes are 64 bits, so 8 bytes each; reversing these two
            ' lines would swap which bytes become key and IV and break existing files.
            .Key = pdb.GetBytes(.LegalKeySizes(0).MinSize / 8)
            .IV = pdb.GetBytes(.LegalBlockSizes(0).MinSize / 8)
        End With
    End Sub

    Public Function EncSaveFile(ByVal txtText As String, ByVal encFile As String) As Boolean
        Dim fileStream As System.IO.FileStream = Nothing
        Try
            ' OpenOrCreate plus SetLength(0) clears old content, so a shorter new text leaves no
            ' stale bytes behind.
            fileStream = New System.IO.FileStream(encFile, IO.FileMode.OpenOrCreate)
        Catch ex As Exception
            If fileStream IsNot Nothing Then fileStream.Close()
            Return False
        End Try
        fileStream.SetLength(0)
        Dim cs As CryptoStream = Nothing
        Try
            cs = New CryptoStream(fileStream, ENC.CreateEncryptor, CryptoStreamMode.Write)
            ' Text is stored as UTF-16, which EncGetFile must decode the same way.
            Dim encByte As Byte() = System.Text.Encoding.Unicode.GetBytes(txtText)
            cs.Write(encByte, 0, encByte.Length)
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Closing the CryptoStream writes the final padded block; it runs even after Return
            ' True and must precede closing the file.
            If cs IsNot Nothing Then cs.Close()
            fileStream.Close()
        End Try
    End Function

    Public Function EncGetFile(ByVal encFile As String) As String
        Dim fileStream As System.IO.FileStream = Nothing
        Dim cs As CryptoStream = Nothing
        Try
            fileStream = New System.IO.FileStream(encFile, IO.FileMode.Open)
            cs = New CryptoStream(fileStream, ENC.CreateDecryptor, CryptoStreamMode.Read)
            ' VB allocates Length + 1 bytes, and ciphertext is never shorter than the plaintext,
            ' so unused bytes stay zero and decode to NUL characters.
            Dim decByte(fileStream.Length) As Byte
            cs.Read(decByte, 0, fileStream.Length)
            Return System.Text.Encoding.Unicode.GetString(decByte)
        Catch ex As Exception
            ' Missing file, wrong key and bad padding all give "", indistinguishable from empty
            ' content.
            Return ""
        Finally
            If fileStream IsNot Nothing Then fileStream.Close()
        End Try
    End Function
    Public Function EncGetImage(ByVal encFile As String, ByVal pic As PictureBox) As Boolean
        Dim fileStream As System.IO.FileStream = Nothing
        Dim cs As CryptoStream = Nothing
        Try
            fileStream = New System.IO.FileStream(encFile, IO.FileMode.Open)
            cs = New CryptoStream(fileStream, ENC.CreateDecryptor, CryptoStreamMode.Read)
            ' The image is decoded straight from the decrypting stream; False means the file could
            ' not be opened, decrypted or parsed as an image.
            pic.Image = Image.FromStream(cs)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If fileStream IsNot Nothing Then fileStream.Close()
        End Try
    End Function
End Class
