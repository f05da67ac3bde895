''' <summary>
''' Read-only display of a help or description text (txtDescription, rich text so callers can
''' restyle parts of it).
''' </summary>
Public Class frmBasicTextDisplay
    Inherits System.Windows.Forms.Form

    Public txtDescription As New RichTextBox

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(520, 400)
        txtDescription.Dock = DockStyle.Fill
        txtDescription.ReadOnly = True
        Me.Controls.Add(txtDescription)
    End Sub

End Class
