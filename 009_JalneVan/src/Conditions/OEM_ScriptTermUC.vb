' Validates the script editor by refusing script text that is empty or only whitespace, and
' returns a message saying so.
Namespace Conditions
Public Class OEM_ScriptTermUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrWhiteSpace(txtScript.Text) Then
            ErrorMessage = "Script cannot be empty."
            Return False
        Else
            Return True
        End If
    End Function
End Class
End Namespace
