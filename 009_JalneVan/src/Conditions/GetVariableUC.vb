' Validates the variable-lookup control before its settings are accepted, and returns False with a
' resource message at the first check that fails.
Namespace Conditions
Public Class GetVariableUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrEmpty(txtVarName.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55
            Return False
        End If
        ' A negative index means no object has been picked.
        If cboVarObj.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String56
            Return False
        End If


        Return True
    End Function

End Class
End Namespace
