' Validates a user-and-property selection and shows an extra term input only for one user entry.
' DataValidate checks, in order, that a user is chosen, that at least one property item is
' selected, and, when the chosen TinyUser has UserID -5, that TermUCFromUserID holds a Term. The
' selection handler shows or hides that nested input on the same -5 test, keeping validation and
' visibility in step. Terms-loaded events from the nested input are re-raised from this class for
' outside listeners.
Imports JalneVan.Conditions.UserPropertyTerm

Namespace Conditions
Public Class OEM_UserPropertyTermUC
    Implements IDataValidatingUserConrol
    Implements ITermsLoadedEvents
    Public Event FBEvent_Before_TermsLoaded(ByVal sender As System.Object, ByVal Types As System.Collections.Generic.List(Of System.Type)) Implements ITermsLoadedEvents.FBEvent_Before_TermsLoaded
    Public Event FBEvent_After_TermsLoaded(ByVal sender As System.Object, ByVal Terms As System.Collections.Generic.List(Of JalneVan.Conditions.Term)) Implements ITermsLoadedEvents.FBEvent_After_TermsLoaded

    ''' <summary>
    ''' Stops at the first failing check, sets ErrorMessage to its text and returns False;
    ''' ErrorMessage is left untouched when True is returned.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If cboUserSelection.SelectedIndex < 0 Then
            ErrorMessage = "Please select a User"
            Return False
        End If
        If lv_UserItems.SelectedItems.Count = 0 Then
            ErrorMessage = "Please select a Property"
            Return False
        End If
        Dim theTinyUser As Object = Me.cboUserSelection.SelectedItem
        ' Select Case True with a TypeOf case runs the -5 check only for TinyUser items, so any
        ' other selected object passes validation.
        Select Case True
            Case TypeOf theTinyUser Is UserPropertyTerm.TinyUser
                Dim theUser As UserPropertyTerm.TinyUser = theTinyUser
                If theUser.UserID = -5 Then
                    If TermUCFromUserID.Term Is Nothing Then
                        ErrorMessage = "Please enter a valid From UserID"
                        Return False
                    End If
                End If
        End Select
        Return True
    End Function

    Private Sub cboUserSelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserSelection.SelectedIndexChanged
        Dim theTinyUser As Object = Me.cboUserSelection.SelectedItem
        ' A selected item that is not a TinyUser matches no case, leaving the label and nested
        ' input as they were.
        Select Case True
            Case TypeOf theTinyUser Is UserPropertyTerm.TinyUser
                Dim theUser As UserPropertyTerm.TinyUser = theTinyUser
                If theUser.UserID = -5 Then
                    lblFromUserID.Visible = True
                    TermUCFromUserID.Visible = True
                Else
                    lblFromUserID.Visible = False
                    TermUCFromUserID.Visible = False
                End If
        End Select
    End Sub

    Private Sub TermUCFromUserID_FBEvent_After_TermsLoaded(sender As Object, Terms As List(Of Term)) Handles TermUCFromUserID.FBEvent_After_TermsLoaded
        ' The nested control's sender is passed on instead of Me, so handlers receive the inner
        ' control as sender.
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub
    Private Sub TermUCFromUserID_FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type)) Handles TermUCFromUserID.FBEvent_Before_TermsLoaded
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub
End Class
End Namespace
