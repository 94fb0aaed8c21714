Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Module MOD_Crypt
    Private Const Password As String = "<ENCRYPTION_PASSWORD>"

    'Functions to encrypt or decrypt a strings
    Function CryptText(ByVal PlainText As String) As String
        Dim m_Result As String
        Dim bytesToBeEncrypted() As Byte
        Dim m_PwString As String
        Dim m_CryptedStream As MemoryStream
        Dim m_CryptoStream As CryptoStream
        Dim Aes As AesManaged
        Dim UTF8 As Encoding
        Dim SaltBytes As Byte()
        Dim Key As Rfc2898DeriveBytes

        m_PwString = RString(Password)
        Aes = New AesManaged()
        UTF8 = Encoding.UTF8
        'Minimum bytes are 8 Bytes
        SaltBytes = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

        'bye array für das Paswort erstellen
        Key = New Rfc2898DeriveBytes(m_PwString, SaltBytes)
        Aes.Key = Key.GetBytes(Aes.Key.Length)
        Aes.IV = Key.GetBytes(Aes.IV.Length)
        m_CryptedStream = New MemoryStream()
        m_CryptoStream = New CryptoStream(m_CryptedStream, Aes.CreateEncryptor(), _
                                          CryptoStreamMode.Write)
        bytesToBeEncrypted = UTF8.GetBytes(PlainText)
        ' Mit dem Crypto - Stream verschlüsseln
        m_CryptoStream.Write(bytesToBeEncrypted, 0, bytesToBeEncrypted.Length)
        'Den Crypto-Stream schließen (wichtig!)
        m_CryptoStream.Close()
        'Determine all encrypted bytes from Memory stream into an array
        m_Result = Convert.ToBase64String(m_CryptedStream.ToArray())

        Return m_Result
    End Function

    Function DecryptText(ByVal CryptedText As String) As String
        Dim bytesDecrypted() As Byte
        Dim m_PwString As String
        Dim m_Result As String
        Dim m_DecryptedStream As MemoryStream
        Dim m_DecryptorStream As CryptoStream
        Dim Aes As AesManaged
        Dim UTF8 As Encoding
        Dim SaltBytes As Byte()
        Dim Key As Rfc2898DeriveBytes

        m_PwString = RString(Password)
        Aes = New AesManaged()
        UTF8 = Encoding.UTF8
        'Minimum bytes are 8 Bytes
        SaltBytes = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

        'bye array für das Paswort erstellen
        Key = New Rfc2898DeriveBytes(m_PwString, SaltBytes)
        Aes.Key = Key.GetBytes(Aes.Key.Length)
        Aes.IV = Key.GetBytes(Aes.IV.Length)
        m_DecryptedStream = New MemoryStream()
        m_DecryptorStream = New CryptoStream(m_DecryptedStream, Aes.CreateDecryptor(), _
                                             CryptoStreamMode.Write)
        Try
            bytesDecrypted = Convert.FromBase64String(CryptedText)
            ' Mit dem Crypto - Stream entschlüsseln
            m_DecryptorStream.Write(bytesDecrypted, 0, bytesDecrypted.Length)
            'Den Crypto-Stream schließen (wichtig!)
            m_DecryptorStream.Close()
            m_Result = UTF8.GetString(m_DecryptedStream.ToArray())
        Catch ex As Exception
            'error maybe different password used
            m_Result = "*****"
        End Try
        Return m_Result

    End Function

    Private Function RString(StrIn As String) As String
        Dim n, m As Integer
        Dim m_Result As String = ""

        m = StrIn.Length
        For n = 1 To m
            m_Result = m_Result & StrIn.Chars(m - n)
        Next
        Return m_Result
    End Function
End Module
