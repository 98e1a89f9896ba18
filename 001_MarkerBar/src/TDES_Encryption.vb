Imports System.Security.Cryptography
Public Module TDES_Encryption
    Private alghashname As String = "MD5"
    Private algname As String = "RC2"

    Public Function TripleDESEncrypt(ByVal value As String, ByVal key As String) As String
        Try
            ' Create a new TripleDESCryptoServiceProvider.
            Dim alg As New TripleDESCryptoServiceProvider

            ' Setup the initialization vector and encryption key.
            alg.IV = New Byte(7) {}
            Dim pdb As New PasswordDeriveBytes(key, New Byte(-1) {})
            alg.Key = pdb.CryptDeriveKey(algname, alghashname, 128, New Byte(7) {})

            ' Create an encryption stream to a memory stream.
            Dim ms As New IO.MemoryStream()
            Dim cs As New CryptoStream(ms, alg.CreateEncryptor, CryptoStreamMode.Write)

            ' Convert the string into a byte array.
            Dim plaintext() As Byte = Text.Encoding.UTF8.GetBytes(value)

            ' Encrypt it to the stream.
            cs.Write(plaintext, 0, plaintext.Length)

            ' Finish writing the data.
            cs.FlushFinalBlock()

            ' Get an array of bytes containing
            ' the MemoryStream's contents.
            Dim encrypted(CInt(ms.Length - 1)) As Byte
            ms.Position = 0
            ms.Read(encrypted, 0, CInt(ms.Length))

            ' Clean up.
            cs.Close()
            cs.Dispose()
            alg.Dispose()

            ' Convert the encrypted data to
            ' a base64-encoded string.
            Return Convert.ToBase64String(encrypted)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    Public Function TripleDESDecrypt(ByVal value As String, ByVal key As String) As String
        Try
            ' Create a new TripleDESCryptoServiceProvider.
            Dim alg As New TripleDESCryptoServiceProvider

            ' Setup the initialization vector and encryption key.
            alg.IV = New Byte(7) {}
            Dim pdb As New PasswordDeriveBytes(key, New Byte(-1) {})
            alg.Key = pdb.CryptDeriveKey(algname, alghashname, 128, New Byte(7) {})

            ' Convert the string into a byte array.
            Dim encrypted() As Byte = Convert.FromBase64String(value)

            ' Create a decryption stream to a memory stream.
            Dim ms As New IO.MemoryStream(value.Length)
            Dim cs As New CryptoStream(ms, alg.CreateDecryptor, CryptoStreamMode.Write)

            ' Decrypt it to the stream.
            cs.Write(encrypted, 0, encrypted.Length)

            ' Finish writing the data.
            cs.FlushFinalBlock()

            ' Get an array of bytes containing
            ' the MemoryStream's contents.
            Dim decrypted(CInt(ms.Length - 1)) As Byte
            ms.Position = 0
            ms.Read(decrypted, 0, CInt(ms.Length))

            ' Clean up.
            cs.Close()
            cs.Dispose()
            alg.Dispose()

            ' Convert the decrypted data to
            ' a UTF-8 string.
            Return Text.Encoding.UTF8.GetString(decrypted)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function
End Module
