Namespace Encryption

    Public MustInherit Class BaseEncryption

        ''' <summary>
        ''' Key and IV are kept as text and turned into bytes with ASCII in each subclass, one byte
        ''' per character, so their lengths set the cipher's key and IV sizes; XmlSerializer skips
        ''' both fields.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> Protected m_key As String = "123456789012345678901234"
        <Xml.Serialization.XmlIgnore()> Protected m_iv As String = "12345678"

        Public MustOverride Function Encrypt(ByVal InBytes() As Byte) As Byte()
        Public MustOverride Function Decrypt(ByVal InBytes() As Byte) As Byte()
        ''' <summary>
        ''' An empty string is ignored and leaves the current value in place, so setting Key to ""
        ''' does not clear it; there is no getter.
        ''' </summary>
        Public WriteOnly Property Key() As String
            Set(ByVal value As String)
                If value <> String.Empty Then m_key = value
            End Set
        End Property
        Public WriteOnly Property IV() As String
            Set(ByVal value As String)
                If value <> String.Empty Then m_iv = value
            End Set
        End Property
        Public Function EncryptString(ByVal plainText As String) As Byte()
            Dim UTF As New Text.UTF8Encoding
            Return Encrypt(UTF.GetBytes(plainText))
        End Function
        ''' <summary>
        ''' Expects bytes produced by EncryptString with the same key and IV; the decrypted bytes
        ''' are decoded back to text as UTF-8.
        ''' </summary>
        Public Function DecryptString(ByVal InBytes() As Byte) As String
            Dim UTF As New Text.UTF8Encoding
            Return UTF.GetString(Decrypt(InBytes))
        End Function
    End Class

    ''' <summary>
    ''' With the 24-character key and 8-character IV set in New, ASCII gives a 24-byte (192-bit) key
    ''' and an 8-byte IV matching the 64-bit Triple DES block; the provider's default CBC mode and
    ''' PKCS7 padding apply.
    ''' </summary>
    Public Class TripleDES
        Inherits BaseEncryption
        Public Overrides Function Decrypt(ByVal InBytes() As Byte) As Byte()
            Dim UTF8 As New Text.UTF8Encoding
            Dim tDES As New Security.Cryptography.TripleDESCryptoServiceProvider

            Dim decryptor As Security.Cryptography.ICryptoTransform = tDES.CreateDecryptor(System.Text.Encoding.ASCII.GetBytes(m_key), System.Text.Encoding.ASCII.GetBytes(m_iv))
            Dim memStream As New System.IO.MemoryStream
            ' Write mode pushes the ciphertext through the decryptor into memStream, so the plain
            ' bytes pile up there rather than being read back from the CryptoStream.
            Dim crypStream As New Security.Cryptography.CryptoStream(memStream, decryptor, Security.Cryptography.CryptoStreamMode.Write)

            crypStream.Write(InBytes, 0, InBytes.Length)
            ' FlushFinalBlock processes the last block and strips the padding; without it the
            ' final block would never reach memStream.
            crypStream.FlushFinalBlock()

            ' Rewinds and copies the whole buffer; an upper bound of Length - 1 makes an array of
            ' exactly Length bytes.
            memStream.Position = 0
            Dim decrBytes(CInt(memStream.Length - 1)) As Byte
            memStream.Read(decrBytes, 0, CInt(memStream.Length))
            ' Closing the CryptoStream also closes memStream, so it has to come after the copy.
            crypStream.Close()

            Return decrBytes
        End Function
        Public Overrides Function Encrypt(ByVal InBytes() As Byte) As Byte()
            Dim tDES As New Security.Cryptography.TripleDESCryptoServiceProvider

            Dim encryptor As Security.Cryptography.ICryptoTransform = tDES.CreateEncryptor(System.Text.Encoding.ASCII.GetBytes(m_key), System.Text.Encoding.ASCII.GetBytes(m_iv))
            Dim memStream As New System.IO.MemoryStream
            Dim crypStream As New Security.Cryptography.CryptoStream(memStream, encryptor, Security.Cryptography.CryptoStreamMode.Write)

            crypStream.Write(InBytes, 0, InBytes.Length)
            ' Padding brings the output to a whole number of 8-byte blocks and always adds at
            ' least one byte: 10 input bytes give 16, and 16 give 24.
            crypStream.FlushFinalBlock()

            memStream.Position = 0
            Dim encrBytes(CInt(memStream.Length - 1)) As Byte
            memStream.Read(encrBytes, 0, CInt(memStream.Length))
            crypStream.Close()

            Return encrBytes
        End Function
        ''' <summary>
        ''' Runs after the field initializers and sets the same key and IV; the Key and IV setters
        ''' can replace them later.
        ''' </summary>
        Public Sub New()
            m_key = "123456789012345678901234"
            m_iv = "12345678"
        End Sub
    End Class

    ''' <summary>
    ''' Same stream pattern as TripleDES but with Rijndael: the 24 ASCII key bytes give a 192-bit
    ''' key, and the 16-character IV set in New matches its default 128-bit block, which the base
    ''' class's 8-character IV would not fit.
    ''' </summary>
    Public Class AES
        Inherits BaseEncryption
        Public Overrides Function Decrypt(ByVal InBytes() As Byte) As Byte()
            Dim UTF8 As New Text.UTF8Encoding
            Dim aes_encrypt As Security.Cryptography.Rijndael = New Security.Cryptography.RijndaelManaged

            Dim decryptor As Security.Cryptography.ICryptoTransform = aes_encrypt.CreateDecryptor(System.Text.Encoding.ASCII.GetBytes(m_key), System.Text.Encoding.ASCII.GetBytes(m_iv))
            Dim memStream As New System.IO.MemoryStream
            Dim crypStream As New Security.Cryptography.CryptoStream(memStream, decryptor, Security.Cryptography.CryptoStreamMode.Write)

            crypStream.Write(InBytes, 0, InBytes.Length)
            crypStream.FlushFinalBlock()

            memStream.Position = 0
            Dim decrBytes(CInt(memStream.Length - 1)) As Byte
            memStream.Read(decrBytes, 0, CInt(memStream.Length))
            crypStream.Close()

            Return decrBytes
        End Function
        Public Overrides Function Encrypt(ByVal InBytes() As Byte) As Byte()
            Dim aes_encrypt As Security.Cryptography.Rijndael = New Security.Cryptography.RijndaelManaged

            Dim encryptor As Security.Cryptography.ICryptoTransform = aes_encrypt.CreateEncryptor(System.Text.Encoding.ASCII.GetBytes(m_key), System.Text.Encoding.ASCII.GetBytes(m_iv))
            Dim memStream As New System.IO.MemoryStream
            Dim crypStream As New Security.Cryptography.CryptoStream(memStream, encryptor, Security.Cryptography.CryptoStreamMode.Write)

            crypStream.Write(InBytes, 0, InBytes.Length)
            ' Output is padded to whole 16-byte blocks: 10 input bytes give 16, and 16 give 32.
            crypStream.FlushFinalBlock()

            memStream.Position = 0
            Dim encrBytes(CInt(memStream.Length - 1)) As Byte
            memStream.Read(encrBytes, 0, CInt(memStream.Length))
            crypStream.Close()

            Return encrBytes
        End Function
        Public Sub New()
            m_key = "123456789012345678901234"
            m_iv = "1234567812345678"
        End Sub
    End Class

    Public Class Standard
        ''' <summary>
        ''' Builds a string from each upper-cased character's code minus 20, written in decimal,
        ''' adding "X" before every 6th character and "3" before every 5th; position 30 gets both,
        ''' "X" first. Example "ABCDEF": 45, 46, 47, 48, then "3" and 49, then "X" and 50, giving
        ''' "45464748349X50". An empty input returns an empty string.
        ''' </summary>
        Public Shared Function HashString(ByVal InString As String) As String
            Dim lngCurPos, lngLength As Long
            Dim strTempString, strInputString As String
            'Convert to uppercase first.
            strTempString = String.Empty
            strInputString = UCase(InString)
            lngLength = Len(strInputString)
            For lngCurPos = 1 To lngLength
                'Visit every character and alter it.
                If ((lngCurPos Mod 6) = 0) Then strTempString = strTempString & "X"
                If ((lngCurPos Mod 5) = 0) Then strTempString = strTempString & "3"
                ' Asc gives the character code; codes below 20 produce a negative number whose
                ' minus sign lands in the output.
                strTempString = strTempString & CStr(Asc(Mid(strInputString, CInt(lngCurPos), 1)) - 20)
            Next
            'Return the result.
            Return strTempString
        End Function
        ''' <summary>
        ''' JalneVan4 returns HashString's result directly without entering the Try, and an unlisted
        ''' value throws before any hashing. The other cases hash the UTF-8 bytes and return
        ''' uppercase hex with no separators: 40 characters for SHA1, 64 for SHA256, 96 for SHA384,
        ''' 128 for SHA512, 32 for MD5.
        ''' </summary>
        Public Shared Function HashString_ByAlogrithm(ByVal Algorithm As FBEnumerations.HashAlgorithm, ByVal InString As String) As String
            Dim hashAlg As Security.Cryptography.HashAlgorithm = Nothing

            Select Case Algorithm
                Case FBEnumerations.HashAlgorithm.JalneVan4
                    Return HashString(InString)
                Case FBEnumerations.HashAlgorithm.SHA1
                    hashAlg = New Security.Cryptography.SHA1CryptoServiceProvider
                Case FBEnumerations.HashAlgorithm.SHA256
                    hashAlg = New Security.Cryptography.SHA256Managed
                Case FBEnumerations.HashAlgorithm.SHA384
                    hashAlg = New Security.Cryptography.SHA384Managed
                Case FBEnumerations.HashAlgorithm.SHA512
                    hashAlg = New Security.Cryptography.SHA512Managed
                Case FBEnumerations.HashAlgorithm.MD5
                    hashAlg = New Security.Cryptography.MD5CryptoServiceProvider
                Case Else
                    Throw New FBException(FBEnumerations.ErrorCodes.Security_Encryption_Failure, New Exception("Hash Algorithm was not set"), Nothing)
            End Select
            Try
                Dim hash() As Byte = System.Text.Encoding.UTF8.GetBytes(InString)
                Dim hashValue() As Byte = hashAlg.ComputeHash(hash)
                hashAlg.Clear()
                ' BitConverter writes "AB-CD-..." in uppercase; removing the dashes leaves two hex
                ' digits per byte.
                Dim retVal As String = BitConverter.ToString(hashValue)
                retVal = retVal.Replace("-", String.Empty)
                Return retVal

            Catch ex As Exception
                ' Any failure while hashing is wrapped in an FBException carrying the same error
                ' code as an unknown algorithm.
                Throw New FBException(FBEnumerations.ErrorCodes.Security_Encryption_Failure, ex, Nothing)
            End Try
        End Function
    End Class
End Namespace
