' Checks the previous-step-user settings control before saving. An empty or missing variable name
' fails validation and sets a resource message.
Namespace Actions
Partial Public Class OEM_PreviousStepUserUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Dim blnReturn As Boolean = True

        If String.IsNullOrEmpty(tb_VariableName.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55

            blnReturn = False
        End If

        Return blnReturn
    End Function
End Class
End Namespace
