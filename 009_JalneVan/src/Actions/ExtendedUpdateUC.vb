' Validation requires a selected property and a set term; otherwise it returns False with a
' resource message in ErrorMessage.
Namespace Actions
Public Class ExtendedUpdateUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If Me.cbProperty.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String53
            Return False
        ElseIf Me.TermUCValue.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String1
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
