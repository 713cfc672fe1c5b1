Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts text with a key (AES; the key and IV are hashed from the key text, so the same text
''' and key always give the same result). Decrypt reads what Encrypt and EncryptUnicode write.
''' </summary>
Public Class Encryption

    Public Shared Function Encrypt(ByVal Text As String, ByVal Key As String) As String
        Return Transform(Encoding.UTF8.GetBytes(If(Text, "")), Key)
    End Function

    ''' <summary>The text is stored as UTF-16 with its byte order mark.</summary>
    Public Shared Function EncryptUnicode(ByVal Text As String, ByVal Key As String) As String
        Dim pre As Byte() = Encoding.Unicode.GetPreamble()
        Dim body As Byte() = Encoding.Unicode.GetBytes(If(Text, ""))
        Dim all(pre.Length + body.Length - 1) As Byte
        pre.CopyTo(all, 0)
        body.CopyTo(all, pre.Length)
        Return Transform(all, Key)
    End Function

    Public Shared Function Decrypt(ByVal Text As String, ByVal Key As String) As String
        Using aes As Aes = CreateAes(Key)
            Dim data As Byte() = Convert.FromBase64String(Text)
            Dim plain As Byte() = aes.CreateDecryptor().TransformFinalBlock(data, 0, data.Length)
            If plain.Length >= 2 AndAlso plain(0) = &HFF AndAlso plain(1) = &HFE Then
                Return Encoding.Unicode.GetString(plain, 2, plain.Length - 2)
            End If
            Return Encoding.UTF8.GetString(plain)
        End Using
    End Function

    Private Shared Function Transform(ByVal plain As Byte(), ByVal Key As String) As String
        Using aes As Aes = CreateAes(Key)
            Return Convert.ToBase64String(aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length))
        End Using
    End Function

    Private Shared Function CreateAes(ByVal Key As String) As Aes
        Dim k As Byte() = Encoding.UTF8.GetBytes(If(Key, ""))
        Dim aes As Aes = Aes.Create()
        Using sha As SHA256 = SHA256.Create()
            aes.Key = sha.ComputeHash(k)
        End Using
        Using md5 As MD5 = MD5.Create()
            aes.IV = md5.ComputeHash(k)
        End Using
        Return aes
    End Function
End Class
