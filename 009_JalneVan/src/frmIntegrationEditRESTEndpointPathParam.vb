' Edits the parameter object set by the caller: Load copies its 1-based position and default value
' into the controls, and closing with OK writes them back.
Imports JalneVan.Integration

Public Class frmIntegrationEditRESTEndpointPathParam
    Public internalIntegrationParam As IntegrationParam

#Region " Events "

    Private Sub frmIntegrationEditRESTEndpointPathParam_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If

        ' Index 2 is stored as Name "3".
        Me.internalIntegrationParam.Name = String.Format("{0}", Me.cboOrder.SelectedIndex + 1)
        Me.internalIntegrationParam.Value = Me.txtDefault.Text

    End Sub

    Private Sub frmIntegrationEditRESTEndpointPathParam_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' The "0" prefix lets an empty Name parse as 0, which gives index -1, meaning no
        ' selection.
        Me.cboOrder.SelectedIndex = (Integer.Parse("0" + Me.internalIntegrationParam.Name) - 1)
        Me.txtDefault.Text = Me.internalIntegrationParam.Value

    End Sub

#End Region

End Class
