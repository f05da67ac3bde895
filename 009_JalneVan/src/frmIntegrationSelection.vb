''' <summary>
''' Lets the user pick an integration type from a list that the load handler fills with one entry,
''' so index 0 is the REST JSON item whose description appears on selection. OK closes the dialog
''' only after a choice is made.
''' </summary>
Public Class frmIntegrationSelection
    Public IsASP As Boolean = True

    'F U N C T I O N S/ S U B S -----------------------------------------------------
    Private Sub lstIntegrationType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstIntegrationType.SelectedIndexChanged
        If lstIntegrationType.SelectedIndex = 0 Then
            txtIntegrationDescription.Text = "Communicate with REST APIs and optionally pass and receive JSON information."
            Return
        End If
    End Sub

    Private Sub frmIntegrationSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstIntegrationType.Items.Add("REST - JSON")
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' SelectedIndex is -1 when nothing is selected, so the dialog stays open and sets no
        ' result.
        If lstIntegrationType.SelectedIndex < 0 Then
            MessageBox.Show("Please select an Integration Type")
            Return
        End If

        Me.DialogResult = DialogResult.OK
    End Sub
End Class
