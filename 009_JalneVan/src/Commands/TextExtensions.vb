Imports System.Runtime.CompilerServices

Namespace Extensions
''' <summary>
''' Text checks used by the workflow screens and actions (e-mail addresses, dates).
''' </summary>
Public Module Text

    ''' <summary>
    ''' True when the text is one plain e-mail address (no display name).
    ''' </summary>
    <Extension()>
    Public Function IsValidEmail(ByVal value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False
        Try
            Return New System.Net.Mail.MailAddress(value.Trim).Address = value.Trim
        Catch ex As FormatException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the text reads as a date in the given culture (the current one when Nothing).
    ''' </summary>
    <Extension()>
    Public Function IsDate(ByVal value As String, ByVal provider As IFormatProvider) As Boolean
        Dim d As DateTime
        Return DateTime.TryParse(value, provider, Globalization.DateTimeStyles.None, d)
    End Function
End Module
End Namespace

Namespace Extensions
''' <summary>
''' Image helpers for the process designer (task icons are kept as base-64 PNG text).
''' </summary>
Public Module ImageExtensions

    <Extension()>
    Public Function ToBase64String(ByVal image As Bitmap) As String
        If image Is Nothing Then Return String.Empty
        Using ms As New System.IO.MemoryStream
            image.Save(ms, Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(ms.ToArray)
        End Using
    End Function
End Module
End Namespace
