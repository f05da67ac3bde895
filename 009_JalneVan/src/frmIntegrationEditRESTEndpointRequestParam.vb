Imports JalneVan.Integration

''' <summary>
''' Edits a request parameter of a REST endpoint: Name is the JSON path of a value in the request
''' data (offered from RequestData), Value the type code of that value ("0" String, "1" Integer,
''' "2" Date). The parameter is changed in place when the form closes with OK.
''' </summary>
Public Class frmIntegrationEditRESTEndpointRequestParam
    Inherits Form

    Public internalIntegrationParam As IntegrationParam
    Public internalIntegrationResource As IntegrationResource
    Private ReadOnly cboPath As New ComboBox
    Private ReadOnly cboType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}

    Public Sub New()
        Text = "JSON Parameter"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 110)
        Dim lblPath As New Label With {.Text = "JSON Path", .AutoSize = True}
        Dim lblType As New Label With {.Text = "Type", .AutoSize = True}
        lblPath.SetBounds(10, 14, 90, 20) : cboPath.SetBounds(110, 10, 300, 22)
        lblType.SetBounds(10, 44, 90, 20) : cboType.SetBounds(110, 40, 150, 22)
        cboType.Items.AddRange(New Object() {"String", "Integer", "Date"})
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        btnOK.SetBounds(254, 74, 75, 26) : btnCancel.SetBounds(335, 74, 75, 26)
        Controls.AddRange(New Control() {lblPath, cboPath, lblType, cboType, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    ''' <summary>The JSON the paths are taken from.</summary>
    Protected Overridable Function SampleData() As String
        Return internalIntegrationResource.RequestData
    End Function

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Try
            If Not String.IsNullOrWhiteSpace(SampleData()) Then
                For Each token As Newtonsoft.Json.Linq.JToken In Newtonsoft.Json.Linq.JToken.Parse(SampleData()).SelectTokens("..*")
                    If Not token.HasValues Then cboPath.Items.Add(token.Path)
                Next
            End If
        Catch ex As Newtonsoft.Json.JsonException
            ' Data that is not JSON offers no paths; a path can still be typed.
        End Try
        cboPath.Text = internalIntegrationParam.Name
        Dim code As Integer
        cboType.SelectedIndex = If(Integer.TryParse(internalIntegrationParam.Value, code) AndAlso code >= 0 AndAlso code <= 2, code, 0)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If DialogResult <> DialogResult.OK Then Return
        internalIntegrationParam.Name = cboPath.Text
        internalIntegrationParam.Value = CStr(cboType.SelectedIndex)
    End Sub
End Class
