''' <summary>
''' Edits a response parameter of a REST endpoint: as the request parameter, with the paths taken
''' from ResponseData.
''' </summary>
Public Class frmIntegrationEditRESTEndpointResponseParam
    Inherits frmIntegrationEditRESTEndpointRequestParam

    Protected Overrides Function SampleData() As String
        Return internalIntegrationResource.ResponseData
    End Function
End Class
