' Editor control for the Secure action; Secure.ConfigScreen fills it and Secure.ConfigSave reads
' it back. It checks its own input and relabels the apply and remove options to match the chosen
' security type. It also hides the user picker for remove actions and narrows the term types that
' picker offers.
Imports JalneVan.Conditions

Namespace Actions
Public Class SecureUC : Implements IDataValidatingUserConrol

    ' 1. Must have a description
    ' 2. Must have selected a user when applying document security
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Returns False on the first failed rule, with ErrorMessage set. ErrorMessage is left
        ' untouched when the result is True.
        Dim bolHasNoErrors As Boolean
        If String.IsNullOrEmpty(txtBoxDescription.Text) Then
            ErrorMessage = "No description entered."
            bolHasNoErrors = False
            Return bolHasNoErrors
        End If

        If rbApply.Checked Then
            ' The term is checked only when applying; an empty picker is allowed for removal
            ' because Execute does not use it then.
            If Me.TermSelectedUser.Term Is Nothing Then
                ErrorMessage = "A user must be selected when applying document security."
                bolHasNoErrors = False
                Return bolHasNoErrors

            End If
        End If
        bolHasNoErrors = True
        Return bolHasNoErrors

    End Function

    ''' <summary>
    ''' Switching between the pair raises this for both buttons. The handler reads the current
    ''' checked state rather than the sender, so both runs give the same text.
    ''' </summary>
    Private Sub rbTypes_CheckedChanged(sender As Object, e As EventArgs) Handles rbSignature.CheckedChanged, rbDocumentLock.CheckedChanged
        If rbSignature.Checked Then
            rbApply.Text = "Apply Signature"
            rbRemove.Text = "Remove Signature(s)"
            lblUserMessage.Text = "The routed document will be digitally signed by the selected user."
        ElseIf rbDocumentLock.Checked Then
            rbApply.Text = "Lock Document"
            rbRemove.Text = "Unlock Document"
            lblUserMessage.Text = "The routed document will be locked by the selected user."
        End If
    End Sub

    Private Sub rbActions_CheckedChanged(sender As Object, e As EventArgs) Handles rbApply.CheckedChanged, rbRemove.CheckedChanged
        ' Hiding rather than clearing the picker keeps any chosen term, which ConfigSave still
        ' stores.
        If rbApply.Checked Then
            lblUserMessage.Visible = True
            lblSelectUser.Visible = True
            TermSelectedUser.Visible = True
        ElseIf rbRemove.Checked Then
            lblUserMessage.Visible = False
            lblSelectUser.Visible = False
            TermSelectedUser.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Standard term types are removed first, then a UserTerm is supplied as the default if none is
    ''' set, then the OEM variants are removed. UserTerm is in neither list, so it stays selectable.
    ''' </summary>
    Private Sub TermSelectedUser_FBEvent_Before_TermsLoaded(ByVal sender As System.Object, ByVal ArrTerms As System.Collections.Generic.List(Of System.Type)) Handles TermSelectedUser.FBEvent_Before_TermsLoaded
        ArrTerms.RemoveAll(AddressOf GetRemoveableTerms)
        If TermSelectedUser.Term Is Nothing Then
            TermSelectedUser.Term = New UserTerm
        End If
        ArrTerms.RemoveAll(AddressOf GetRemoveableOEMTerms)
    End Sub
    ''' <summary>
    ''' Predicate for RemoveAll, where True drops the type. Unlisted types fall through to the
    ''' Boolean default of False and remain in the list.
    ''' </summary>
    Private Function GetRemoveableTerms(ByVal arrTermType As Type) As Boolean
        Select Case arrTermType
            Case GetType(TermConditionTerm)
                Return True
            Case GetType(DocumentTerm)
                Return True
            Case GetType(FileTerm)
                Return True
            Case GetType(DocCountTerm)
                Return True
            Case GetType(DuplicateFileCheckTerm)
                Return True
            Case GetType(EformDataTerm)
                Return True
            Case GetType(LiteralTerm)
                Return True
            Case GetType(GroupTerm)
                Return True
            Case GetType(ListTerm)
                Return True
            Case GetType(ReplaceableTextTerm)
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Same scheme as GetRemoveableTerms, applied to the OEM term types.
    ''' </summary>
    Private Function GetRemoveableOEMTerms(ByVal arrTermType As Type) As Boolean
        Select Case arrTermType
            Case GetType(OEM_DuplicateFileCheckTerm)
                Return True
            Case GetType(OEM_LiteralTerm)
                Return True
            Case GetType(OEM_GroupTerm)
                Return True
            Case GetType(OEM_ListTerm)
                Return True
            Case GetType(OEM_ReplaceableTextTerm)
                Return True
        End Select
    End Function


End Class
End Namespace
