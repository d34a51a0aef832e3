' Turns CheckDate into an AES-encrypted Base64 text and turns EncryptedDate back into a date text.
' Both directions go through Transform, which derives the key and IV from the same fixed password
' and salt on every call, so a text decrypts only while those constants stay unchanged. A text
' that cannot be decoded or decrypted yields Nothing instead of an exception.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Verschlüsselt das Datum der nächsten Lizenzprüfung für die Registry und entschlüsselt es
''' wieder (AES wie beim Lizenzcode).
''' </summary>
Public Class clsCheckDate

#Region "Konstanten"
    Private Const _cDateFormat As String = "yyyy-MM-dd"
    Private Const _cPassword As String = "<NEXT_CHECK_PASSWORD>"
    Private ReadOnly _SaltBytes() As Byte = New Byte() {&H3, &H1, &H4, &H1, &H5, &H9, &H2, &H6}
#End Region

#Region "Eigenschaften"
    Public Property CheckDate As Date
    Public Property EncryptedDate As String
#End Region

#Region "Methoden"
    ''' <summary>
    ''' liefert CheckDate verschlüsselt (Base64)
    ''' </summary>
    Public Function GenerateNextCheckDate() As String
        ' The invariant culture and fixed format give the same ten-character text on every
        ' machine, whatever the regional settings.
        Dim DateBytes() As Byte = Encoding.UTF8.GetBytes(CheckDate.ToString(_cDateFormat, Globalization.CultureInfo.InvariantCulture))
        GenerateNextCheckDate = Convert.ToBase64String(Transform(DateBytes, True))
    End Function

    ''' <summary>
    ''' liefert EncryptedDate entschlüsselt als Datumstext; Nothing, wenn der Text nicht entschlüsselt werden kann
    ''' </summary>
    Public Function DecryptNextCheckDate() As String
        Try
            DecryptNextCheckDate = Encoding.UTF8.GetString(Transform(Convert.FromBase64String(EncryptedDate), False))
        Catch ex As Exception
            DecryptNextCheckDate = Nothing
        End Try
    End Function

    Private Function Transform(Bytes() As Byte, Encrypt As Boolean) As Byte()
        Dim pwdBytes As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(_cPassword))
        Using AES As New RijndaelManaged()
            AES.KeySize = 256
            AES.BlockSize = 128
            ' Key and IV come from one derivation stream in turn: the first 32 bytes are the key
            ' and the next 16 the IV. Swapping these two calls would change both and make earlier
            ' texts undecryptable.
            Dim key As New Rfc2898DeriveBytes(pwdBytes, _SaltBytes, 1000)
            AES.Key = key.GetBytes(AES.KeySize \ 8)
            AES.IV = key.GetBytes(AES.BlockSize \ 8)
            AES.Mode = CipherMode.CBC
            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, If(Encrypt, AES.CreateEncryptor(), AES.CreateDecryptor()), CryptoStreamMode.Write)
                    cs.Write(Bytes, 0, Bytes.Length)
                End Using
                ' ToArray runs only after the CryptoStream's Using has ended, because disposing it
                ' writes the final padded block; reading earlier would lose that block.
                Transform = ms.ToArray()
            End Using
        End Using
    End Function
#End Region

End Class
