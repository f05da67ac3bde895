''' <summary>
''' Asks for one value under InputMessage; InputValue holds what was typed.
''' </summary>
Public Class frmInputBox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the prompt; InputMessage reads and writes this label's Text directly.
    ''' </summary>
    Private lblMessage As New System.Windows.Forms.Label
    Private txtValue As New TextBox
    Private btnOK As New Button
    Private btnCancel As New Button

    ''' <summary>
    ''' OK and Cancel carry DialogResult values, so under ShowDialog a click closes the form with
    ''' that result, and AcceptButton and CancelButton map Enter and Esc to them.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(360, 120)
        lblMessage.SetBounds(12, 10, 336, 40)
        txtValue.SetBounds(12, 54, 336, 22)
        btnOK.SetBounds(192, 86, 75, 25)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.SetBounds(273, 86, 75, 25)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lblMessage, txtValue, btnOK, btnCancel})
    End Sub

    Public Property InputMessage As String
        Get
            Return lblMessage.Text
        End Get
        Set(value As String)
            lblMessage.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setting InputValue before ShowDialog pre-fills the box; reading it afterwards returns the
    ''' text as typed, untrimmed.
    ''' </summary>
    Public Property InputValue As String
        Get
            Return txtValue.Text
        End Get
        Set(value As String)
            txtValue.Text = value
        End Set
    End Property

End Class
