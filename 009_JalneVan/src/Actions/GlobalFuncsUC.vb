' Rejects the control's data when txtFunctions holds no text, reporting a resource message through
' ErrorMessage.
Namespace Actions
Public Class GlobalFuncsUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Whitespace-only text still passes.
        If txtFunctions.Text = "" Then
            ErrorMessage = My.Resources.Routing_Rules_String67
            Return False
        End If

        Return True
    End Function
End Class
End Namespace
