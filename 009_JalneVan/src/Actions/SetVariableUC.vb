' Validates three inputs in order (a variable name, a term from TermUC1 and a cboVarObj
' selection), returning False with a resource message at the first gap.
Namespace Actions
Public Class SetVariableUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrEmpty(txtVarName.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55
            Return False
        End If

        If TermUC1.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            Return False
        End If

        ' SelectedIndex is -1 when nothing is chosen.
        If cboVarObj.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String56
            Return False
        End If

        Return True
    End Function
End Class
End Namespace
