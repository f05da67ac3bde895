' Holds the editing control for a user-property condition term. It checks that the user and
' property choices are complete. Four special user entries (IDs -5 to -8) show an extra input, the
' nested TermUCFromUserID control, which then must hold a term. The selection handler and
' DataValidate key off the same four IDs, so the input that is shown is the one that gets checked.
' Terms-loaded events from the nested control are passed on through this control's own events of
' the same name.
Namespace Conditions
Public Class UserPropertyTermUC
    Implements IDataValidatingUserConrol
    Implements ITermsLoadedEvents

    ''' <summary>
    ''' Returns False with a message at the first failing check, in this order: user combo, property
    ''' list, then the nested term for IDs -5 to -8. Any other selection passes once the first two
    ''' checks succeed.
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

        Dim obj = cboUserSelection.SelectedItem

        ' Only TinyUser items can carry the special IDs, so other item types skip the nested-term
        ' check.
        If TypeOf obj Is UserPropertyTerm.TinyUser Then
            Dim u As UserPropertyTerm.TinyUser = DirectCast(obj, UserPropertyTerm.TinyUser)
            ' All four special IDs read the same TermUCFromUserID control. Only the message
            ' differs, and it matches the label set in cboUserSelection_SelectedIndexChanged.
            If u.UserID = -5 Then
                'read value
                If TermUCFromUserID.Term Is Nothing Then
                    ErrorMessage = "Please enter a valid From UserID"
                    Return False
                End If
            End If
            If u.UserID = -6 Then
                'read value
                If TermUCFromUserID.Term Is Nothing Then
                    ErrorMessage = "Please enter a valid From Username"
                    Return False
                End If
            End If
            If u.UserID = -7 Then
                'read value
                If TermUCFromUserID.Term Is Nothing Then
                    ErrorMessage = "Please enter a valid From User Display Name"
                    Return False
                End If
            End If
            If u.UserID = -8 Then
                'read value
                If TermUCFromUserID.Term Is Nothing Then
                    ErrorMessage = "Please enter a valid From User Email"
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' For IDs -5 to -8 this shows the shared label and nested term control, and relabels the label
    ''' for each ID. Any other TinyUser hides both. A selected item that is not a TinyUser leaves
    ''' visibility as it was.
    ''' </summary>
    Private Sub cboUserSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUserSelection.SelectedIndexChanged
        Dim obj = cboUserSelection.SelectedItem

        If TypeOf obj Is UserPropertyTerm.TinyUser Then
            Dim u As UserPropertyTerm.TinyUser = DirectCast(obj, UserPropertyTerm.TinyUser)
            If u.UserID = -5 Then
                lblFromUserID.Visible = True
                lblFromUserID.Text = "User ID:"
                TermUCFromUserID.Visible = True


            ElseIf u.UserID = -6 Then
                lblFromUserID.Visible = True
                lblFromUserID.Text = "User name:"
                TermUCFromUserID.Visible = True
            ElseIf u.UserID = -7 Then
                lblFromUserID.Visible = True
                lblFromUserID.Text = "User Display Name:"
                TermUCFromUserID.Visible = True
            ElseIf u.UserID = -8 Then
                lblFromUserID.Visible = True
                lblFromUserID.Text = "User Email:"
                TermUCFromUserID.Visible = True
            Else
                lblFromUserID.Visible = False
                TermUCFromUserID.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Both events are re-raised with the inner control's sender, so listeners see TermUCFromUserID
    ''' rather than this control as the source.
    ''' </summary>
    Public Event FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type)) Implements ITermsLoadedEvents.FBEvent_Before_TermsLoaded
    Public Event FBEvent_After_TermsLoaded(sender As Object, Terms As List(Of Term)) Implements ITermsLoadedEvents.FBEvent_After_TermsLoaded

    Private Sub TermUCFromUserID_FBEvent_After_TermsLoaded(sender As Object, Terms As List(Of Term)) Handles TermUCFromUserID.FBEvent_After_TermsLoaded
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Private Sub TermUCFromUserID_FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type)) Handles TermUCFromUserID.FBEvent_Before_TermsLoaded
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub
End Class
End Namespace
