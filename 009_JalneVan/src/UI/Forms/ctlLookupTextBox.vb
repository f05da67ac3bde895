' Text box control that opens a preview dialog for editing the match-zone text and shows that text
' as a tooltip on hover.
Namespace UI.Forms
Public Class ctlLookupTextBox

#Region " Custom Events "
    Public Event KeyWordMouseHover(ByVal RowIndex As Integer)
#End Region

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click

        Dim frm As New frmPreviewText
        frm.PreviewText = txtMatchZone.Text

        ' The edited text is copied back only on an OK result, and the dialog is disposed either
        ' way.
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtMatchZone.Text = frm.txtPreviewText.Text
        End If
        frm.Dispose()

    End Sub

    Private Sub txtMatchZone_MouseHover(sender As Object, e As EventArgs) Handles txtMatchZone.MouseHover
        Dim txtbox As TextBox = CType(sender, TextBox)

        If txtbox.Name.ToUpper() = "txtMatchZone".ToUpper() Then
            ' Whitespace-only text sets no tooltip.
            If Not String.IsNullOrEmpty(txtbox.Text.Trim()) Then
                ToolTip1.SetToolTip(txtbox, txtbox.Text)
            End If

        End If
    End Sub
End Class
End Namespace
