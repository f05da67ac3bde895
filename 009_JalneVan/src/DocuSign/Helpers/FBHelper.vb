Namespace DocuSign.Helpers
''' <summary>
''' Reads the signature service's account and designated senders from the DocuSign integration:
''' MiscSetting1 to 5 hold the account email, password, integrator key, demo flag ("1") and base URL;
''' each integration resource is a designated sender (MiscSetting1 the JalneVan user ID,
''' MiscSetting2 the sender's email, MiscSetting3 the sender's name).
''' </summary>
Public Class FBHelper

    Private Function FindIntegration(business As Business.BaseBusiness) As JalneVan.Integration.Integration
        business.Integrations.Fill()
        Return business.Integrations.FindIntegration(FBEnumerations.IntegrationType.DocuSign)
    End Function

    ''' <summary>Nothing when there is no DocuSign integration.</summary>
    Public Function GetDocuSignAccountInfo(business As Business.BaseBusiness) As AccountInfo
        Try
            Dim integration As JalneVan.Integration.Integration = FindIntegration(business)
            If integration Is Nothing Then Return Nothing
            Dim aInfo As New AccountInfo
            aInfo.Email = integration.MiscSetting1
            aInfo.Password = integration.MiscSetting2
            aInfo.IntegratorKey = integration.MiscSetting3
            aInfo.DemoAccount = integration.MiscSetting4 = "1"
            aInfo.BaseURL = integration.MiscSetting5
            Return aInfo
        Catch ex As Exception
            business.LogException(FBEnumerations.ErrorCodes.DocuSign_Connect_Error, ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
            Return Nothing
        End Try
    End Function

    ''' <summary>Requires the automation licence, a DocuSign integration and, for a project, its DocuSignEnabled flag.</summary>
    Public Function IntegrationEnabled(business As Business.BaseBusiness, projectId As Int64) As Boolean
        Try
            If Not business.LicenseAutomation Then Return False
            If FindIntegration(business) Is Nothing Then Return False
            If projectId < 1 Then Return True
            Dim project As Project = DirectCast(business.GetObjectItem(FBEnumerations.ObjectType.Project, projectId), Project)
            Return project.DocuSignEnabled
        Catch ex As Exception
            business.LogException(FBEnumerations.ErrorCodes.DocuSign_Connect_Error, ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
            Return False
        End Try
    End Function

    Public Function GetDesignatedSenders(business As Business.BaseBusiness, integration As JalneVan.Integration.Integration) As List(Of DesignatedSender)
        Dim senders As New List(Of DesignatedSender)
        If integration Is Nothing Then integration = FindIntegration(business)
        If integration Is Nothing Then Return senders
        integration.Resources.Fill()
        For Each resource As JalneVan.Integration.IntegrationResource In integration.Resources
            Dim sender As New DesignatedSender
            sender.IntegrationID = resource.IntegrationID
            sender.IntegrationResourceID = resource.IntegrationResourceID
            If IsNumeric(resource.MiscSetting1) Then sender.UserID = CLng(resource.MiscSetting1)
            sender.DocuSignEmail = resource.MiscSetting2
            sender.DocuSignUserName = resource.MiscSetting3
            sender.FBUserName = resource.Name
            senders.Add(sender)
        Next
        Return senders
    End Function

    ''' <summary>The designated sender's email for a JalneVan user ID, or an empty string.</summary>
    Public Function GetDesignatedSender(business As Business.BaseBusiness, userId As String) As String
        For Each sender As DesignatedSender In GetDesignatedSenders(business, CType(Nothing, JalneVan.Integration.Integration))
            If CStr(sender.UserID) = userId Then Return sender.DocuSignEmail
        Next
        Return String.Empty
    End Function

    ''' <summary>The integration's designated senders whose email is an open user of the DocuSign account.</summary>
    Public Function GetDesignatedSenders(business As Business.BaseBusiness, docuSign As DocuSignHelper) As List(Of DesignatedSender)
        Dim users As UserInfoCollection = docuSign.GetUserList(False)
        Return GetDesignatedSenders(business, CType(Nothing, JalneVan.Integration.Integration)).Where(Function(s) users.users.Any(Function(u) String.Equals(u.email, s.DocuSignEmail, StringComparison.OrdinalIgnoreCase))).ToList()
    End Function

    ''' <summary>"email;JalneVan user name" of the designated sender who created the envelope (audit log UserId), or an empty string.</summary>
    Public Function GetDesignatedSenderFromEnvelope(business As Business.BaseBusiness, docuSign As DocuSignHelper, envelopeId As String) As String
        Dim created As AuditEvent = docuSign.GetEnvelopeAuditEvents(envelopeId, "", "").auditEvents.FirstOrDefault(Function(a) a.eventFields.Any(Function(f) f.name = "Action" AndAlso f.value.StartsWith("Envelope Created")))
        Dim userId As EventField = If(created Is Nothing, Nothing, created.eventFields.FirstOrDefault(Function(f) f.name = "UserId"))
        If userId Is Nothing Then Return String.Empty
        Dim email As String = docuSign.GetUserInformation(userId.value).email
        Dim sender As DesignatedSender = GetDesignatedSenders(business, CType(Nothing, JalneVan.Integration.Integration)).FirstOrDefault(Function(s) String.Equals(s.DocuSignEmail, email, StringComparison.OrdinalIgnoreCase))
        Return If(sender Is Nothing, String.Empty, sender.DocuSignEmail & ";" & sender.FBUserName)
    End Function
End Class
End Namespace
