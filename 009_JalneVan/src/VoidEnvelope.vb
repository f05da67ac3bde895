''' <summary>
''' Modal dialog that requires a typed reason, storing it in Reason and returning OK, or returning
''' Cancel without setting Reason.
''' </summary>
Public Class VoidEnvelope

  Public Reason As String = ""

  Public Sub New()
    InitializeComponent()
    AddHandler btnVoid.Click, AddressOf btnVoid_Click
    AddHandler btnCancel.Click, AddressOf btnCancel_Click
  End Sub

  Public Sub btnVoid_Click(sender As Object, e As EventArgs)
    ' Text made only of spaces still passes this check.
    If txtReason.Text = "" Then
      MessageBox.Show("Reason is required")
    Else
      Reason = txtReason.Text
      Me.DialogResult = DialogResult.OK
      Me.Close()
    End If
  End Sub


  Public Sub btnCancel_Click(sender As Object, e As EventArgs)
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

End Class
