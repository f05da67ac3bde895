''' <summary>
''' When OK is clicked, saves the opposite of the "don't show" checkbox to the current user's
''' registry as the sticky-note warning flag.
''' </summary>
Public Class frmStickNoteWarning

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Anno-ShowStickyNoteWarning", Not chkDontShowMessage.Checked)

    End Sub

End Class
