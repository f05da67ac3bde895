' Editor control for the set-variable term; DataValidate requires a variable name and a chosen
' entry.
Namespace Conditions
Public Class Output_SetVariableUC
    Implements IDataValidatingUserConrol
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' A missing name is reported before a missing selection; ErrorMessage is set only on
        ' failure.
        If String.IsNullOrEmpty(Me.txtVarName.Text) Then
            ErrorMessage = My.Resources.Resources.Routing_Rules_String55
            Return False
        ElseIf Me.cboVarObj.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Resources.Routing_Rules_String56
            Return False
        Else
            Return True
        End If

    End Function
End Class
End Namespace
