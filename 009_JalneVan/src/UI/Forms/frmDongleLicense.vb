Namespace UI.Forms
''' <summary>
''' Lists the licence records found for a dongle; Settings takes the selected row's Tag
''' (a DongleService61.DongleRecord) when the dialog returns OK.
''' </summary>
Public Class frmDongleLicense
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each item's Tag holds the DongleRecord shown in that row, so the caller reads the record
    ''' back from the selection.
    ''' </summary>
    Friend WithEvents lsvLicenses As New ListView
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        Me.Text = "Select License"
        Me.ClientSize = New Size(420, 260)
        Me.StartPosition = FormStartPosition.CenterParent
        lsvLicenses.View = View.Details
        lsvLicenses.FullRowSelect = True
        ' With MultiSelect off, at most one row can be selected, so SelectedItems(0) is the only
        ' choice.
        lsvLicenses.MultiSelect = False
        ' Keeps the chosen row highlighted while focus is on the buttons.
        lsvLicenses.HideSelection = False
        lsvLicenses.Columns.Add("License", 380)
        lsvLicenses.SetBounds(8, 8, 404, 206)
        ' Anchored on all four sides, so the list grows with the form while the buttons stay at
        ' the bottom right.
        lsvLicenses.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        btnOK.Text = "OK"
        ' Setting DialogResult lets the button close the modal dialog without a Click handler.
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnOK.Enabled = False
        btnOK.SetBounds(256, 224, 75, 26)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnCancel.SetBounds(337, 224, 75, 26)
        btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {lsvLicenses, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Public Sub BindDongleRecords(ByVal Records As List(Of DongleService61.DongleRecord))
        ' Clearing first means each call replaces the rows rather than adding to them.
        lsvLicenses.Items.Clear()
        For Each rec As DongleService61.DongleRecord In Records
            ' The row text is the record's FileID. An empty Records list leaves no row to select.
            Dim lvi As New ListViewItem(CStr(rec.FileID))
            lvi.Tag = rec
            lsvLicenses.Items.Add(lvi)
        Next
    End Sub

    ' Settings reads SelectedItems(0) after OK, so OK is only offered with a row selected.
    Private Sub lsvLicenses_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lsvLicenses.SelectedIndexChanged
        btnOK.Enabled = lsvLicenses.SelectedItems.Count > 0
    End Sub

End Class
End Namespace
