Namespace Conditions
Public Class Output_ScriptTermUC
    Implements IDataValidatingUserConrol
    ''' <summary>
    ''' Returns False and sets ErrorMessage when the script box is blank; otherwise returns True and
    ''' leaves ErrorMessage as it was.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Whitespace-only text counts as empty.
        If String.IsNullOrWhiteSpace(txtScript.Text) Then
            ErrorMessage = "Script cannot be empty."
            Return False
        End If
        Return True
    End Function
End Class
End Namespace
