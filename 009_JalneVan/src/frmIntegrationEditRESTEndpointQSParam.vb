Imports JalneVan.Integration

''' <summary>
''' Edits a query string parameter of a REST endpoint: its name and default value. The parameter is
''' changed in place when the form closes with OK.
''' </summary>
Public Class frmIntegrationEditRESTEndpointQSParam
    Inherits Form

    ''' <summary>
    ''' The caller must set this before the form is shown, since OnLoad reads it; on OK the object
    ''' itself is changed in place.
    ''' </summary>
    Public internalIntegrationParam As IntegrationParam
    Private ReadOnly txtName As New TextBox
    Private ReadOnly txtDefault As New TextBox

    Public Sub New()
        Text = "Query String Parameter"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(360, 110)
        Dim lblName As New Label With {.Text = "Name", .AutoSize = True}
        Dim lblDefault As New Label With {.Text = "Default Value", .AutoSize = True}
        lblName.SetBounds(10, 14, 90, 20) : txtName.SetBounds(110, 10, 240, 22)
        lblDefault.SetBounds(10, 44, 90, 20) : txtDefault.SetBounds(110, 40, 240, 22)
        ' The buttons' DialogResult values close the modal form with that result, without any
        ' click handler.
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        btnOK.SetBounds(194, 74, 75, 26) : btnCancel.SetBounds(275, 74, 75, 26)
        Controls.AddRange(New Control() {lblName, txtName, lblDefault, txtDefault, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' The boxes are filled at load rather than in the constructor, so the caller can assign the
    ''' parameter after creating the form.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        txtName.Text = internalIntegrationParam.Name
        txtDefault.Text = internalIntegrationParam.Value
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Runs on any close, but only an OK close writes back; Cancel, Escape or the title-bar
        ' close leave the parameter unchanged.
        If DialogResult <> DialogResult.OK Then Return
        internalIntegrationParam.Name = txtName.Text
        internalIntegrationParam.Value = txtDefault.Text
    End Sub
End Class
