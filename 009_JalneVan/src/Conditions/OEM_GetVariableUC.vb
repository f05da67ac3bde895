' Validates the Get Variable editing control, whose txtVarName and cboVarObj feed ConfigSave; the
' combo's selected index becomes ContextIndex, so an index of -1 is refused here.
Namespace Conditions
Public Class OEM_GetVariableUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' An empty name or an unselected context sets ErrorMessage and returns False.
        If String.IsNullOrEmpty(txtVarName.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55
            Return False
        End If

        If cboVarObj.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String56
            Return False
        End If

        Return True

    End Function
End Class
End Namespace
