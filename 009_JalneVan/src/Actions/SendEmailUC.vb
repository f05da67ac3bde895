Imports System.Text
Imports System.Text.RegularExpressions

Namespace Actions
Public Class SendEmailUC
    Implements IDataValidatingUserConrol
    Const EmailValidationExpress As String = "^[A-Za-z0-9 ]([a-zA-Z0-9.'_-]*[A-Za-z0-9])?@[a-zA-Z0-9.-]+\.[a-zA-Z ]{2,}$"

    ''' <summary>
    ''' ValidateTerms runs first and overwrites ErrorMessage, so comma errors are appended after its
    ''' text; the result is False if either check fails.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Dim isValid As Boolean = ValidateTerms(ErrorMessage)

        For Each item As ListViewItem In Me.lv_IncludedItems.Items
            ' Every listed item is checked, whether or not its box is ticked.
            If item.Text.Contains(",") = True Then
                ' Appended once per offending item, so several such items repeat the line.
                ErrorMessage &= "Selected item(s) contain invalid character (,)" & vbNewLine
                isValid = False
            End If

        Next

        Return isValid

    End Function

    ''' <summary>
    ''' Collects one "-" line per problem for From, To and Subject, then hands the whole text back
    ''' through errorMessage.
    ''' </summary>
    Private Function ValidateTerms(ByRef errorMessage As String) As Boolean
        Dim isValid As Boolean = True

        Dim errorMessageBuilder As New StringBuilder

        'from
        If Me.TermUCFrom.Term Is Nothing Then
            errorMessageBuilder.AppendFormat("-{0}{1}{2}", My.Resources.Resources.Routing_Rules_String57, "  In From Value.", vbNewLine)
            isValid = False
        ElseIf TypeOf Me.TermUCFrom.Term Is Conditions.LiteralTerm Then

            ' Only literal terms are evaluated and matched; a term of any other kind passes as
            ' long as it is set.
            Dim fromValue As String = Me.TermUCFrom.Term.Evaluate(Nothing)
            If fromValue Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(fromValue.ToString.Trim, EmailValidationExpress) Then
                errorMessageBuilder.AppendFormat("-{0}{1}{2}", My.Resources.Resources.Routing_Rules_String57, "  In From Value.", vbNewLine)
                isValid = False
            End If
        End If

        'to
        If Me.TermUCTo.Term Is Nothing Then
            errorMessageBuilder.AppendFormat("-{0}{1}{2}", My.Resources.Resources.Routing_Rules_String57, "  In To Value.", vbNewLine)
            isValid = False
        ElseIf TypeOf Me.TermUCTo.Term Is Conditions.LiteralTerm Then

            Dim toValue As String = Me.TermUCTo.Term.Evaluate(Nothing)
            If toValue Is Nothing Then
                errorMessageBuilder.AppendFormat("-{0}{1}{2}", My.Resources.Resources.Routing_Rules_String57, "  In To Value.", vbNewLine)
                isValid = False
            Else
                ' Each part between semicolons must match on its own, so a trailing ";" yields an
                ' empty part that fails the check.
                Dim toValueArray As String() = toValue.Split(";")
                For Each str As String In toValueArray
                    If str Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(str.ToString.Trim, EmailValidationExpress) Then
                        ' One line is added per failing address, so two bad addresses repeat the
                        ' same message.
                        errorMessageBuilder.AppendFormat("-{0}{1}{2}", My.Resources.Resources.Routing_Rules_String57, "  In To Value.", vbNewLine)
                        isValid = False
                    End If
                Next
            End If
        End If

        'subject
        If Me.TermUCSubject.Term Is Nothing Then
            errorMessageBuilder.AppendFormat("-{0}{1}", My.Resources.Resources.Routing_Rules_String58, vbNewLine)
            isValid = False
        End If

        ' Assigned on every call, so a valid result leaves an empty message.
        errorMessage = errorMessageBuilder.ToString

        Return isValid

    End Function
End Class
End Namespace
