' Blocks saving the child-route setup until a route is chosen in cboRoutes, returning a resource
' message through ErrorMessage when none is selected.
Imports Foundation

Namespace Actions
Public Class ChildRouteUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If Me.cboRoutes.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String71
            Return False
        Else
            Return True
        End If
    End Function
End Class
End Namespace
