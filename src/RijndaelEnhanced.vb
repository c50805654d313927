Imports System.Security.Cryptography
Imports System.Text

Namespace pwd
    ''' <summary>
    ''' Encrypts the ini secrets (database password, unlock code) with Rijndael. The key is derived
    ''' from the pass phrase, the 16-character init vector is the IV, and the cipher text is stored
    ''' as Base64.
    ''' </summary>
    Public Class RijndaelEnhanced
        Private Shared Function CreateCipher(passPhrase As String, initVector As String) As RijndaelManaged
            Dim keyBytes As New Rfc2898DeriveBytes(passPhrase, Encoding.ASCII.GetBytes(initVector), 1000)
            Dim cipher As New RijndaelManaged()
            cipher.Mode = CipherMode.CBC
            cipher.Key = keyBytes.GetBytes(32)
            cipher.IV = Encoding.ASCII.GetBytes(initVector)
            Return cipher
        End Function

        Public Shared Function Encryption(text As String, passPhrase As String, initVector As String) As String
            Dim plainBytes As Byte() = Encoding.UTF8.GetBytes(text)
            Using cipher As RijndaelManaged = CreateCipher(passPhrase, initVector)
                Return Convert.ToBase64String(cipher.CreateEncryptor().TransformFinalBlock(plainBytes, 0, plainBytes.Length))
            End Using
        End Function

        Public Shared Function Decryption(cipherText As String, passPhrase As String, initVector As String) As String
            Dim cipherBytes As Byte() = Convert.FromBase64String(cipherText)
            Using cipher As RijndaelManaged = CreateCipher(passPhrase, initVector)
                Return Encoding.UTF8.GetString(cipher.CreateDecryptor().TransformFinalBlock(cipherBytes, 0, cipherBytes.Length))
            End Using
        End Function
    End Class
End Namespace
