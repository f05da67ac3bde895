''' <summary>
''' Edit control for a project-link field: a combo box (cmbKeyVisualValue, tagged with this
''' control so the FBFunctions project-link look-ups find the field) showing the linked file's
''' visual value while Value holds its key.
''' </summary>
Public Class ctlProjectLinkCombo
    Inherits UserControl

    Public WithEvents cmbKeyVisualValue As New ComboBox

    Public Property Field As Field
    Public Property Value As String = String.Empty

    Public Sub New()
        cmbKeyVisualValue.Name = "cmbKeyVisualValue"
        cmbKeyVisualValue.Tag = Me
        cmbKeyVisualValue.Dock = DockStyle.Fill
        Me.Controls.Add(cmbKeyVisualValue)
        Me.Height = cmbKeyVisualValue.Height
    End Sub

    Public Property DisplayText As String
        Get
            Return cmbKeyVisualValue.Text
        End Get
        Set(value As String)
            cmbKeyVisualValue.Text = value
        End Set
    End Property

    Public Sub SetFocus()
        cmbKeyVisualValue.Focus()
    End Sub

    ''' <summary>
    ''' Typing looks the linked files up (matching anywhere in the visual value).
    ''' </summary>
    Private Sub cmbKeyVisualValue_TextUpdate(sender As Object, e As System.EventArgs) Handles cmbKeyVisualValue.TextUpdate
        FBFunctions.AutocompleteWithContains(cmbKeyVisualValue)
    End Sub

    Private Sub cmbKeyVisualValue_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbKeyVisualValue.SelectedIndexChanged
        If cmbKeyVisualValue.SelectedValue IsNot Nothing Then Value = cmbKeyVisualValue.SelectedValue.ToString
    End Sub

End Class
