' Asks for a password and returns it through Password: OK accepts only non-empty text and stores
' it. Empty input shows an error and keeps the dialog open.
Namespace UI.Forms
Public Class frmSetPassword

    Private m_sPassword As String

    Property Password As String
        Get
            Return m_sPassword
        End Get
        Set(value As String)
            m_sPassword = value
        End Set
    End Property

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' CHECK IF THE PASSWORD IS ACCEPTABLE
        If txtSetPassword.Text.Length > 0 Then
            m_sPassword = txtSetPassword.Text
            Me.DialogResult = DialogResult.OK
        Else
            ' Clearing the result keeps a modal dialog open, even if the button itself carries a
            ' result.
            Me.DialogResult = DialogResult.None
            MessageBox.Show("Please enter password.", "Password Not Set", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSetPassword.Focus()
            txtSetPassword.SelectAll()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves Password as it was.
        Me.DialogResult = DialogResult.Cancel

    End Sub

End Class
End Namespace
