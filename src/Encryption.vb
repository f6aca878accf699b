Imports System.Security.Cryptography
Imports System.Configuration
Imports System.IO

Public Class Encryption

    Dim _objCryptoServiceProvider As New TripleDESCryptoServiceProvider

    Public Function Decrypt(ByVal cipherString As String) As String
        Dim keyAsString As String
        Dim keyAsBytes() As Byte
        Dim tripleDes As TripleDESCryptoServiceProvider
        Dim decryptor As ICryptoTransform
        Dim cipherData() As Byte
        Dim plainData() As Byte
        cipherData = Convert.FromBase64String(cipherString)
        'read the key from the application configuration
        Dim AppReader As New AppSettingsReader
        keyAsString = CType(AppReader.GetValue("appKey", Type.GetType("System.String")), String)
        keyAsBytes = Text.Encoding.UTF8.GetBytes(keyAsString)
        tripleDes = New TripleDESCryptoServiceProvider
        tripleDes.Key = keyAsBytes
        tripleDes.Mode = CipherMode.ECB
        tripleDes.Padding = PaddingMode.PKCS7
        decryptor = tripleDes.CreateDecryptor()
        plainData = decryptor.TransformFinalBlock(cipherData, 0, cipherData.Length)
        tripleDes.Clear()
        cipherData = Nothing
        AppReader = Nothing
        Return Text.Encoding.UTF8.GetString(plainData)
    End Function
    Public Function Encrypt(ByVal toEncrypt As String) As String
        Dim keyAsString As String
        Dim keyAsBytes() As Byte
        Dim tripleDes As TripleDESCryptoServiceProvider
        Dim encryptor As ICryptoTransform
        Dim cipherData() As Byte
        Dim messageAsBytes() As Byte
        messageAsBytes = Text.Encoding.UTF8.GetBytes(toEncrypt)

        'read the key from the application configuration
        Dim AppReader As New AppSettingsReader
        keyAsString = CType(AppReader.GetValue("appKey", Type.GetType("System.String")), String)
        keyAsBytes = Text.Encoding.UTF8.GetBytes(keyAsString)
        tripleDes = New TripleDESCryptoServiceProvider
        tripleDes.Key = keyAsBytes
        tripleDes.Mode = CipherMode.ECB
        tripleDes.Padding = PaddingMode.PKCS7
        encryptor = tripleDes.CreateEncryptor
        cipherData = encryptor.TransformFinalBlock(messageAsBytes, 0, messageAsBytes.Length)
        messageAsBytes = Nothing
        AppReader = Nothing
        tripleDes.Clear()
        Return Convert.ToBase64String(cipherData, 0, cipherData.Length)

    End Function

    Public Function EncryptUsingKey(ByVal input As String) As String

        ' Create Key and IV for Encryptor
        Dim _Key As Byte() = Text.Encoding.UTF8.GetBytes("KEY_PLACEHOLDER_24_BYTES")
        Dim _IV As Byte() = Text.Encoding.UTF8.GetBytes("IV_PLHDR")

        _objCryptoServiceProvider.Key = _Key
        _objCryptoServiceProvider.IV = _IV

        ' Create encrytor to perform symettric Triple DES encryption
        Dim _Encryptor As ICryptoTransform = _objCryptoServiceProvider.CreateEncryptor(_objCryptoServiceProvider.Key, _objCryptoServiceProvider.IV)
        ' Convert input string to Byte array
        Dim _ByteInput As Byte() = Text.Encoding.UTF8.GetBytes(input)

        ' Memory Stream to hold encrypted data
        Dim _msOutput As New MemoryStream

        ' CryptoStream to do encryption
        Dim _CryptoStream As New CryptoStream(_msOutput, _Encryptor, CryptoStreamMode.Write)

        ' Perform encryption
        _CryptoStream.Write(_ByteInput, 0, _ByteInput.Length)
        _CryptoStream.FlushFinalBlock()
        _CryptoStream.Close()

        ' Convert encrypted bytes to Base64 string
        Return Convert.ToBase64String(_msOutput.ToArray)
    End Function

    Public Function DecryptUsingKey(ByVal input As String) As String

        ' Create Key and IV for Decryptor
        Dim _Key As Byte() = Text.Encoding.UTF8.GetBytes("KEY_PLACEHOLDER_24_BYTES")
        Dim _IV As Byte() = Text.Encoding.UTF8.GetBytes("IV_PLHDR")

        _objCryptoServiceProvider.Key = _Key
        _objCryptoServiceProvider.IV = _IV

        ' Create decryptor to perform symettric Triple DES decryption
        Dim _Decryptor As ICryptoTransform = _objCryptoServiceProvider.CreateDecryptor(_objCryptoServiceProvider.Key, _objCryptoServiceProvider.IV)

        ' Convert input string from Base64 to Byte array
        Dim _ByteInput As Byte() = Convert.FromBase64String(input)

        ' Memory Stream to hold decrypted data
        Dim _msOutput As New System.IO.MemoryStream

        ' CryptoStream to do decryption
        Dim _csDecryptedStream As New CryptoStream(_msOutput, _Decryptor, CryptoStreamMode.Write)

        ' Perform decryption
        _csDecryptedStream.Write(_ByteInput, 0, _ByteInput.Length)
        _csDecryptedStream.FlushFinalBlock()
        _csDecryptedStream.Close()

        ' Convert Byte array to original string

        Return Text.Encoding.UTF8.GetString(_msOutput.ToArray)
    End Function

End Class
