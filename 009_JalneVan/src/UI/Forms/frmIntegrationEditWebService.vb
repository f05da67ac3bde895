Namespace UI.Forms
''' <summary>
''' Edits a web service integration's name and service URL (MiscSetting1), as the REST editor does
''' for REST integrations. localIntegration must be set before the form loads.
''' </summary>
Public Class frmIntegrationEditWebService
    Inherits System.Windows.Forms.Form

    Public localIntegration As JalneVan.Integration.Integration

    Friend WithEvents lblName As New System.Windows.Forms.Label
    Friend WithEvents txtIntegrationName As New TextBox
    Friend WithEvents lblURL As New System.Windows.Forms.Label
    Friend WithEvents txtURL As New TextBox
    Friend WithEvents btnOK As New Button

    Public Sub New()
        Me.Text = "Web Service Integration"
        Me.ClientSize = New Size(460, 110)
        Me.StartPosition = FormStartPosition.CenterParent
        lblName.Text = "Name"
        lblName.SetBounds(8, 12, 80, 20)
        txtIntegrationName.SetBounds(92, 8, 360, 22)
        lblURL.Text = "URL"
        lblURL.SetBounds(8, 42, 80, 20)
        txtURL.SetBounds(92, 38, 360, 22)
        btnOK.Text = "OK"
        ' Giving the button a DialogResult of OK makes a click close the modal form with that
        ' result, so no Click handler is needed.
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        btnOK.SetBounds(377, 74, 75, 26)
        Me.Controls.AddRange(New Control() {lblName, txtIntegrationName, lblURL, txtURL, btnOK})
        ' Pressing Enter in either text box clicks OK, which ends the dialog.
        Me.AcceptButton = btnOK
    End Sub

    ''' <summary>
    ''' Copies the integration into the boxes. A Nothing localIntegration throws here, because the
    ''' field is read without a check.
    ''' </summary>
    Private Sub frmIntegrationEditWebService_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        txtIntegrationName.Text = localIntegration.Name
        txtURL.Text = localIntegration.MiscSetting1
    End Sub

    ''' <summary>
    ''' Writes the boxes back on every close, including the title-bar close box, because neither
    ''' CloseReason nor DialogResult is checked. Changes therefore reach localIntegration however
    ''' the form is dismissed.
    ''' </summary>
    Private Sub frmIntegrationEditWebService_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        localIntegration.Name = txtIntegrationName.Text
        localIntegration.MiscSetting1 = txtURL.Text
    End Sub

End Class
End Namespace
