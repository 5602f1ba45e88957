' The larger program's EncryptDecrypt library: the reversible cipher of the odbc.txt connection file
' (008 ODBCUtil) and of stored operator passwords (005 clsOperator). Triple DES, Base64 text.

Public NotInheritable Class EncryptDecryptEngine
    Private Const KEY_TEXT As String = "EncryptDecryptEngine.Key"

    Public Shared Function Encrypt(ByVal strText As String, ByVal bUseHashing As Boolean) As String
        Dim abData() As Byte = Encoding.UTF8.GetBytes(strText)
        Using objCipher As TripleDES = CreateCipher(bUseHashing), objTransform As ICryptoTransform = objCipher.CreateEncryptor()
            Return Convert.ToBase64String(objTransform.TransformFinalBlock(abData, 0, abData.Length))
        End Using
    End Function

    Public Shared Function Decrypt(ByVal strCipherText As String, ByVal bUseHashing As Boolean) As String
        Dim abData() As Byte = Convert.FromBase64String(strCipherText)
        Using objCipher As TripleDES = CreateCipher(bUseHashing), objTransform As ICryptoTransform = objCipher.CreateDecryptor()
            Return Encoding.UTF8.GetString(objTransform.TransformFinalBlock(abData, 0, abData.Length))
        End Using
    End Function

    ''' <summary>
    ''' With hashing the key is the MD5 digest of the key text; without it, the key text's first 24
    ''' bytes.
    ''' </summary>
    Private Shared Function CreateCipher(ByVal bUseHashing As Boolean) As TripleDES
        Dim abKey() As Byte
        If bUseHashing Then
            Using objMD5 As New MD5CryptoServiceProvider()
                abKey = objMD5.ComputeHash(Encoding.UTF8.GetBytes(KEY_TEXT))
            End Using
        Else
            abKey = Encoding.UTF8.GetBytes(KEY_TEXT.PadRight(24).Substring(0, 24))
        End If
        Dim objCipher As TripleDES = New TripleDESCryptoServiceProvider()
        objCipher.Key = abKey
        objCipher.Mode = CipherMode.ECB
        objCipher.Padding = PaddingMode.PKCS7
        Return objCipher
    End Function
End Class
