Namespace Conditions
Public Class OEM_GetVariableUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Every path returns True. An empty name or an unselected context only sets ErrorMessage.
        If String.IsNullOrEmpty(txtVarName.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55
            Return True
        End If

        If cboVarObj.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String56
            Return True
        End If

        Return True

    End Function
End Class
End Namespace
