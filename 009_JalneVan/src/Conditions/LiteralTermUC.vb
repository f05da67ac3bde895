' Editor control for LiteralTerm. DataValidate rejects an empty value box, supplies a resource
' message and moves focus back to the box.
Imports JalneVan.Conditions

Namespace Conditions
Public Class LiteralTermUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        If txtValue.Text = "" Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            txtValue.Focus()
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
