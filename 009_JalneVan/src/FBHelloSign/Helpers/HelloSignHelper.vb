Namespace FBHelloSign.Helpers
''' <summary>
''' Tells a signature form whether HelloSign is the signature service for a project.
''' </summary>
Public Class HelloSignHelper
    Public Property EnabledHelloSignIntegration As Boolean

    Public Sub New(business As Business.BaseBusiness, projectId As Int64)
        EnabledHelloSignIntegration = New FBHelper().IntegrationEnabled(business, projectId)
    End Sub
End Class
End Namespace
