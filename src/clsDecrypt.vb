' Decrypts a Base64 text with AES-256 in CBC mode, using a key derived from a password. The
' password is UTF-8 encoded and hashed with SHA-256, and that hash feeds Rfc2898DeriveBytes (1000
' iterations) to produce both the key and the IV. Set Password and Hash, then call DecryptHash to
' get the plain text decoded as UTF-8.
Imports System
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography

Public Class clsDecrypt

#Region "Eigenschaften"
  Private _Password As String
  Public Property Password() As String
    Get
      Return _Password
    End Get
    Set(ByVal Value As String)
      _Password = Value
    End Set
  End Property
  Private _Hash As String
  Public Property Hash() As String
    Get
      Return _Hash
    End Get
    Set(ByVal Value As String)
      _Hash = Value
    End Set
  End Property
#End Region

#Region "Methoden"

  Public Function DecryptHash() As String
    Dim strResult As String = Nothing

    ' Returns Nothing when either input is empty; invalid Base64 or a wrong password instead
    ' raises an exception from the conversion or the decryption.
    If Not String.IsNullOrEmpty(Hash) AndAlso Not String.IsNullOrEmpty(Password) Then
      Dim bytesHash As Byte() = Convert.FromBase64String(_Hash)

      Dim bytesZuVerschluesselnderText As Byte()

      bytesZuVerschluesselnderText = Encoding.UTF8.GetBytes(Password)

      bytesZuVerschluesselnderText = SHA256.Create().ComputeHash(bytesZuVerschluesselnderText)
      Dim bytesEncrypted As Byte() = AES_Decrypt(bytesHash, bytesZuVerschluesselnderText)
      strResult = System.Text.Encoding.UTF8.GetString(bytesEncrypted)
    End If

    Return strResult
  End Function
  Private Function AES_Decrypt(ByVal bytesToBeDecrypted() As Byte, ByVal passwordBytes() As Byte) As Byte()
    Dim decryptedBytes() As Byte = Nothing

    ' Platzhalter: hier das Salt eintragen.
    ' The salt bytes must be at least 8 bytes.
    Dim saltBytes() As Byte = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}
    Using ms As New MemoryStream()
      Using AES As New RijndaelManaged()
        AES.KeySize = 256
        AES.BlockSize = 128

        Dim key As New Rfc2898DeriveBytes(passwordBytes, saltBytes, 1000)
        ' Successive GetBytes calls continue the same derived stream, so the first 32 bytes become
        ' the key and the next 16 the IV; the encrypting side must derive them in the same order.
        AES.Key = key.GetBytes(CInt(AES.KeySize / 8))
        AES.IV = key.GetBytes(CInt(AES.BlockSize / 8))
        AES.Mode = CipherMode.CBC

        Using cs As New CryptoStream(ms, AES.CreateDecryptor(), CryptoStreamMode.Write)
          cs.Write(bytesToBeDecrypted, 0, bytesToBeDecrypted.Length)
          ' Closing flushes the final block and removes the padding; reading the MemoryStream
          ' before this would miss the last block.
          cs.Close()
          decryptedBytes = ms.ToArray()
        End Using
      End Using
    End Using
    Return decryptedBytes
  End Function

#End Region

End Class
