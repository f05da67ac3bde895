' Gathers the settings for a document-count condition. Choosing the All operand item hides the
' operator combo and the check text box, and any other item shows them again. DataValidate then
' requires an operand item and, unless the first item is chosen, an operator and non-empty check
' text, returning the message for the first missing one through ErrorMessage.
Imports System.Windows.Forms

Namespace Conditions
Public Class DocCountTermUC
    Implements IDataValidatingUserConrol

    Private Sub cbOperandItem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbOperandItem.SelectedIndexChanged
        If cbOperandItem.SelectedValue = DocCount.ARRDocCountCheck.All Then
            cbOperString.Visible = False
            tbcheck.Visible = False
        Else
            cbOperString.Visible = True
            tbcheck.Visible = True
        End If
    End Sub

    Private Sub tbcount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Backspace passes through untouched so digits can still be erased; any other non-digit
        ' key raises a warning box and is marked handled so it never reaches the text box.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Back) Then
            'if user hits Backspace then let the KeyPress propagate
            'all other keys are checked
        Else
            If Char.IsNumber(e.KeyChar) Then
                'allow the key to be processes and used
                e.Handled = False
            Else
                MsgBox(My.Resources.Routing_Rules_String76, MsgBoxStyle.Exclamation, My.Resources.Routing_Rules_String10)
                e.Handled = True
            End If
        End If
    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If cbOperandItem.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String8
            Return False
        Else
            ' Index 0 skips the operator and check-text checks entirely, so only the operand
            ' choice is required.
            If cbOperandItem.SelectedIndex = 0 Then
                'All Files is selected
            Else
                If cbOperString.SelectedIndex = -1 Then
                    ErrorMessage = My.Resources.Routing_Rules_String5
                    Return False
                End If
                If tbcheck.Text = "" Then
                    ErrorMessage = My.Resources.Routing_Rules_String2
                    Return False
                End If

            End If

            Return True
        End If
    End Function


End Class
End Namespace
