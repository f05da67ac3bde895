Namespace UI.Forms

    ''' <summary>
    ''' Asks the logged-in user to type the password again; the caller checks Password.
    ''' </summary>
    Public Class frmPasswordCheck
        Inherits System.Windows.Forms.Form

        Private lblPassword As New System.Windows.Forms.Label
        Private txtPassword As New TextBox
        Private btnOK As New Button
        Private btnCancel As New Button

        ''' <summary>
        ''' A fixed, non-resizable layout. Under ShowDialog, OK and Cancel close the form with their
        ''' DialogResult, and Enter and Esc press them.
        ''' </summary>
        Public Sub New()
            Me.Text = "Password"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ClientSize = New Size(300, 100)
            lblPassword.SetBounds(12, 10, 276, 18)
            lblPassword.Text = "Enter your password:"
            txtPassword.SetBounds(12, 32, 276, 22)
            ' Typed characters show as the system password character; Text still holds the real
            ' characters.
            txtPassword.UseSystemPasswordChar = True
            btnOK.SetBounds(132, 66, 75, 25)
            btnOK.Text = "OK"
            btnOK.DialogResult = DialogResult.OK
            btnCancel.SetBounds(213, 66, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {lblPassword, txtPassword, btnOK, btnCancel})
        End Sub

        ''' <summary>
        ''' Returns the typed text as is: not trimmed or changed, and an empty string when nothing
        ''' was typed. No check against a stored password happens here.
        ''' </summary>
        Public ReadOnly Property Password As String
            Get
                Return txtPassword.Text
            End Get
        End Property

    End Class

End Namespace
