' Three classes copy an IntegrationParam's ID and Type and differ only in how they read its Name
' and Value: one converts Name to a numeric Order, one keeps Name, and one keeps Name and stores
' Value as a Location. Each constructor reads the source parameter once, and the classes share no
' state.
Imports JalneVan.Integration

Namespace Integration
    Public Class PathParameter_REST
        Public Property ID As Long
        Public Property Order As Integer
        Public Property DefaultVal As String
        Public Property Type As FBEnumerations.IntegrationParamType

        Public Sub New(Param As IntegrationParam)
            ID = Param.ID
            ' Name must convert to an integer, so a Name of "2" gives Order 2, while text such as
            ' "id" makes CInt throw an InvalidCastException.
            Me.Order = CInt(Param.Name)
            DefaultVal = Param.Value
            Type = Param.Type
        End Sub
    End Class

    Public Class QueryStringParameter_REST
        Public Property ID As Long
        Public Property Name As String
        Public Property DefaultVal As String
        Public Property Type As FBEnumerations.IntegrationParamType

        Public Sub New(Param As IntegrationParam)
            ID = Param.ID
            Name = Param.Name
            DefaultVal = Param.Value
            Type = Param.Type
        End Sub
    End Class

    Public Class NameLocationParameter_REST
        Public Property ID As Long
        Public Property Name As String
        Public Property Location As String
        Public Property Type As FBEnumerations.IntegrationParamType

        Public Sub New(Param As IntegrationParam)
            ID = Param.ID
            Name = Param.Name
            ' Value is stored as the location here rather than as a default value.
            Location = Param.Value
            Type = Param.Type
        End Sub
    End Class
End Namespace
