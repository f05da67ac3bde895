' Edits the REST integration object in internalIntegration, which the caller supplies. Load copies
' its URL and name into the controls, and they are written back only if the form closes with OK.
' Endpoints are edited through frmIntegrationEditRESTEndpoint, which gets the same integration
' object. New endpoints are appended to Resources, edits change the tagged resource in place, and
' removals only set a Deleted flag. FillResources rebuilds the list after every change.
Imports JalneVan.Integration
Imports Core.Models.Enums

Public Class frmIntegrationEditREST

    Public internalIntegration As JalneVan.Integration.Integration

    Private Sub frmIntegrationEditREST_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If internalIntegration IsNot Nothing Then
            cboURL.Text = internalIntegration.MiscSetting1
            txtIntegrationName.Text = internalIntegration.Name
        End If

        FillResources()
    End Sub

    Private Sub frmIntegrationEditREST_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Endpoint additions, edits and removals were already applied to the shared integration
        ' object, so cancelling here discards only URL and name changes.
        If Me.DialogResult <> DialogResult.OK Then
            Return
        End If
        internalIntegration.MiscSetting1 = cboURL.Text
        internalIntegration.Name = txtIntegrationName.Text
    End Sub

    Private Sub btnAddEndpoint_Click(sender As Object, e As EventArgs) Handles btnAddEndpoint.Click
        Dim frm As New frmIntegrationEditRESTEndpoint
        frm.internalIntegrationResource = New IntegrationResource
        frm.internalIntegration = internalIntegration

        If frm.ShowDialog = DialogResult.OK Then
            internalIntegration.Resources.Add(frm.internalIntegrationResource)
            FillResources()
        End If

    End Sub

    Private Sub btnEditEndpoint_Click(sender As Object, e As EventArgs) Handles btnEditEndpoint.Click
        If lsvEndpoints.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = lsvEndpoints.SelectedItems(0)
            ' Tag holds the IntegrationResource itself, set in FillResources.
            Dim endpoint As IntegrationResource = item.Tag

            Dim frm As New frmIntegrationEditRESTEndpoint
            frm.internalIntegrationResource = endpoint
            frm.internalIntegration = internalIntegration

            If frm.ShowDialog = DialogResult.OK Then

                ' The endpoint form changed the resource object directly, so only the list needs
                ' redrawing.
                FillResources()
            End If
        End If
    End Sub

    Private Sub btnRemoveEndpoint_Click(sender As Object, e As EventArgs) Handles btnRemoveEndpoint.Click
        If lsvEndpoints.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = lsvEndpoints.SelectedItems(0)
            Dim endpoint As IntegrationResource = item.Tag

            If MessageBox.Show(String.Format("Are you sure you want to remove '{0}'?", item.Text), "Remove Endpoint", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' The resource stays in Resources with a Deleted flag rather than being removed.
                ' FillResources hides it from the list.
                endpoint.SyncFlag = ObjectSyncFlag.Deleted
                FillResources()
            End If
        End If
    End Sub

    Private Sub cboURL_Leave(sender As Object, e As EventArgs) Handles cboURL.Leave
        If cboURL.Text.EndsWith("/") Then
            cboURL.Text = cboURL.Text.Substring(0, cboURL.Text.Length - 1)
        End If
    End Sub

    Private Sub FillResources()

        lsvEndpoints.Items.Clear()

        ' Sorts the collection by Name in place, so the list shows endpoints in name order.
        internalIntegration.Resources.Sort("Name")

        For Each resource As IntegrationResource In internalIntegration.Resources
            If resource.SyncFlag <> ObjectSyncFlag.Deleted Then
                Dim lstitem As New ListViewItem
                lstitem.Text = resource.Name
                lstitem.Tag = resource
                lsvEndpoints.Items.Add(lstitem)
            End If
        Next resource

    End Sub

End Class
