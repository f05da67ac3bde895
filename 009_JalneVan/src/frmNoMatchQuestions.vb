''' <summary>
''' Requires six text fields on the form to be non-empty when the form validates, and rejects
''' validation if any of them is blank.
''' </summary>
Public Class frmNoMatchQuestions

    Private Sub frmNoMatchQuestions_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

        ' Each check runs on its own, so every empty field shows its own message in turn. Text
        ' made only of spaces counts as filled.
        If String.IsNullOrEmpty(txtClientName.Text) Then
            MessageBox.Show(My.Resources.Licensing_String1)
            ' Later checks never set Cancel back to False, so one empty field is enough to reject
            ' validation.
            e.Cancel = True
        End If

        If String.IsNullOrEmpty(txtContactFirstName.Text) Then
            MessageBox.Show(My.Resources.Licensing_String2)
            e.Cancel = True
        End If

        If String.IsNullOrEmpty(txtContactLastName.Text) Then
            MessageBox.Show(My.Resources.Licensing_String3)
            e.Cancel = True
        End If

        If String.IsNullOrEmpty(txtContactEmail.Text) Then
            MessageBox.Show(My.Resources.Licensing_String4)
            e.Cancel = True
        End If

        If String.IsNullOrEmpty(txtContactPhone.Text) Then
            MessageBox.Show(My.Resources.Licensing_String5)
            e.Cancel = True
        End If

        If String.IsNullOrEmpty(txtPurchaseReseller.Text) Then
            MessageBox.Show(My.Resources.Licensing_String6)
            e.Cancel = True
        End If

    End Sub
End Class
