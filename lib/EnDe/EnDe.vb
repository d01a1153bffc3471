''' <summary>
''' AES text encryption. The key is the SHA-256 of the key text (UTF-8) and the IV the MD5 of it,
''' so the same text and key always give the same Base64 cipher text (stored settings are
''' compared in this form).
''' </summary>
Public Class EnDe

    Public Shared Function EnAes(ByVal sText As String, ByVal sKey As String) As String
        Using a = MakeAes(sKey), t = a.CreateEncryptor
            Dim b = Encoding.UTF8.GetBytes(sText)
            Return Convert.ToBase64String(t.TransformFinalBlock(b, 0, b.Length))
        End Using
    End Function

    Public Shared Function DeAes(ByVal sCipher As String, ByVal sKey As String) As String
        If sCipher.Trim = "" Then Return ""  ' an empty setting stays empty
        Using a = MakeAes(sKey), t = a.CreateDecryptor
            Dim b = Convert.FromBase64String(sCipher.Trim)
            Return Encoding.UTF8.GetString(t.TransformFinalBlock(b, 0, b.Length))
        End Using
    End Function

    Private Shared Function MakeAes(ByVal sKey As String) As Aes
        Dim k = Encoding.UTF8.GetBytes(sKey)
        Dim a = Aes.Create
        Using h = SHA256.Create
            a.Key = h.ComputeHash(k)
        End Using
        Using h = MD5.Create
            a.IV = h.ComputeHash(k)
        End Using
        Return a
    End Function
End Class
