''' <summary>
''' OK and Cancel buttons set the matching DialogResult before closing, so a ShowDialog caller can
''' read the user's choice.
''' </summary>
Public Class frmWFFileSearch

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
