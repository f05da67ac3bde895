' Validates the return-message control: DataValidate fails with a resource message until TermUC1
' has a term, and succeeds otherwise.
Namespace Actions
Public Class SetReturnMessageUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If Me.TermUC1.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
