''' <summary>
''' Represents information used to lock a file.
''' </summary>
Public Class LockInfo
    ''' <summary>Private key used for encrypting and decrypting the password value.</summary>
    Friend Shared Key As String = "<ENCRYPTION_KEY>"

    ''' <summary>Initialises a new instance of the <see cref="LockInfo"/> class.</summary>
    Public Sub New()
        Me.IsManuallyUnlocked = False
    End Sub

    Public Property Company As String
    Public Property Name As String
    Public Property Phone As String
    Public Property Website As String
    Public Property ProductSKU As String
    Public Property ProductVersion As Decimal
    Friend Property IsManuallyUnlocked As Boolean

    Public Property [Password] As String

    ''' <summary>Verifies that an input password is identical to the encrypted password.</summary>
    ''' <param name="Value">Unencrypted input password value to compare to encrypted password value.</param>
    ''' <returns>
    ''' <c>True</c>, if encrypting <paramref name="Value"/> creates an identical encrypted value to 
    ''' <see cref="Password"/>
    ''' </returns>
    Friend Function VerifyPassword(Value As String) As Boolean
        ' The comparison is on encrypted text, so it holds only if Encrypt gives the same
        ' output for the same input and key, and Password was stored from EncryptPassword.
        Return EncryptPassword(Value) = Password
    End Function

    ''' <summary>Encrypts an input password with a private key.</summary>
    ''' <param name="Value">A password value to encrypt.</param>
    ''' <returns>An encrypted value of <paramref name="Value"/>.</returns>
    Friend Function EncryptPassword(Value As String) As String
        ' Every instance uses the one shared Key, so changing it makes each stored Password
        ' fail VerifyPassword.
        Return Encryption.Encrypt(Value, LockInfo.Key)
    End Function

End Class
