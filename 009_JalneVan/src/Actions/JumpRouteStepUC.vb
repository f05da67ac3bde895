' Blocks acceptance of the jump-step configuration until a step is selected in cboRouteSteps,
' returning the Routing_Rules_SelectStep resource text.
Namespace Actions
Public Class JumpRouteStepUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If cboRouteSteps.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_SelectStep
            Return False
        End If
        Return True
    End Function
End Class
End Namespace
