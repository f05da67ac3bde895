' Blocks saving the script term while its script box is empty or holds only whitespace.
Namespace Conditions
Public Class ScriptTermUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrWhiteSpace(txtScript.Text) Then
            ErrorMessage = "Script cannot be empty."
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
