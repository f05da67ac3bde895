' Edits a zonal OCR template or document type in a dialog, working on a cloned copy
' (TemplateClone) so the caller's template is not touched until save. Load picks captions by
' IsDocumentType, binds the page removal list and, based on the Operation string, clones
' CurrentTemplate and fills both zone lists. The add buttons pass that same clone to
' frmCombineTemplateSetup and rebind afterwards, while the delete buttons remove the model objects
' stored in list item tags. Save copies the clone's data into either a fresh clone or the existing
' template, serializes it to a temporary XML file and uploads it to the SaveTemplate service.
' CurrentTemplate, CurrentProject, FBBusiness and Operation must be set before the form is shown.
Imports System.IO
Imports System.Net

Namespace UI.Forms
Public Class frmZonalOCRTemplateSetup
    Inherits System.Windows.Forms.Form

    Private _templateCollection As TemplateCollection
    ''' <summary>
    ''' Caption for every message box; it is filled in Load, so it is empty before the form has
    ''' loaded.
    ''' </summary>
    Private m_AppTitle As String = ""
    Private _templateName As ZonalOCRTemplate
    Private _templateID As Integer
    Private _templateType As String
    Private _operation As String
    Public CurrentProject As JalneVan.Project = Nothing
    Public ProjectFolder As String = String.Empty
    ''' <summary>
    ''' Working copy that all list edits and child dialogs change; its zones are only copied into a
    ''' saved template in btnSaveAndClose_Click.
    ''' </summary>
    Private TemplateClone As Template

    <CLSCompliant(False)> Public _convertPageToTemplate As Boolean = False
    <CLSCompliant(False)> Public _currentDocumentToTemplate As JalneVan.Document = Nothing
    ''' <summary>
    ''' Backing field for TemplatePages, also exposed directly as a public field.
    ''' </summary>
    <CLSCompliant(False)> Public _templatePages As Integer
    Private m_FBBusiness As Business.Standard

    Private m_RegKey_Project As String = ""
    ''' <summary>
    ''' Backing field for CurrentTemplate, the template handed in by the caller; in the edit path of
    ''' save it is changed in place.
    ''' </summary>
    Private m_ZonalOCRTemplate As Template = Nothing

#Region "Public Properties"

    ''' <summary>
    ''' Passed on unchanged to each frmCombineTemplateSetup opened from this form.
    ''' </summary>
    Public Property RegKeyProject() As String
        Get
            Return m_RegKey_Project
        End Get
        Set(ByVal Value As String)
            m_RegKey_Project = Value
        End Set
    End Property


    Public Property TemplateName() As ZonalOCRTemplate
        Get
            Return _templateName
        End Get
        Set(ByVal value As ZonalOCRTemplate)
            _templateName = value
        End Set
    End Property

    ''' <summary>
    ''' Used both as the XML file name and as a segment of the upload URL when saving.
    ''' </summary>
    Public Property TemplateID() As Integer
        Get
            Return _templateID
        End Get
        Set(ByVal value As Integer)
            _templateID = value
        End Set
    End Property

    Public Property TemplateType() As String
        Get
            Return _templateType
        End Get
        Set(ByVal value As String)
            _templateType = value
        End Set
    End Property

    Public Property TemplateCollection() As TemplateCollection
        Get
            Return _templateCollection
        End Get
        Set(ByVal value As TemplateCollection)
            _templateCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Compared against the names of FBEnumerations.Operation members, so it must hold exactly the
    ''' text ToString gives for Add, Edit or View.
    ''' </summary>
    Public Property Operation() As String
        Get
            Return _operation
        End Get
        Set(ByVal value As String)
            _operation = value
        End Set
    End Property

    Public Property TemplatePages() As Integer
        Get
            Return _templatePages
        End Get
        Set(ByVal value As Integer)
            _templatePages = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the logged-in user, the web URL and WireObject; load and save both read it without
    ''' a Nothing check.
    ''' </summary>
    Public Property FBBusiness() As Business.Standard
        Get
            Return m_FBBusiness
        End Get
        Set(ByVal value As Business.Standard)
            m_FBBusiness = value
        End Set
    End Property

    Friend Property CurrentTemplate() As Template
        Get
            Return m_ZonalOCRTemplate
        End Get
        Set(ByVal value As Template)
            m_ZonalOCRTemplate = value
        End Set
    End Property
#End Region

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        ' Validation order is name first, then at least one matching value; only an exactly empty
        ' name is rejected, since the text is not trimmed here.
        If txtTemplateName.Text = "" Then
            MessageBox.Show("Please specify the Template name.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtTemplateName.Focus()
        ElseIf (lvMatchingValues.Items.Count = 0) Then
            MessageBox.Show("Please add Matching Values to Template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim CurrentOCRTemplate As Template = CurrentTemplate
            ' A TemplateID of zero or less means the template has never been stored, so a new
            ' object is built from the clone; otherwise the caller's object is updated field by
            ' field.
            If CurrentOCRTemplate.TemplateID <= 0 Then
                ' The name is set on the clone before cloning so the new copy already carries it.
                TemplateClone.TemplateName = txtTemplateName.Text
                CurrentOCRTemplate = CType(TemplateClone.Clone(), Template)
                CurrentOCRTemplate.TemplateMap.Name = txtTemplateName.Text
                CurrentOCRTemplate.DateCreated = DateTime.Now
                CurrentOCRTemplate.LastModifiedDate = DateTime.Now
                CurrentOCRTemplate.TemplateMap.MatchZoneKeyWordOnly = TemplateClone.TemplateMap.MatchZoneKeyWordOnly
                CurrentOCRTemplate.TemplateMap.MatchZoneLogic = TemplateClone.TemplateMap.MatchZoneLogic
                CurrentOCRTemplate.TemplateMap.ProjectID = CurrentProject.ProjectID
                CurrentOCRTemplate.TemplateMap.Location = TemplateClone.TemplateMap.Location
                CurrentOCRTemplate.Extension = TemplateClone.TemplateMap.Document.Extension
                ' Prefers the display name and falls back to the account name, e.g. an empty
                ' DisplayName with Name "jsmith" records "jsmith".
                CurrentOCRTemplate.TemplateMap.CreatedBy = IIf(String.IsNullOrEmpty(m_FBBusiness.LoggedInUser.DisplayName), m_FBBusiness.LoggedInUser.Name, m_FBBusiness.LoggedInUser.DisplayName)
                CurrentOCRTemplate.TemplateMap.CreatedDate = DateTime.Now
                CurrentOCRTemplate.TemplateMap.LastModified = DateTime.Now
                CurrentOCRTemplate.TemplateMap.HasBarCode = TemplateClone.TemplateMap.HasBarCode
                ' The selected value's text is converted to the PageRemoval enum, so the combo's
                ' Value column must hold values of that enum.
                CurrentOCRTemplate.TemplateMap.PageRemoval = CType(ddlPageRemoval.SelectedValue.ToString(), FBEnumerations.PageRemoval)
                CurrentOCRTemplate.TemplateMap.MaxPageCount = Convert.ToInt32(txtMaxPageCount.Value)
                CurrentOCRTemplate.IsDocumentType = TemplateClone.IsDocumentType
                CurrentOCRTemplate.TemplateMap.IsDocumentType = TemplateClone.IsDocumentType
            Else
                ' The map's ID is kept in step with the template's own ID before the map is
                ' serialized.
                CurrentOCRTemplate.TemplateMap.ID = CurrentOCRTemplate.TemplateID
                CurrentOCRTemplate.TemplateMap.Name = txtTemplateName.Text
                ' Both lists are cleared and then refilled from the clone, so zones deleted in
                ' this dialog do not survive in the saved template.
                CurrentOCRTemplate.TemplateMap.IndexZones.Clear()
                CurrentOCRTemplate.TemplateMap.MatchingValuesDynamic.Clear()
                TemplateClone.TemplateName = txtTemplateName.Text.Trim
                CurrentOCRTemplate.TemplateName = txtTemplateName.Text.Trim
                CurrentOCRTemplate.TemplateMap.Type = TemplateClone.TemplateMap.Type
                CurrentOCRTemplate.TemplateMap.Page = TemplateClone.TemplateMap.Page
                ' UserCreated is set to the current user on every edit.
                CurrentOCRTemplate.UserCreated = FBBusiness.LoggedInUser.ID
                CurrentOCRTemplate.TemplateMap.MatchZoneKeyWordOnly = TemplateClone.TemplateMap.MatchZoneKeyWordOnly
                CurrentOCRTemplate.TemplateMap.MatchZoneLogic = TemplateClone.TemplateMap.MatchZoneLogic
                ' Edited templates are always marked as server located, whereas new ones keep the
                ' clone's location.
                CurrentOCRTemplate.TemplateMap.Location = FBEnumerations.Location.Server
                CurrentOCRTemplate.LastModifiedDate = DateTime.Now
                CurrentOCRTemplate.TemplateMap.ProjectID = CurrentProject.ProjectID
                CurrentOCRTemplate.TemplateMap.MatchingValuesDynamic.AddRange(TemplateClone.TemplateMap.MatchingValuesDynamic)
                CurrentOCRTemplate.TemplateMap.IndexZones.AddRange(TemplateClone.TemplateMap.IndexZones)
                CurrentOCRTemplate.TemplateMap.Document = TemplateClone.TemplateMap.Document
                CurrentOCRTemplate.Extension = TemplateClone.TemplateMap.Document.Extension
                CurrentOCRTemplate.TemplateMap.LastModified = DateTime.Now
                CurrentOCRTemplate.TemplateMap.HasBarCode = TemplateClone.TemplateMap.HasBarCode
                CurrentOCRTemplate.TemplateMap.PageRemoval = CType(ddlPageRemoval.SelectedValue.ToString(), FBEnumerations.PageRemoval)
                CurrentOCRTemplate.TemplateMap.MaxPageCount = Convert.ToInt32(txtMaxPageCount.Value)
                CurrentOCRTemplate.IsDocumentType = TemplateClone.IsDocumentType
                CurrentOCRTemplate.TemplateMap.IsDocumentType = TemplateClone.IsDocumentType
            End If
            If CurrentOCRTemplate.TemplateMap.Document IsNot Nothing And CurrentOCRTemplate.TemplateMap.Document.BinaryData IsNot Nothing Then
                CurrentOCRTemplate.TemplateMap.Document.Annotations.Clear()
            End If
            ' A new GUID folder per save keeps each serialized file separate, e.g. TemplateID 42
            ' gives <temp folder>\<guid>\42.xml; the whole folder is deleted after the upload
            ' attempt.
            Dim UniqueFolder As String = Viewers.UIFunctions.GetTempFolder() & Guid.NewGuid.ToString("D") & "\" & TemplateID.ToString & ".xml"
            If Not Directory.Exists(Path.GetDirectoryName(UniqueFolder)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(UniqueFolder))
            End If
            FBFunctions.Serialize(CurrentOCRTemplate, UniqueFolder)
            Dim wb As New WebClient()
            ' Placeholders are the service base URL, the template ID and the user's GUID; the base
            ' URL is joined with no separator, so WebURL has to end with one.
            Dim local As String = "{0}Process/DocumentTransfer.svc/SaveTemplate/{1}/{2}"
            Try
                local = (String.Format(local, m_FBBusiness.WebURL(), TemplateID.ToString(), m_FBBusiness.LoggedInUser.FBGUID.ToString()))
                wb.UploadFile(local, UniqueFolder)
                ' The temporary folder is removed after a successful upload and also in the Catch
                ' block, so no serialized copy is left behind either way. The dialog stays open
                ' when the upload fails.
                Directory.Delete(Path.GetDirectoryName(UniqueFolder), True)
            Catch ex As Exception
                ' On failure the error is shown and Exit Sub skips Close, leaving the user's edits
                ' in the dialog.
                Directory.Delete(Path.GetDirectoryName(UniqueFolder), True)
                MessageBox.Show(ex.Message, m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Finally
                ' Runs on success, failure and the Exit Sub path, so the WebClient is always
                ' disposed.
                wb.Dispose()
            End Try
            Me.Close()
            ' Lets pending window messages be handled right after the form closes.
            Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmZonalOCRTemplateSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Document types show the page removal panel and use document type captions; other
        ' templates hide the panel.
        If CurrentTemplate.IsDocumentType Then
            pnlDocTypePageRemoval.Visible = True
            Me.Text = My.Resources.Admin_Viewer_String228
            lblIndexFields.Text = My.Resources.Admin_Viewer_String229
            pnlDocTypePageRemoval.Visible = True
            lblTemplateList.Text = My.Resources.Admin_Viewer_StringDocTypeName & " :"
            lblIndexFields.Text = My.Resources.Admin_Viewer_StringDocValues
        Else
            pnlDocTypePageRemoval.Visible = False
            Me.Text = My.Resources.Admin_Viewer_String225
            lblIndexFields.Text = My.Resources.Admin_Viewer_String230
            pnlDocTypePageRemoval.Visible = False
        End If
        ddlPageRemoval.Items.Clear()
        Dim ds As DataSet
        Dim em As FBEnumerations.PageRemoval
        ' Builds a table from the PageRemoval enum with Display and Value columns, which the combo
        ' binds to below.
        ds = FBFunctions.DatasetFromEnumeration(em)
        ddlPageRemoval.DisplayMember = "Display"
        ddlPageRemoval.ValueMember = "Value"
        ddlPageRemoval.DataSource = ds.Tables(0).DefaultView
        ToolTip1.SetToolTip(Me.btnSaveAndClose, My.Resources.Admin_Viewer_String223)
        ToolTip1.SetToolTip(Me.btnClose, My.Resources.Admin_Viewer_String224)
        m_AppTitle = My.Resources.AppTitle
        If Me.TemplateID <> 0 Then
            _templateID = Me.TemplateID
        End If

        ' Each branch leaves TemplateClone as a copy of CurrentTemplate stamped with the current
        ' project's ID, then wires it and binds both lists.
        If Operation = FBEnumerations.Operation.Add.ToString() Then
            If CurrentTemplate Is Nothing Then
                CurrentTemplate = New Template()
            Else
                ' Cloning means cancelling an add leaves the caller's template untouched.
                TemplateClone = CType(CurrentTemplate.Clone, Template)
            End If
            TemplateClone.TemplateID = Me.TemplateID
            txtTemplateName.Text = Me.TemplateClone.TemplateName
            TemplateClone.ProjectID = CurrentProject.ID
            TemplateClone.TemplateMap.ProjectID = CurrentProject.ID
            ' The combo starts at value 0 and that value is read back into the clone's map so both
            ' agree.
            ddlPageRemoval.SelectedValue = 0
            TemplateClone.TemplateMap.PageRemoval = CType(ddlPageRemoval.SelectedValue, FBEnumerations.PageRemoval)
            m_FBBusiness.WireObject(TemplateClone)
            BindMatchingValueZones()
            BindIndexFieldZones()
        ElseIf Operation = FBEnumerations.Operation.Edit.ToString Then
            TemplateClone = DirectCast(CurrentTemplate.Clone, Template)
            TemplateClone.TemplateID = CurrentTemplate.TemplateID
            ' The stored map XML is copied across explicitly along with the clone.
            TemplateClone.m_TemplateMapXML = CurrentTemplate.TemplateMapXML
            txtTemplateName.Text = CurrentTemplate.TemplateName
            TemplateClone.TemplateMap.Type = CurrentTemplate.TemplateMap.Type
            TemplateClone.TemplateName = CurrentTemplate.TemplateName
            TemplateClone.TemplateMap.MatchZoneLogic = CurrentTemplate.TemplateMap.MatchZoneLogic
            TemplateClone.ProjectID = CurrentProject.ID
            TemplateClone.TemplateMap.ProjectID = CurrentProject.ID
            ddlPageRemoval.SelectedValue = Convert.ToInt32(CurrentTemplate.TemplateMap.PageRemoval)
            ' Loads the saved maximum page count into the control read back at save time.
            txtMaxPageCount.Text = CurrentTemplate.TemplateMap.MaxPageCount
            m_FBBusiness.WireObject(TemplateClone)
            BindMatchingValueZones()
            BindIndexFieldZones()

        ElseIf Operation = FBEnumerations.Operation.View.ToString() Then
            TemplateClone = DirectCast(CurrentTemplate.Clone, Template)
            TemplateClone.TemplateID = CurrentTemplate.TemplateID
            TemplateClone.m_TemplateMapXML = CurrentTemplate.TemplateMapXML
            txtTemplateName.Text = CurrentTemplate.TemplateName
            TemplateClone.TemplateMap.Type = CurrentTemplate.TemplateMap.Type
            TemplateClone.TemplateName = CurrentTemplate.TemplateName
            TemplateClone.TemplateMap.MatchZoneLogic = CurrentTemplate.TemplateMap.MatchZoneLogic
            TemplateClone.ProjectID = CurrentProject.ID
            TemplateClone.TemplateMap.ProjectID = CurrentProject.ID
            ddlPageRemoval.SelectedValue = Convert.ToInt32(CurrentTemplate.TemplateMap.PageRemoval)
            txtMaxPageCount.Text = CurrentTemplate.TemplateMap.MaxPageCount
            m_FBBusiness.WireObject(TemplateClone)
            BindMatchingValueZones()
            BindIndexFieldZones()
        End If
        ' Only when the clone already has zones: View mode disables save plus all add and delete
        ' buttons, while Add and Edit enable them.
        If TemplateClone.TemplateMap.MatchingValuesDynamic.Count > 0 Or TemplateClone.TemplateMap.IndexZones.Count > 0 Then
            If Operation = FBEnumerations.Operation.View.ToString() Then
                btnSaveAndClose.Enabled = False
                EnableDisableControls(True)
            Else
                EnableDisableControls(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes a "disable" flag: True turns the four add and delete buttons off and False turns them
    ''' on, e.g. EnableDisableControls(False) leaves them clickable.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal EnableControls As Boolean)
        If EnableControls Then
            EnableControls = False
        Else
            EnableControls = True
        End If
        btnMatchingValuesAdd.Enabled = EnableControls
        btnMatchingValuesDelete.Enabled = EnableControls
        btnIndexFieldsAdd.Enabled = EnableControls
        btnIndexFieldsDelete.Enabled = EnableControls
    End Sub

    Private Sub btnMatchingValuesAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMatchingValuesAdd.Click

        ' Screen mode 0 of frmCombineTemplateSetup edits matching values; it works directly on
        ' TemplateClone, so its changes show once the list is rebound after ShowDialog returns.
        Dim oMatchingValue As New frmCombineTemplateSetup

        oMatchingValue.CurrentProject = CurrentProject
        oMatchingValue.ProjectFolder = ProjectFolder
        oMatchingValue.RegKeyProject = RegKeyProject

        ' Gives the child dialog a placeholder name from resources when the name box is blank.
        TemplateClone.TemplateName = IIf(txtTemplateName.Text.Trim = String.Empty, My.Resources.Admin_Viewer_String226, txtTemplateName.Text)
        oMatchingValue.CurrentTemplate = TemplateClone
        oMatchingValue.ZonePage = 1
        oMatchingValue.CurrentTemplateScreenMode = 0
        oMatchingValue.ShowDialog()
        BindMatchingValueZones()
        If TemplateClone.TemplateMap.MatchingValuesDynamic.Count > 0 Or TemplateClone.TemplateMap.IndexZones.Count > 0 Then
            EnableDisableControls(False)
        End If
    End Sub

    Private Sub btnIndexFieldsAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndexFieldsAdd.Click
        Dim oIndexFields As New frmCombineTemplateSetup
        ' Screen mode 1 edits index field zones on the same shared clone, starting at page 1.
        oIndexFields.CurrentTemplateScreenMode = 1
        oIndexFields.CurrentProject = CurrentProject
        oIndexFields.ProjectFolder = ProjectFolder
        oIndexFields.RegKeyProject = RegKeyProject
        TemplateClone.TemplateName = IIf(txtTemplateName.Text.Trim = String.Empty, My.Resources.Admin_Viewer_String226, txtTemplateName.Text)
        oIndexFields.ZonePage = 1
        oIndexFields.CurrentTemplate = TemplateClone
        oIndexFields.ShowDialog()
        BindIndexFieldZones()
        ' Any zone on the clone makes the add and delete buttons available.
        If TemplateClone.TemplateMap.MatchingValuesDynamic.Count > 0 Or TemplateClone.TemplateMap.IndexZones.Count > 0 Then
            EnableDisableControls(False)
        End If

    End Sub

    Private Sub btnMatchingValuesDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMatchingValuesDelete.Click

        ' Deleting requires a non-blank name and at least one row; with no selection the user is
        ' told to pick one.
        If txtTemplateName.Text.Trim = "" Then Exit Sub
        If lvMatchingValues.Items.Count = 0 Then Exit Sub

        If lvMatchingValues.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a matching value zone to delete", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else

            Dim msg As DialogResult = MessageBox.Show("Would you like to delete Selected matching value zone(s) ?", m_AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msg = DialogResult.Yes Then
                ' Items are removed from the template's list, not from the ListView, so looping
                ' over SelectedItems stays valid; the list is rebuilt afterwards.
                For Each lviTemp As ListViewItem In lvMatchingValues.SelectedItems
                    Dim oMatchingValue As New MatchingValueDynamic
                    ' Each row's Tag holds the model object set by BindMatchingValueZones, which
                    ' is what Remove is given.
                    oMatchingValue = CType(lviTemp.Tag, MatchingValueDynamic)
                    TemplateClone.TemplateMap.MatchingValuesDynamic.Remove(oMatchingValue)
                Next
                BindMatchingValueZones()
            End If
        End If
    End Sub

    Private Sub btnIndexFieldsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndexFieldsDelete.Click

        If txtTemplateName.Text.Trim = "" Then Exit Sub
        If lvIndexFields.Items.Count = 0 Then Exit Sub

        If lvIndexFields.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a index fields zone to delete", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Dim msg As DialogResult = MessageBox.Show("Would you like to delete index field zone(s) ?", m_AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msg = DialogResult.Yes Then
                For Each lviTemp As ListViewItem In lvIndexFields.SelectedItems
                    Dim oIndexZone As New IndexZone
                    ' The Tag set in BindIndexFieldZones identifies which IndexZone to remove from
                    ' the clone.
                    oIndexZone = CType(lviTemp.Tag, IndexZone)
                    TemplateClone.TemplateMap.IndexZones.Remove(oIndexZone)
                Next
                BindIndexFieldZones()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds &lt;ProjectFolder&gt;\Templates\&lt;ID&gt;.&lt;Extension&gt;, e.g. ID 7 with
    ''' extension "tif" gives ...\Templates\7.tif.
    ''' </summary>
    Private Function GetOCRTemplateDocPath(ByVal Document As JalneVan.Document) As String
        Return Me.ProjectFolder & "\" & "Templates" & "\" & Document.ID.ToString & "." & Document.Extension
    End Function

    ''' <summary>
    ''' Clears and rebuilds both columns and rows on every call, so it can be rerun after any change
    ''' to the clone.
    ''' </summary>
    Private Sub BindMatchingValueZones()

        lvMatchingValues.View = View.Details
        lvMatchingValues.Items.Clear()
        lvMatchingValues.Columns.Clear()
        lvMatchingValues.Columns.Add("Keyword", "Keyword", 300, HorizontalAlignment.Left, "")
        lvMatchingValues.Columns.Add("PageRange", "Range", 150, HorizontalAlignment.Left, "")
        ' Falls back to cloning CurrentTemplate if no working copy exists yet.
        If TemplateClone Is Nothing Then
            TemplateClone = CType(CurrentTemplate.Clone, Template)
        End If
        For Each oMatchingValueZone As MatchingValueDynamic In TemplateClone.TemplateMap.MatchingValuesDynamic
            Dim strSubItems(1) As String
            strSubItems(0) = oMatchingValueZone.KeyWord
            strSubItems(1) = oMatchingValueZone.PageRange
            Dim lviMatchingValue As New ListViewItem(strSubItems)
            lviMatchingValue.Tag = oMatchingValueZone
            lvMatchingValues.Items.Add(lviMatchingValue)
        Next
        lvMatchingValues.MultiSelect = True
    End Sub

    Private Sub BindIndexFieldZones()
        lvIndexFields.View = View.Details
        lvIndexFields.Items.Clear()
        lvIndexFields.Columns.Clear()
        ' The zone name column has width zero, so it is hidden while its value stays in the row.
        lvIndexFields.Columns.Add("ZoneName", "Zone Name", 0, HorizontalAlignment.Left, "")
        lvIndexFields.Columns.Add("IndexField", "Index Field", 100, HorizontalAlignment.Left, "")
        lvIndexFields.Columns.Add("ZoneType", "Zone Type", 100, HorizontalAlignment.Left, "")
        lvIndexFields.Columns.Add("Keyword", "Keyword", 150, HorizontalAlignment.Left, "")
        lvIndexFields.Columns.Add("PageRange", "Range", 100, HorizontalAlignment.Left, "")
        lvIndexFields.Columns.Add("MultipleValueAction", "Duplicate", 130, HorizontalAlignment.Left, "")
        lvIndexFields.MultiSelect = True
        If TemplateClone Is Nothing Then
            TemplateClone = CType(CurrentTemplate.Clone, Template)
        End If

        For Each oIndexZone As IndexZone In TemplateClone.TemplateMap.IndexZones
            ' When the project has separators disabled, zones whose FieldNumber is -111 are left
            ' out of the list but stay in the template.
            If CurrentProject.EnableSeparators = False Then
                If oIndexZone.FieldNumber = -111 Then
                    Continue For
                End If
            End If
            ' Indexes 0 to 5 fill the six columns in the order they were added above.
            Dim strSubItems(6) As String
            strSubItems(0) = oIndexZone.Name
            strSubItems(1) = oIndexZone.FieldName
            strSubItems(2) = oIndexZone.ZoneType
            strSubItems(3) = oIndexZone.KeyWord
            strSubItems(4) = oIndexZone.PageRange
            strSubItems(5) = oIndexZone.Duplicate
            Dim lviMatchingValue As New ListViewItem(strSubItems)
            lviMatchingValue.Tag = oIndexZone
            lvIndexFields.Items.Add(lviMatchingValue)
        Next
    End Sub

    ''' <summary>
    ''' Escape closes the form whatever control has focus; returning True marks the key as handled
    ''' so it goes no further.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If (keyData = Keys.Escape) Then
            Me.Close()
            Application.DoEvents()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function
End Class
End Namespace
