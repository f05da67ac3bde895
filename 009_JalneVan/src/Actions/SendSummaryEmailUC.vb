' Checks the editor before saving and rejects it until the To, Subject and Body term editors each
' hold a term, returning the resource message for the first missing one.
Namespace Actions
Public Class SendSummaryEmailUC
    Implements IDataValidatingUserConrol
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        If TermUCTo.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String57
            Return False
        ElseIf TermUCSubject.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String58
            Return False
        ElseIf TermUCBody.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String59
            Return False

        Else
            Return True
        End If
    End Function
End Class
End Namespace
