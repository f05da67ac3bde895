Namespace FBHelloSign
''' <summary>
''' One signer of a signature request: name, e-mail and the template role (empty when the signer
''' is not tied to a role).
''' </summary>
Public Class SignerInfo
    Public Property Name As String
    Public Property Email As String
    Public Property Role As String
End Class
End Namespace
