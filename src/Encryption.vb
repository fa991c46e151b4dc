Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public NotInheritable Class Encryption

    Private Shared EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"


    Public Shared Function EncryptData(ByVal plaintext As String) As Byte()
        ' encrypt the given data string (plaintext) with the password. Return the encrypted data as a byte array
        Dim ms As New MemoryStream()

        Try
            Dim key As New TripleDESCryptoServiceProvider()
            key.Key = TruncateHash(EncryptionKey, key.KeySize \ 8)
            key.IV = TruncateHash("", key.BlockSize \ 8)
            Dim plaintextBytes As Byte() = Encoding.Unicode.GetBytes(plaintext)
            Dim cs As New CryptoStream(ms, key.CreateEncryptor(), CryptoStreamMode. _
               Write)
            cs.Write(plaintextBytes, 0, plaintextBytes.Length)
            cs.FlushFinalBlock()
        Catch ex As Exception
        End Try
        Return ms.ToArray()
    End Function

    Public Shared Function DecryptData(ByVal encryptedBytes As Byte()) As String
        ' Decrypts the given byte array with the password, returns the resulting data as a string
        Dim ms As New MemoryStream()
        Try
            Dim key As New TripleDESCryptoServiceProvider()
            key.Key = TruncateHash(EncryptionKey, key.KeySize \ 8)
            key.IV = TruncateHash("", key.BlockSize \ 8)

            Dim cs As New CryptoStream(ms, key.CreateDecryptor(), CryptoStreamMode. _
               Write)
            cs.Write(encryptedBytes, 0, encryptedBytes.Length)
            cs.FlushFinalBlock()
        Catch ex As Exception
        End Try
        Return Encoding.Unicode.GetString(ms.ToArray())
    End Function

    Private Shared Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        ' hashes the given key and returns a byte array, truncated to the given 
        ' length
        Dim sha1 As New SHA1CryptoServiceProvider()
        Dim keyBytes As Byte() = Encoding.Unicode.GetBytes(key)
        Dim hash As Byte() = sha1.ComputeHash(keyBytes)

        ReDim Preserve hash(length - 1)
        Return hash
    End Function

End Class
