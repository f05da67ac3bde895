' Checks the set-variable settings control in order: variable name, then term, then selected
' object. It reports only the first failure and returns that failure's resource message through
' ErrorMessage.
Imports JalneVan.Core.Models
Imports JalneVan.Core.DAL

Namespace Actions
Partial Public Class OEM_SetVariableUC
    Implements IDataValidatingUserConrol

#Region "Properties"


    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Dim blnReturn As Boolean = True

        If String.IsNullOrEmpty(txtVarName.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55
            blnReturn = False
        ElseIf TermUC1.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            blnReturn = False
        ElseIf cboVarObj.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String56
            blnReturn = False
        End If

        Return blnReturn
    End Function
#End Region

End Class
End Namespace
