' Checks the send-email action's configuration controls before saving, returning False with a
' resource message on the first problem found. To, Subject and Body each need a term, and literal
' To and From values are checked as email addresses.
Imports System.Windows.Forms
Imports Core.Models.Generics
Imports JalneVan.Extensions

Namespace Actions
Public Class OEM_SendEmailUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If TermUCTo.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String57
            Return False
        End If

        If TermUCSubject.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String58
            Return False
        End If

        If TermUCBody.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String59
            Return False
        End If

        ' Only literal terms are checked as addresses, because they can be evaluated here without
        ' a context; other term kinds are not checked.
        If TypeOf TermUCTo.Term Is JalneVan.Conditions.LiteralTerm Then
            Dim val = CStr(TermUCTo.Term.Evaluate(Nothing))
            If String.IsNullOrWhiteSpace(val) OrElse Not val.IsValidEmail Then
                ErrorMessage = My.Resources.Routing_Rules_String57 & "  To value is blank."
                Return False
            End If
        End If
        If TermUCFrom IsNot Nothing Then
            If TypeOf TermUCFrom.Term Is JalneVan.Conditions.LiteralTerm Then
                Dim val = CStr(TermUCFrom.Term.Evaluate(Nothing))
                ' From is optional: an empty or all-space value passes, while any non-blank value
                ' must still be a valid address.
                If Not String.IsNullOrWhiteSpace(val) AndAlso Not val.IsValidEmail Then
                    ErrorMessage = My.Resources.Routing_Rules_String57 & "  From value can be left blank if desired email is to be set by system."
                    Return False
                End If
            End If
        End If

        Return True

    End Function

End Class
End Namespace
