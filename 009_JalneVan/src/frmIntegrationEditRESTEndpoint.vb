' Edits one REST endpoint resource of an integration: its name, sample JSON request and response
' bodies, and four parameter lists (query string, path, request, response), with a live preview of
' the full URL. The caller must set internalIntegrationResource and internalIntegration before
' showing the form. Load copies the resource into the controls, FillParams rebuilds all four list
' views from the resource's Params, and CreateFullURL builds the preview from the list view items.
' Every add, edit and remove handler changes the shared Params collection and then calls
' FillParams before CreateFullURL. Name and sample JSON are written back only on an OK close, but
' parameter changes land on the resource's objects as they happen.
Imports JalneVan.FBEnumerations
Imports JalneVan.FBFunctions
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json.Linq

Public Class frmIntegrationEditRESTEndpoint

    ''' <summary>
    ''' Resource being edited; Load reads it directly, so it must be assigned before the form is
    ''' shown. Parameter edits change this object in place.
    ''' </summary>
    Public internalIntegrationResource As Integration.IntegrationResource
    ''' <summary>
    ''' Owning integration; only its MiscSetting1 is read, as the base of the URL preview.
    ''' </summary>
    Public internalIntegration As Integration.Integration

    Private Sub frmIntegrationEditRESTEndpoint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        txtName.Text = internalIntegrationResource.Name

        txtJSONRequest.Text = internalIntegrationResource.RequestData
        txtJSONResponse.Text = internalIntegrationResource.ResponseData

        ' FillParams must run first, because CreateFullURL reads the list view items rather than
        ' the Params collection.
        FillParams()
        CreateFullURL()

    End Sub

    ''' <summary>
    ''' Copies the name and sample data back when the form closes with OK.
    ''' </summary>
    Private Sub frmIntegrationEditRESTEndpoint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Any result other than OK leaves the name and sample JSON unchanged. Parameter additions,
        ' edits and removals made while the form was open are not undone here.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If

        internalIntegrationResource.Name = txtName.Text


        internalIntegrationResource.RequestData = txtJSONRequest.Text
        internalIntegrationResource.ResponseData = txtJSONResponse.Text

    End Sub

    ''' <summary>
    ''' The name is the first path segment of the URL preview, so the preview is rebuilt on every
    ''' keystroke.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        CreateFullURL()
    End Sub

    Private Sub txtFullURL_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFullURL.MouseHover
        ' The tooltip repeats the whole URL, which may be longer than the text box can show.
        ToolTip1.SetToolTip(txtFullURL, txtFullURL.Text)
    End Sub

    Private Sub btnAddQueryStringParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddQueryStringParam.Click

        Dim internalParam As New Integration.IntegrationParam

        Dim EditForm As New frmIntegrationEditRESTEndpointQSParam

        ' Type decides which list FillParams places the parameter in and whether CreateFullURL
        ' uses it as a query pair.
        internalParam.Type = IntegrationParamType.QueryString
        EditForm.internalIntegrationParam = internalParam

        If EditForm.ShowDialog() = DialogResult.OK Then
            ' The new object joins Params only on OK, so cancelling the dialog simply discards it.
            internalIntegrationResource.Params.Add(internalParam)
            FillParams()
            CreateFullURL()
        End If

    End Sub

    Private Sub btnEditQueryStringParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditQueryStringParam.Click

        If lsvQueryStringParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvQueryStringParams.SelectedItems.Item(0)
            ' Tag holds the same IntegrationParam object that sits in Params, so the dialog's
            ' edits take effect on the resource directly, with no copy back.
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            Dim EditForm As New frmIntegrationEditRESTEndpointQSParam

            EditForm.internalIntegrationParam = internalParam

            If EditForm.ShowDialog() = DialogResult.OK Then
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    Private Sub btnRemoveQueryStringParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveQueryStringParam.Click

        If lsvQueryStringParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvQueryStringParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            If MessageBox.Show(String.Format("Are you sure you want to remove '{0}'?", lsviParam.Text), "Remove Parameter", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' Removal is soft: the parameter stays in Params with a Deleted flag, and
                ' FillParams skips it, so it leaves the list and the URL.
                internalParam.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    Private Sub btnAddPathParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPathParam.Click

        Dim internalParam As New Integration.IntegrationParam

        Dim EditForm As New frmIntegrationEditRESTEndpointPathParam

        ' A path parameter contributes only its value to the URL, as one extra segment after the
        ' name.
        internalParam.Type = IntegrationParamType.Path
        EditForm.internalIntegrationParam = internalParam

        If EditForm.ShowDialog() = DialogResult.OK Then
            internalIntegrationResource.Params.Add(internalParam)
            FillParams()
            CreateFullURL()
        End If

    End Sub

    Private Sub btnEditPathParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditPathParam.Click

        If lsvPathParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvPathParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            Dim EditForm As New frmIntegrationEditRESTEndpointPathParam

            EditForm.internalIntegrationParam = internalParam

            If EditForm.ShowDialog() = DialogResult.OK Then
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    Private Sub btnRemovePathParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemovePathParam.Click

        If lsvPathParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvPathParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            If MessageBox.Show(String.Format("Are you sure you want to remove '{0}'?", lsviParam.Text), "Remove Parameter", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' Same soft delete as for query string parameters; the flagged object is hidden by
                ' FillParams and so drops out of the URL path.
                internalParam.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds all four list views from scratch, so it is safe to call after any change. Deleted
    ''' parameters are left out. Each item's Tag points back to its parameter for the edit and
    ''' remove handlers.
    ''' </summary>
    Private Sub FillParams()

        lsvQueryStringParams.Items.Clear()
        lsvPathParams.Items.Clear()
        lsvRequestParams.Items.Clear()
        lsvResponseParams.Items.Clear()

        ' Sorting by name fixes the order of path segments and query pairs in the URL. For
        ' example, path params "b" = x and "a" = y give /y/x.
        internalIntegrationResource.Params.Sort("Name")

        For Each internalParam As Integration.IntegrationParam In internalIntegrationResource.Params

            If internalParam.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Deleted Then

                Select Case internalParam.Type

                    Case IntegrationParamType.QueryString

                        Dim lvi As New ListViewItem

                        lvi.Text = internalParam.Name
                        lvi.Tag = internalParam

                        lvi.SubItems.Add(internalParam.Value)

                        lsvQueryStringParams.Items.Add(lvi)

                    Case IntegrationParamType.Path

                        Dim lvi As New ListViewItem

                        lvi.Text = internalParam.Name
                        lvi.Tag = internalParam

                        lvi.SubItems.Add(internalParam.Value)
                        lsvPathParams.Items.Add(lvi)

                    Case IntegrationParamType.Request

                        Dim lvi As New ListViewItem

                        lvi.Text = internalParam.Name
                        lvi.Tag = internalParam

                        ' The second column is filled only when there is sample request data.
                        ' Otherwise the item shows just the name.
                        If Not Me.internalIntegrationResource.RequestData = "" Then
                            Dim valu As String

                            ' For request and response parameters, Value holds a type code rather
                            ' than a value: "0" means String, "1" Integer and "2" Date, and any
                            ' other code falls back to String. The parameter's Name is passed to
                            ' JSON_SelectToken along with the sample data and that token type, and
                            ' the result is shown.
                            Select Case internalParam.Value
                                Case "0"
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.RequestData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.String)
                                Case "1"
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.RequestData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.Integer)
                                Case "2"
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.RequestData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.Date)
                                Case Else
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.RequestData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.String)
                            End Select
                            lvi.SubItems.Add(valu)
                        End If

                        lsvRequestParams.Items.Add(lvi)

                    Case IntegrationParamType.Response

                        Dim lvi As New ListViewItem

                        lvi.Text = internalParam.Name
                        lvi.Tag = internalParam

                        ' Mirrors the request branch but reads the sample response data; with no
                        ' response sample the item shows only its name.
                        If Not Me.internalIntegrationResource.ResponseData = "" Then
                            Dim valu As String
                            Select Case internalParam.Value
                                Case "0"
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.ResponseData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.String)
                                Case "1"
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.ResponseData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.Integer)
                                Case "2"
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.ResponseData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.Date)
                                Case Else
                                    valu = JSON_SelectToken(Me.internalIntegrationResource.ResponseData, internalParam.Name, Newtonsoft.Json.Linq.JTokenType.String)
                            End Select
                            lvi.SubItems.Add(valu)
                        End If
                        lsvResponseParams.Items.Add(lvi)
                End Select

            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds the URL as base/name, then one encoded segment per path parameter, then the query
    ''' string, and writes the result to txtFullURL. It reads only the list views, so it reflects
    ''' what FillParams last displayed.
    ''' </summary>
    Private Sub CreateFullURL()

        Dim sb As New StringBuilder

        ' With base B and name "orders", this yields "B/orders". The name itself is inserted
        ' without encoding.
        sb.AppendFormat("{0}/{1}", internalIntegration.MiscSetting1, txtName.Text)

        ' first ensures "?" is written once, before the first pair. second puts "&" before every
        ' later pair. With pairs p = 1 and q = 2 the query becomes "?p=1&q=2". With no query
        ' parameters, nothing is appended.
        Dim first As Boolean = False
        Dim second As Boolean = False

        For Each lsvPathParam As ListViewItem In lsvPathParams.Items

            Dim internalParam As Integration.IntegrationParam = lsvPathParam.Tag

            ' UrlEncode turns a space into "+", so value "a b" becomes the segment "/a+b".
            sb.AppendFormat("/{0}", HttpUtility.UrlEncode(internalParam.Value))

        Next

        For Each lsvQueryStringParam As ListViewItem In lsvQueryStringParams.Items

            If Not first Then
                sb.Append("?")
                first = True
            End If

            If second Then
                sb.Append("&")
            End If

            Dim internalParam As Integration.IntegrationParam = lsvQueryStringParam.Tag
            ' Only the value is URL-encoded; the parameter name is appended as typed.
            sb.AppendFormat("{0}={1}", internalParam.Name, HttpUtility.UrlEncode(internalParam.Value))

            second = True

        Next

        txtFullURL.Text = sb.ToString

    End Sub

    Private Sub btnAddRequestParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRequestParam.Click

        Dim internalParam As New Integration.IntegrationParam

        Dim EditForm As New frmIntegrationEditRESTEndpointRequestParam

        internalParam.Type = IntegrationParamType.Request
        EditForm.internalIntegrationParam = internalParam
        ' The current request text is pushed into the resource before the dialog opens, so the
        ' dialog's resource carries the sample as edited, not as loaded. This write happens even
        ' if this form is later closed without OK.
        internalIntegrationResource.RequestData = txtJSONRequest.Text
        EditForm.internalIntegrationResource = internalIntegrationResource
        If EditForm.ShowDialog() = DialogResult.OK Then
            internalIntegrationResource.Params.Add(internalParam)
            FillParams()
            CreateFullURL()
        End If

    End Sub

    Private Sub btnEditRequestParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditRequestParam.Click

        If lsvRequestParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvRequestParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            Dim EditForm As New frmIntegrationEditRESTEndpointRequestParam

            EditForm.internalIntegrationParam = internalParam
            ' Same push of the current request text as when adding, so the dialog works against
            ' the sample the user sees.
            internalIntegrationResource.RequestData = txtJSONRequest.Text
            EditForm.internalIntegrationResource = internalIntegrationResource
            If EditForm.ShowDialog() = DialogResult.OK Then
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    Private Sub btnRemoveRequestParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRequestParam.Click

        If lsvRequestParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvRequestParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            If MessageBox.Show(String.Format("Are you sure you want to remove '{0}'?", lsviParam.Text), "Remove Parameter", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' Request parameters are soft-deleted the same way, and FillParams then hides them
                ' from the request list.
                internalParam.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    Private Sub btnAddResponseParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddResponseParam.Click

        Dim internalParam As New Integration.IntegrationParam

        Dim EditForm As New frmIntegrationEditRESTEndpointResponseParam

        internalParam.Type = IntegrationParamType.Response
        EditForm.internalIntegrationParam = internalParam
        ' The current response text is pushed into the resource before the dialog opens, and it
        ' stays there even if this form is later cancelled.
        internalIntegrationResource.ResponseData = txtJSONResponse.Text
        EditForm.internalIntegrationResource = internalIntegrationResource
        If EditForm.ShowDialog() = DialogResult.OK Then
            ' As with the other types, the new response parameter joins Params only when the
            ' dialog returns OK.
            internalIntegrationResource.Params.Add(internalParam)
            FillParams()
            CreateFullURL()
        End If

    End Sub

    Private Sub btnEditResponseParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditResponseParam.Click

        If lsvResponseParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvResponseParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            Dim EditForm As New frmIntegrationEditRESTEndpointResponseParam

            EditForm.internalIntegrationParam = internalParam
            ' The response sample is refreshed on the resource before editing, matching the add
            ' handler.
            internalIntegrationResource.ResponseData = txtJSONResponse.Text
            EditForm.internalIntegrationResource = internalIntegrationResource
            If EditForm.ShowDialog() = DialogResult.OK Then
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

    Private Sub btnRemoveResponseParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveResponseParam.Click

        If lsvResponseParams.SelectedItems.Count > 0 Then

            Dim lsviParam As ListViewItem = lsvResponseParams.SelectedItems.Item(0)
            Dim internalParam As Integration.IntegrationParam = lsviParam.Tag

            If MessageBox.Show(String.Format("Are you sure you want to remove '{0}'?", lsviParam.Text), "Remove Parameter", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' Response parameters are also soft-deleted; the flagged object stays in Params
                ' but FillParams no longer shows it.
                internalParam.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted
                FillParams()
                CreateFullURL()
            End If

        End If

    End Sub

End Class
