Imports System.Security.Cryptography
Imports System.Text
''' <summary>
''' Shared passphrase that both methods hash into the key; text encrypted under one value cannot be
''' decrypted after it changes.
''' </summary>
Public Class StringEncryption
    Public Shared pass As String = "ENCRYPTION_PASSPHRASE"
    Public Shared Function AES_Encrypt(ByVal input As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim encrypted As String = ""
        Try
            ' Thirty-two bytes makes a 256-bit key, but the MD5 digest is only 16 bytes, so it is
            ' copied in twice.
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            ' The second copy starts at index 15, so key bytes 0-14 come from digest bytes 0-14,
            ' bytes 15-30 from digest bytes 0-15, and byte 31 stays 0.
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim DESEncrypter As ICryptoTransform = AES.CreateEncryptor
            ' ASCII encoding turns non-ASCII characters into '?', so such text does not
            ' round-trip.
            Dim Buffer As Byte() = ASCIIEncoding.ASCII.GetBytes(input)
            encrypted = Convert.ToBase64String(DESEncrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return encrypted
        Catch ex As Exception
            ' Any failure returns Nothing instead of throwing, so callers must check for it.
            Return Nothing
        End Try

    End Function
    Public Shared Function AES_Decrypt(ByVal input As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim decrypted As String = ""
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim DESDecrypter As ICryptoTransform = AES.CreateDecryptor
            ' Input must be Base64 from AES_Encrypt under the same pass, or decoding or unpadding
            ' throws and Nothing is returned.
            Dim Buffer As Byte() = Convert.FromBase64String(input)
            decrypted = ASCIIEncoding.ASCII.GetString(DESDecrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return decrypted
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
