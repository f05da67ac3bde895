''' <summary>
''' Triple DES with a byte key and vector, for short text tokens (password reset keys): the text is
''' encrypted as UTF-8 and returned as Base64, and Decrypt reverses it.
''' </summary>
Public Class cTripleDES
    Private ReadOnly m_Key As Byte()
    Private ReadOnly m_IV As Byte()

    Public Sub New(ByVal Key As Byte(), ByVal IV As Byte())
        m_Key = Key
        m_IV = IV
    End Sub

    Public Function Encrypt(ByVal PlainText As String) As String
        Using des As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim input As Byte() = System.Text.Encoding.UTF8.GetBytes(PlainText)
            Return System.Convert.ToBase64String(des.CreateEncryptor(m_Key, m_IV).TransformFinalBlock(input, 0, input.Length))
        End Using
    End Function

    Public Function Decrypt(ByVal CipherText As String) As String
        Using des As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim input As Byte() = System.Convert.FromBase64String(CipherText)
            Return System.Text.Encoding.UTF8.GetString(des.CreateDecryptor(m_Key, m_IV).TransformFinalBlock(input, 0, input.Length))
        End Using
    End Function
End Class
