' Decides whether HelloSign signing is available for a business and which credentials apply.
' GetHelloSignAccountInfo requires the HelloSignEnabled setting and a HelloSign integration
' record. It then prefers a project's own API key and falls back to the business-wide settings.
' IntegrationEnabled adds a license check and a project-selection rule, and for project-by-project
' selection it finally calls GetHelloSignAccountInfo. Both methods log any exception and return a
' negative result (Nothing or False) instead of throwing.
Namespace FBHelloSign.Helpers
Public Class FBHelper

    Public Function GetHelloSignAccountInfo(business As Business.BaseBusiness, projectId As Int64) As AccountInfo

        Try
            Dim settings As New SettingCollection
            business.GetCollection(settings)
            ' The setting counts as enabled only when it is exactly "1".
            Dim helloSignEnabled As Boolean = settings.GetPropertyValue("HelloSignEnabled") = "1"
            If helloSignEnabled Then
                business.Integrations.Fill()
                Dim integration As JalneVan.Integration.Integration = business.Integrations.FindIntegration(FBEnumerations.IntegrationType.HelloSign)
                If Not IsNothing(integration) Then
                    Dim aInfo As New AccountInfo
                    ' A project is consulted only when projectId is positive and its API key is
                    ' not blank. In that case, all three values come from the project.
                    If projectId > 0 Then
                        Dim project As Project = DirectCast(business.GetObjectItem(FBEnumerations.ObjectType.Project, projectId), Project)

                        If Not String.IsNullOrWhiteSpace(project.HelloSignAPIKey) Then
                            aInfo.APIKey = project.HelloSignAPIKey
                            aInfo.TestMode = project.HelloSignTestMode
                            aInfo.ClientID = project.HelloSignClientID
                            Return aInfo
                        End If
                    End If
                    ' In the fallback, ClientID stays an empty string. CBool turns "0" into False
                    ' and "1" or "True" into True, while an empty value throws and is caught
                    ' below.
                    aInfo.APIKey = settings.GetPropertyValue("HelloSignAPIKey")
                    aInfo.TestMode = CBool(settings.GetPropertyValue("HelloSignTestMode"))
                    Return aInfo
                End If
            End If
            ' Reached when the feature is switched off or no HelloSign integration record exists.
            Return Nothing
        Catch ex As Exception
            ' The timestamp passed to LogException is formatted month, day, year, then time down
            ' to milliseconds.
            business.LogException(FBEnumerations.ErrorCodes.HelloSign_Connect_Error, ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
            Return Nothing
        End Try
    End Function

    Public Function IntegrationEnabled(business As Business.BaseBusiness, projectId As Int64) As Boolean
        Try
            If Not business.LicenseAutomation Then
                Return False
            End If
            Dim settings As New SettingCollection
            business.GetCollection(settings)
            Dim helloSignEnabled As Boolean = settings.GetPropertyValue("HelloSignEnabled") = "1"
            If Not helloSignEnabled Then
                Return False
            End If
            Dim projectSelection As String = settings.GetPropertyValue("HelloSignProjectSelection")
            ' A selection of "0" disables every project and "1" enables every project without
            ' checking credentials. Any other value falls through to a per-project check.
            If projectSelection = "0" Then Return False
            If projectSelection = "1" Then Return True
            ' For per-project selection, an id below 1 cannot name a project, so the answer is
            ' False.
            If projectId < 1 Then Return False

            Dim project As Project = DirectCast(business.GetObjectItem(FBEnumerations.ObjectType.Project, projectId), Project)
            If project.HelloSignEnabled = False Then Return False

            ' Even an enabled project is rejected when no account info can be built for it.
            Dim aInfo = GetHelloSignAccountInfo(business, projectId)
            If IsNothing(aInfo) Then Return False

            Return True
        Catch ex As Exception
            business.LogException(FBEnumerations.ErrorCodes.HelloSign_Connect_Error, ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
            Return False
        End Try
    End Function

End Class
End Namespace
