' Editor control for a VBScript condition's script, whose DataValidate rejects an empty script box
' with a resource message.
Namespace Conditions
Public Class VBScriptConditionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If txtScript.Text = "" Then
            ErrorMessage = My.Resources.Routing_Rules_String1
            Return False
        End If

        Return True
    End Function
End Class
End Namespace
