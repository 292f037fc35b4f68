' **************************************************************************
'	Stand-in for DRMLibrary.CryptographyHelper (not available): the DRM
'	program hands the updater its database user and password encrypted
'	with the DRM key. Format of this stand-in: Base64 of a 16-byte IV
'	followed by AES-256-CBC (PKCS7) ciphertext of the UTF-8 text, keyed
'	with the SHA-256 of the DRM key.
' **************************************************************************
Public Class CryptographyHelper

    Public Function DecryptString(ByVal strCipherText As String, ByVal strKey As String) As String
        Dim arrData() As Byte = Convert.FromBase64String(strCipherText)
        Using objAes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create(), _
         objHash As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            objAes.Key = objHash.ComputeHash(Text.Encoding.UTF8.GetBytes(If(strKey, "")))
            objAes.IV = arrData.Take(16).ToArray()
            Using objDecryptor As Security.Cryptography.ICryptoTransform = objAes.CreateDecryptor()
                Return Text.Encoding.UTF8.GetString(objDecryptor.TransformFinalBlock(arrData, 16, arrData.Length - 16))
            End Using
        End Using
    End Function

End Class
