' Contract for a mail template that holds template text or a file location and fills a MailMessage
' from it.
Imports System.Net.Mail

Namespace Mail

    Public Interface iMailDefinition

        Property TemplateContents() As String
        Function BuildMessage(ByVal inMessage As MailMessage) As MailMessage
        ''' <summary>
        ''' Overload that also takes an AlternateView for the message being built.
        ''' </summary>
        Function BuildMessage(ByVal inMessage As MailMessage, ByVal inAlternateView As System.Net.Mail.AlternateView) As MailMessage
        Property TemplateFileLocation() As String

    End Interface

End Namespace
