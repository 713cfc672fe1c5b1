Imports System
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Output is Base64 of [4-byte IV length][IV][ciphertext]. The key comes from the shared secret and
''' a fixed salt through Rfc2898DeriveBytes.
''' </summary>
Public Class Crypto

#Region "Scope Global Variables"


    Private _salt() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes("YOUR_SALT_HERE")

    Private sharedSecret As String

#End Region

#Region "Public Methods"


    ''' <summary>
    ''' A null or empty key falls back to the class's built-in secret.
    ''' </summary>
    Public Sub New(ByVal sharedSecretKey As String)
        If String.IsNullOrEmpty(sharedSecretKey) Then
            sharedSecret = "YOUR_SHARED_SECRET_HERE"
        Else
            sharedSecret = sharedSecretKey
        End If
    End Sub


    Public Function EncryptStringAES(ByVal unencryptedText As String) As String

        ' Empty input is returned as "" without being encrypted. DecryptStringAES does the same
        ' for "".
        If String.IsNullOrEmpty(unencryptedText) Then
            Return ""
            ' ---> Leave the function
        End If

        If String.IsNullOrEmpty(sharedSecret) Then
            Throw New ArgumentNullException("sharedSecret")
        End If

        Dim encryptedText As String = Nothing
        Dim keySize As Integer
        Dim encryptClass As RijndaelManaged = Nothing

        Try
            ' A fixed salt with the same secret gives the same key on every call. The IV is new
            ' for each RijndaelManaged instance, so equal texts encrypt differently.
            Dim password = New Rfc2898DeriveBytes(sharedSecret, _salt)

            encryptClass = New RijndaelManaged()

            ' KeySize is in bits. The RijndaelManaged default of 256 gives 32 key bytes.
            keySize = encryptClass.KeySize / 8

            encryptClass.Key = password.GetBytes(keySize)

            Dim encryptor As ICryptoTransform = encryptClass.CreateEncryptor(encryptClass.Key, encryptClass.IV)

            'Copy the byte arrays below in the order listed
            ' [ivlen][iv][ctext]
            'where ivlen = Four Byte Length of Initialization Vector IV
            '      iv = Initialization Vector
            '      ctext = Cipher Text

            'Create the memory stream for the encrypted value
            Using msEncrypt As New MemoryStream()
                'Write the four bytes which hold the length of the encryption type initialization vector
                msEncrypt.Write(BitConverter.GetBytes(encryptClass.IV.Length), 0, 4)

                'Copy the encryption type initialization vector
                msEncrypt.Write(encryptClass.IV, 0, encryptClass.IV.Length)

                ' The CryptoStream must be closed before ToArray so that the final padded block is
                ' written. MemoryStream.ToArray still works after it is closed.
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
                    Using swEncrypt As New StreamWriter(csEncrypt)
                        swEncrypt.Write(unencryptedText)
                    End Using
                End Using

                encryptedText = Convert.ToBase64String(msEncrypt.ToArray())

            End Using

        Finally
            ' Clear the RijndaelManaged object.
            If encryptClass IsNot Nothing Then
                encryptClass.Clear()
            End If

        End Try

        Return encryptedText

    End Function


    Public Function DecryptStringAES(ByVal encryptedText As String) As String

        If String.IsNullOrEmpty(encryptedText) Then
            Return ""
            ' ---> Leave the function
        End If

        If String.IsNullOrEmpty(sharedSecret) Then
            Throw New ArgumentNullException("sharedSecret")
        End If

        'String is not null or empty so continue!
        Dim decryptClass As RijndaelManaged = Nothing
        Dim decryptedText As String = Nothing

        Try
            Dim password = New Rfc2898DeriveBytes(sharedSecret, _salt)

            'The encrypted text is always a base64 string
            'Turn our base64 string into a byte array to work with
            Dim bytesToDecrypt() As Byte = Convert.FromBase64String(encryptedText)

            'Memory stream containing cipher text to be decrypted
            Using msDecrypt As New MemoryStream(bytesToDecrypt)

                decryptClass = New RijndaelManaged()

                Dim keySize As Integer = decryptClass.KeySize / 8

                decryptClass.Key = password.GetBytes(keySize)
                ' Reading the IV moves the stream past the header, so the CryptoStream sees only
                ' ciphertext.
                decryptClass.IV = ReadByteArray(msDecrypt)

                Dim decryptor As ICryptoTransform = decryptClass.CreateDecryptor(decryptClass.Key, decryptClass.IV)


                Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                    Using srDecrypt As New StreamReader(csDecrypt)
                        ' StreamReader and StreamWriter both default to UTF-8, so the text
                        ' round-trips.
                        decryptedText = srDecrypt.ReadToEnd

                    End Using
                End Using


            End Using

        Finally
            ' Clear the RijndaelManaged object.
            If decryptClass IsNot Nothing Then
                decryptClass.Clear()
            End If

        End Try

        Return decryptedText

    End Function


#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Reads a 4-byte Int32 length and then that many bytes. For example, a length of 16 yields a
    ''' 16-byte array. A short read of either part throws.
    ''' </summary>
    Private Function ReadByteArray(ByVal s As System.IO.Stream) As Byte()

        Dim rawLength() As Byte = New Byte(3) {}

        Dim bytesRead As Integer
        bytesRead = s.Read(rawLength, 0, rawLength.Length)
        If bytesRead <> rawLength.Length Then
            Throw New System.SystemException("Stream did not contain properly formatted byte array")
        End If

        Dim buffer() As Byte = New Byte(BitConverter.ToInt32(rawLength, 0) - 1) {}

        bytesRead = s.Read(buffer, 0, buffer.Length)
        If bytesRead <> buffer.Length Then
            Throw New System.SystemException("Did not read byte array properly")
        End If

        Return buffer

    End Function


#End Region

End Class 'Crypto
