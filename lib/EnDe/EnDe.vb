''' <summary>
''' AES text encryption. The key is the SHA-256 of the key text (UTF-8) and the IV the MD5 of it,
''' so the same text and key always give the same Base64 cipher text (stored settings are
''' compared in this form).
''' </summary>
Public Class EnDe

    Public Shared Function EnAes(ByVal sText As String, ByVal sKey As String) As String
        Dim bText As Byte()
        Using oAes As Aes = MakeAes(sKey)
            Using oTransform As ICryptoTransform = oAes.CreateEncryptor
                bText = Encoding.UTF8.GetBytes(sText)
                Return Convert.ToBase64String(oTransform.TransformFinalBlock(bText, 0, bText.Length))
            End Using
        End Using
    End Function

    Public Shared Function DeAes(ByVal sCipher As String, ByVal sKey As String) As String
        If sCipher.Trim = "" Then Return ""  ' an empty setting stays empty
        Dim bCipher As Byte()
        Using oAes As Aes = MakeAes(sKey)
            Using oTransform As ICryptoTransform = oAes.CreateDecryptor
                bCipher = Convert.FromBase64String(sCipher.Trim)
                Return Encoding.UTF8.GetString(oTransform.TransformFinalBlock(bCipher, 0, bCipher.Length))
            End Using
        End Using
    End Function

    Private Shared Function MakeAes(ByVal sKey As String) As Aes
        Dim bKey As Byte() = Encoding.UTF8.GetBytes(sKey)
        Dim oAes As Aes = Aes.Create
        Using oSha As SHA256 = SHA256.Create
            oAes.Key = oSha.ComputeHash(bKey)
        End Using
        Using oMd5 As MD5 = MD5.Create
            oAes.IV = oMd5.ComputeHash(bKey)
        End Using
        Return oAes
    End Function
End Class
