Imports System.Net.Mail

Namespace Mail
    ''' <summary>
    ''' Sends one message through an SMTP server: ServerAddress and ServerPort, or the mail settings
    ''' of the application's configuration when no address is given. With IsHtml the body is HTML
    ''' and PlainText, when set, goes along as the plain-text view.
    ''' </summary>
    Public Class SMTP
        Private ReadOnly m_To As New List(Of String)
        Private ReadOnly m_Attachments As New List(Of Attachment)

        Public Property From As String
        Public Property Subject As String
        Public Property Body As String
        Public Property PlainText As String
        Public Property IsHtml As Boolean
        Public Property ServerAddress As String
        Public Property ServerPort As Integer

        ''' <summary>Adds one recipient.</summary>
        Public Sub [To](ByVal Address As String)
            m_To.Add(Address)
        End Sub

        Public Sub Attach(ByVal Content As IO.Stream, ByVal Name As String)
            m_Attachments.Add(New Attachment(Content, Name))
        End Sub

        Public Sub Send()
            Using message As MailMessage = BuildMessage()
                message.Body = Body
                message.IsBodyHtml = IsHtml
                If IsHtml AndAlso Not String.IsNullOrEmpty(PlainText) Then
                    message.AlternateViews.Add(AlternateView.CreateAlternateViewFromString(PlainText, Nothing, Net.Mime.MediaTypeNames.Text.Plain))
                End If
                Deliver(message)
            End Using
        End Sub

        ''' <summary>Sends the message with the given HTML view (and its linked resources) as its body.</summary>
        Public Sub SendHtml(ByVal HtmlView As AlternateView)
            Using message As MailMessage = BuildMessage()
                message.AlternateViews.Add(HtmlView)
                Deliver(message)
            End Using
        End Sub

        Private Function BuildMessage() As MailMessage
            Dim message As New MailMessage
            message.From = New MailAddress(From)
            For Each address As String In m_To
                message.To.Add(address)
            Next
            message.Subject = Subject
            For Each a As Attachment In m_Attachments
                message.Attachments.Add(a)
            Next
            Return message
        End Function

        Private Sub Deliver(ByVal message As MailMessage)
            Using client As SmtpClient = If(String.IsNullOrEmpty(ServerAddress), New SmtpClient(), New SmtpClient(ServerAddress))
                If ServerPort > 0 Then client.Port = ServerPort
                client.Send(message)
            End Using
        End Sub
    End Class
End Namespace
