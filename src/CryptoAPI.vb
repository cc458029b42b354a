''' <summary>
''' Encrypts the licence store with a key that the caller hands in; the result is Base64 text.
''' </summary>
Public Class CryptoAPI
    Public Shared Function EncryptData(ByVal plain As String, ByVal pass_phrase As String, ByVal salt As String, ByVal iv As String) As String
        Return Convert.ToBase64String(New AES(pass_phrase & salt & iv).Encrypt(plain))
    End Function

    Public Shared Function DecryptData(ByVal cipher As String, ByVal pass_phrase As String, ByVal salt As String, ByVal iv As String) As String
        Return New AES(pass_phrase & salt & iv).Decrypt(Convert.FromBase64String(cipher))
    End Function
End Class
