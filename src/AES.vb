''' <summary>
''' AES-256 with a key made from a pass phrase. The 16-byte IV is written in front of the cipher
''' text.
''' </summary>
Public Class AES
    ''' <summary>
    ''' SHA-256 of the pass phrase's UTF-8 bytes is always 32 bytes, which selects AES-256. Encrypt
    ''' and Decrypt must be given the same phrase.
    ''' </summary>
    Private ReadOnly key As Byte()

    Public Sub New(ByVal pass_phrase As String)
        Using sha As SHA256 = SHA256.Create()
            key = sha.ComputeHash(Encoding.UTF8.GetBytes(pass_phrase))
        End Using
    End Sub

    Public Function Encrypt(ByVal plain As String) As Byte()
        Using a As Security.Cryptography.Aes = Security.Cryptography.Aes.Create(), ms As New MemoryStream
            a.Key = key
            ' The IV is written before the CryptoStream opens, so it sits unencrypted at the front
            ' for Decrypt to read back.
            ms.Write(a.IV, 0, a.IV.Length)
            Using cs As New CryptoStream(ms, a.CreateEncryptor(), CryptoStreamMode.Write)
                Dim data As Byte() = Encoding.UTF8.GetBytes(plain)
                cs.Write(data, 0, data.Length)
            End Using
            ' This is read after the CryptoStream is disposed, because disposing it flushes the
            ' final padded block.
            Return ms.ToArray
        End Using
    End Function

    Public Function Decrypt(ByVal cipher As Byte()) As String
        Using a As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
            a.Key = key
            a.IV = cipher.Take(16).ToArray
            Using cs As New CryptoStream(New MemoryStream(cipher, 16, cipher.Length - 16), a.CreateDecryptor(), CryptoStreamMode.Read), sr As New StreamReader(cs, Encoding.UTF8)
                Return sr.ReadToEnd
            End Using
        End Using
    End Function
End Class
