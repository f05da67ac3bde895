Namespace Mail
    ''' <summary>
    ''' The parts of one e-mail that a caller hands to BaseBusiness.SendMail.
    ''' </summary>
    Public Class SendMailArguments
        Public Property EmailTo As String
        Public Property EmailFrom As String
        Public Property EmailSubject As String
        Public Property EmailBody As String
        Public Property IsHtml As Boolean
    End Class
End Namespace
