''' <summary>
''' Copies the box's text to the clipboard as plain string data when the button is clicked, then
''' confirms with a message.
''' </summary>
Public Class frmTextbox

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        System.Windows.Forms.Clipboard.SetData(DataFormats.StringFormat, Me.txtContent.Text)
        MessageBox.Show("Content Copied to Clipboard")

    End Sub


End Class
