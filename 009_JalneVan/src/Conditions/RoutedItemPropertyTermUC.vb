' Provides the editor control for the routed-item property term; its validation accepts every
' input.
Namespace Conditions
Public Class RoutedItemPropertyTermUC : Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
