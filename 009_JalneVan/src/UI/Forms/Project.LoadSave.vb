' Loads a project business object into this editor's controls and writes the edited values back to
' it. InitData picks or creates the project and locates its parent business; GetProperties calls
' it first, then fills the project type and new-document routing lists, applies business defaults
' to new projects, and shows or removes the FB Drive, OCR and search portal tabs. The search
' portal access code list is rebuilt by FillSearchPortalAccessCodes after each add, delete or
' status filter change. FBObjectUpdate validates the name, type and label fields in turn, copies
' the values back, and then saves dependent eforms and portal items.
Imports JalneVan.Business
Imports JalneVan.Security
Imports JalneVan.Core
Imports Xceed.Words.NET
Imports System.Text.RegularExpressions
Imports JalneVan.Linq

Namespace UI.Forms
Partial Public Class Project
    Inherits BaseControl

#Region "Properties"

    ''' <summary>
    ''' Reads Key with the "FB_MAP_" prefix added, so callers pass the bare key. Returns
    ''' DefaultValue when MyControl is Nothing or the stored value equals String.Empty; for example,
    ''' an empty stored "Width" with default "10" gives "10".
    ''' </summary>
    Private Function getExtendedProperty(ByVal Key As String, Optional ByVal DefaultValue As String = "") As String

        Dim val = DefaultValue

        If Not MyControl Is Nothing Then
            If Not MyControl.ExtendedProperties.GetPropertyValue("FB_MAP_" & Key) = String.Empty Then
                val = MyControl.ExtendedProperties.GetPropertyValue("FB_MAP_" & Key)
            End If
        End If

        Return val

    End Function

    ''' <summary>
    ''' Writes under the same "FB_MAP_" prefix that getExtendedProperty reads, and does nothing when
    ''' MyControl is Nothing.
    ''' </summary>
    Private Sub setExtendedProperty(ByVal Key As String, ByVal Value As String)
        If Not MyControl Is Nothing Then
            MyControl.ExtendedProperties.SetPropertyValue("FB_MAP_" & Key, Value)
        End If
    End Sub

#End Region

    Private Sub Project_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Gives the name box focus and starts the selection at the end of the text, which puts the
        ' caret after the last character.
        Me.ActiveControl = txtProjectName
        txtProjectName.Select(txtProjectName.TextLength, txtProjectName.TextLength)

        Dim frmConn As New frmConnections

        ' The connections control works on whatever project MyControl refers to when the form
        ' loads.
        frmConn.Project = MyControl
        TabRelationships.Controls.Add(frmConn)

        TabFBDrive.Text = FBBusiness.SystemName & " " & My.Resources.FBDrive_Caption

    End Sub

    ''' <summary>
    ''' With no object passed in, a new project is created; otherwise the passed object must be a
    ''' JalneVan.Project or DirectCast throws. m_FBBusiness is found by walking up the project's
    ''' parents, and GetProperties, FillSearchPortalAccessCodes and FBObjectUpdate all depend on it.
    ''' </summary>
    Protected Overrides Sub InitData()
        '* Override InitData
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.Project

        Else

            MyControl = DirectCast(m_FBObject, JalneVan.Project)

        End If

        FillDocLocation()
        FillIntegrations()

        m_CaptionTitle = My.Resources.Project_String1
        m_FBBusiness = DirectCast(MyControl.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)

        txtProjectName.FBObject = m_FBObject

    End Sub

    ''' <summary>
    ''' InitData runs first so MyControl and m_FBBusiness exist before anything reads them. The
    ''' whole load is wrapped in one Try, so an exception at any step skips all later steps and is
    ''' reported through FBFunctions.HandleError.
    ''' </summary>
    Protected Overrides Sub GetProperties()

        InitData()

        Try
            With FbEnumerationCombo1
                .FBProperty = "NewDocRouteAction"
                .FBEnumeration = "DocumentRouteAction"
            End With

            Dim lType As String

            ' The selection is cleared so the SelectedIndex = -1 check below can tell whether any
            ' listed type matched.
            cboProjectType.SelectedIndex = -1

            For Each lType In MyControl.Types
                cboProjectType.Items.Add(lType)
                If MyControl.ProjectType.Equals(lType) Then
                    ' A stored type of "Other" is never selected here; it falls through to the
                    ' fallback below, like any type that is not in the list.
                    If Not MyControl.ProjectType.Equals("Other") Then
                        cboProjectType.SelectedItem = lType
                    End If
                End If
            Next

            ' A stored type that is not among Types is shown as "Other", with the raw text in the
            ' extra box. For example, ProjectType "Legal" selects "Other" and puts "Legal" in
            ' txtProjectTypeOther.
            If cboProjectType.SelectedIndex = -1 Then
                If Not String.IsNullOrEmpty(MyControl.ProjectType) Then
                    cboProjectType.SelectedItem = "Other"
                    txtProjectTypeOther.Text = MyControl.ProjectType
                End If
            End If

            ' Keys are route IDs. Key 0 with empty text gives a blank first entry that matches a
            ' NewDocRoute of 0. Dictionary.Add throws on a repeated ID, and the outer Try catches
            ' it.
            Dim lRoutes As New Dictionary(Of Integer, String)
            lRoutes.Add(0, String.Empty)

            ' Only saved projects (nonzero ProjectID) get routes; new projects fall to the Else
            ' branch, which disables routing.
            If MyControl.ProjectID <> 0 Then
                'Populate Regular Routes
                MyControl.Routes.Filter.Type = FBEnumerations.RouteType.Regular
                MyControl.Routes.Filter.Sort = "Name"
                MyControl.Routes.Fill()
                Dim lRoute As JalneVan.Route
                For Each lRoute In MyControl.Routes
                    lRoutes.Add(lRoute.RouteID, lRoute.Name)
                Next
                'Populate Project Routes
                MyControl.Routes.Filter.Type = FBEnumerations.RouteType.Process
                MyControl.Routes.Filter.Sort = "DisplayName"
                MyControl.Routes.Fill()
                Dim lProcessRoute As JalneVan.Route, lRevision As ProcessRouteRevision
                For Each lProcessRoute In MyControl.Routes
                    Dim intRevisionCount As Integer = 0
                    Dim lRouteItem As JalneVan.Route
                    ' Each process route is added first and is then followed by the routes its
                    ' revisions were published to, prefixed with "---" so they appear nested under
                    ' it; hidden published routes are left out.
                    lRoutes.Add(lProcessRoute.RouteID, lProcessRoute.Name)
                    ' Revisions are filled with LoadDiagram off, since only PublishedRouteID and
                    ' Published are read here.
                    lProcessRoute.Revisions.Filter.LoadDiagram = False
                    lProcessRoute.Revisions.Fill()

                    For Each lRevision In lProcessRoute.Revisions
                        If lRevision.PublishedRouteID <> 0 Then
                            lRouteItem = DirectCast(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, lRevision.PublishedRouteID), JalneVan.Route)

                            If Not lRouteItem.Hidden Then
                                lRoutes.Add(lRouteItem.RouteID, "---" & lRouteItem.Name)
                            End If
                        Else
                            If Not lRevision.Published Then
                                ' This counts revisions that have no published route and are not
                                ' themselves published.
                                intRevisionCount += 1
                            End If
                        End If
                    Next
                    'Remove the Process Route from the list if it is not currently updated to a Public Route in the list.
                    If intRevisionCount = lProcessRoute.Revisions.Count Then
                        lRoutes.Remove(lProcessRoute.RouteID)

                    End If
                Next

                ' Binding through a BindingSource shows each Value and makes SelectedValue return
                ' the route ID key.
                cboDocRouting.DisplayMember = "Value"
                cboDocRouting.ValueMember = "Key"
                cboDocRouting.DataSource = New BindingSource(lRoutes, Nothing)

                'Next two blocks of code allow the items in the dropdown to be shown

                'in their entirety by adjusting the width of the dropdown 
                'to the "longest" item in the list. 
                'Calculate the desired drop width. 
                Dim dropWidth As Integer
                ' The width only grows, because it starts from the current DropDownWidth. Each
                ' entry is measured with the combo's font, plus the scrollbar width when there are
                ' more items than MaxDropDownItems. For example, a 180-pixel name with 12 items, a
                ' maximum of 8 and a 17-pixel scrollbar gives 197. Any exception leaves the width
                ' as it was.
                Try
                    'Save the current width of the combo's drop-down list. 
                    dropWidth = cboDocRouting.DropDownWidth
                    'Get the width of the longest (horizontally) item  
                    'in the ComboBox. Start by saving the size of the  
                    'drawing area of the ComboBox. 
                    Using g As Graphics = cboDocRouting.CreateGraphics()
                    Dim font As Font = cboDocRouting.Font
                    Dim widthAdjust As Integer


                    If cboDocRouting.Items.Count > cboDocRouting.MaxDropDownItems Then
                        widthAdjust = SystemInformation.VerticalScrollBarWidth
                    Else
                        widthAdjust = 0
                    End If


                    'Determine the largest horizontal dimension based on the complete strings.
                    Dim key As Integer
                    Dim newWidth As Integer
                    'Iterate the routes and compare the width of each name 
                    'to that of the widest item (dropWidth) seen thus far... 
                    For Each key In lRoutes.Keys
                        newWidth = Convert.ToInt32(g.MeasureString(lRoutes(key), font).Width) + widthAdjust
                        If dropWidth < newWidth Then
                            'Found a longer string; record the new "champion"... 
                            dropWidth = newWidth
                        End If
                    Next key
                    End Using

                    'Assign the new drop-down-list width to the combo's DropDownWidth property. 
                    cboDocRouting.DropDownWidth = dropWidth
                Catch ex As System.Exception
                End Try



                'Iterate the Items collection and select the item from the collection that matches selected item from the business object.
                For i As Integer = 0 To cboDocRouting.Items.Count - 1
                    ' This steps through each index until SelectedValue equals NewDocRoute. If the
                    ' last index does not match, the selection is cleared to -1, so a route that
                    ' is no longer listed shows as empty.
                    cboDocRouting.SelectedIndex = i

                    If cboDocRouting.SelectedValue = MyControl.NewDocRoute Then
                        Exit For
                    Else
                        If i = cboDocRouting.Items.Count - 1 Then
                            'Not found in dropdown so set it to nothing.
                            cboDocRouting.SelectedIndex = -1
                        End If
                    End If
                Next
            Else
                ' New projects have no routes loaded yet, so the routing and route action combos
                ' are disabled.
                cboDocRouting.Enabled = False
                FbEnumerationCombo1.Enabled = False

                '* Should new projects be FB Drive?
                Dim strDefault As String = m_FBBusiness.Settings.GetPropertyValue("FBDriveProjectSelection")
                If Not String.IsNullOrEmpty(strDefault) Then
                    Dim intDefault As Integer = 0
                    If Integer.TryParse(strDefault, intDefault) Then
                        If intDefault = 1 Then
                            MyControl.EnableFBDrive = True
                        End If
                    End If
                End If

                Dim intSearchPortalDefault As Integer = 0
                ' A failed TryParse leaves intSearchPortalDefault at 0, so a missing setting never
                ' turns the search portal on.
                Integer.TryParse(m_FBBusiness.Settings.GetPropertyValue("SearchPortalProjectSelection"), intSearchPortalDefault)
                If intSearchPortalDefault = 1 Then
                    MyControl.SearchPortal = True
                End If
            End If

            MyBase.GetProperties()

            With MyControl
                If Not .Name = String.Empty Then
                    'Filled Doc Types requires a fill of doc types, so restin the object with the added doctypes.
                    'Since the fill is part of the collection and will empty the existing collection then need to
                    'use a bound collection (here there is none since it is an access 2 access) or a temporary
                    'collection (in this case the combo.
                    MyControl = m_FBBusiness.Projects.FindProject(.Name)
                    Dim lCombo As New FBCollectionCombo
                End If
                If .SortDividers = FBEnumerations.SortOrder.Descending Then
                    chkSortDividersDesc.Checked = True
                Else
                    chkSortDividersDesc.Checked = False
                End If
                If .SortSeparators = FBEnumerations.SortOrder.Descending Then
                    chkSortSeparatorsDesc.Checked = True
                Else
                    chkSortSeparatorsDesc.Checked = False
                End If
                ' NoRenditions shows the same "when viewed" choice as DataAccessed, and any
                ' unlisted value falls back to the main rendition settings.
                Select Case .RenditionPerformed
                    Case FBEnumerations.RenditionPerformed.DataAccessed
                        radWhenViewed.Checked = True
                    Case FBEnumerations.RenditionPerformed.OnUpload
                        radWhenUploaded.Checked = True
                    Case FBEnumerations.RenditionPerformed.ScheduledJob
                        radScheduledJob.Checked = True
                    Case FBEnumerations.RenditionPerformed.NoRenditions
                        radWhenViewed.Checked = True
                    Case Else
                        radMainRendSettings.Checked = True
                End Select
                ' Only FirstPageOnly selects the first-page option; every other value shows all
                ' pages.
                Select Case .RenditionAction
                    Case FBEnumerations.RenditionAction.FirstPageOnly
                        radFirstPage.Checked = True
                    Case Else
                        radAllPages.Checked = True
                End Select

                ' The server OCR tab is removed whenever it is present.
                If tabSettings.Contains(TabServerOCR) Then tabSettings.TabPages.Remove(TabServerOCR)

                BindDataGridView()

                If .EnableFBDrive = False Then
                    tabSettings.TabPages.Remove(TabFBDrive)
                End If

                ' The search portal tab is kept only when the BusinessAutomation license entry and
                ' the project's SearchPortal flag are both true; otherwise it is removed by key.
                If Convert.ToBoolean(m_FBBusiness.LicenseInfo("BusinessAutomation") AndAlso .SearchPortal) Then

                    'We want to replace JalneVan with a user specified name in the dropdown shown below
                    Dim lSystemName As String = "JalneVan"
                    If Not String.IsNullOrEmpty(m_FBBusiness.Settings.GetPropertyValue("SystemName")) Then
                        lSystemName = m_FBBusiness.Settings.GetPropertyValue("SystemName")
                    End If

                    ' Item order must match the PortalSecurityMode values, because the stored mode
                    ' is used as the index here and FBObjectUpdate turns the index back into the
                    ' mode.
                    FBSecurityModes.Items.Add("Public")
                    FBSecurityModes.Items.Add("Secure by Access Code")
                    FBSecurityModes.Items.Add(String.Format("Secure by {0} Login", lSystemName))

                    If FBSecurityModes.Items.Count > 0 Then
                        FBSecurityModes.SelectedIndex = .SearchPortalSecurityMode
                    End If

                    ' The view options are filled before the codes because
                    ' FillSearchPortalAccessCodes filters on cmbViewItems.SelectedValue. Binding
                    ' the options can also trigger a refresh through
                    ' cmbViewItems_SelectedIndexChanged.
                    FillSearchPortalAccessCodeViewOptions()
                    FillSearchPortalAccessCodes()

                    Dim lToolTip As New ToolTip
                    lToolTip.SetToolTip(btnAddSearchPortalAccessCode, "Add access code(s)")
                    Dim lToolTip2 As New ToolTip
                    lToolTip2.SetToolTip(btnDeleteSearchPortalAccessCodes, "Delete access code(s)")
                Else
                    tabSettings.TabPages.RemoveByKey("TabSearchPortal")
                End If
            End With

        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Project_String1)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the status filter from the AccessCodeStatus enumeration, without the Deleted entry,
    ''' sorted by name. Any exception leaves the combo unbound.
    ''' </summary>
    Private Sub FillSearchPortalAccessCodeViewOptions()
        Try
            Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("AccessCodeStatus")

            cmbViewItems.DisplayMember = "Display"
            cmbViewItems.ValueMember = "Value"

            ' A LIKE pattern without wildcards matches the name exactly. AcceptChanges commits the
            ' deletion, so the row is gone from the table before the filter is cleared.
            ds.Tables(0).DefaultView.RowFilter = "Name like 'Deleted'"
            If ds.Tables(0).DefaultView.Count > 0 Then
                ds.Tables(0).DefaultView(0).Delete()
                ds.Tables(0).DefaultView.Table.AcceptChanges()
            End If

            ds.Tables(0).DefaultView.RowFilter = String.Empty
            ds.Tables(0).DefaultView.Sort = "Name Asc"
            cmbViewItems.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the access codes for this project, filtered by the selected status, and rebuilds the
    ''' list view from scratch. The business is found on demand because this can run before InitData
    ''' has set it.
    ''' </summary>
    Private Sub FillSearchPortalAccessCodes()

        If m_FBBusiness Is Nothing Then
            m_FBBusiness = DirectCast(MyControl.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
        End If

        Dim lAccessCodes As New SearchPortalAccessCodeCollection
        m_FBBusiness.WireCollection(lAccessCodes)

        ' A project that has not been saved has ProjectID 0, so no project filter is applied.
        If MyControl.ProjectID > 0 Then
            lAccessCodes.Filter.ProjectID = MyControl.ProjectID
        End If

        lAccessCodes.Filter.Status = cmbViewItems.SelectedValue
        m_FBBusiness.GetCollection(lAccessCodes)
        lvSearchPortalAccessCodeList.Items.Clear()

        For Each lAccessCode As SearchPortalAccessCode In lAccessCodes
            Dim lItem As New ListViewItem
            lItem.Text = lAccessCode.Code
            ' Dates are compared as strings, so a date that formats the same as 1/1/1990 under the
            ' current culture shows as an empty cell.
            If (lAccessCode.ExpireDate.ToString.Equals(Convert.ToDateTime("1/1/1990").ToString)) Then
                lItem.SubItems.Add(String.Empty)
            Else
                lItem.SubItems.Add(lAccessCode.ExpireDate)
            End If

            If (lAccessCode.UsedDate.ToString.Equals(Convert.ToDateTime("1/1/1990").ToString)) Then
                lItem.SubItems.Add(String.Empty)
            Else
                lItem.SubItems.Add(lAccessCode.UsedDate)
            End If

            lItem.SubItems.Add(lAccessCode.Status.ToString)
            lItem.SubItems.Add(lAccessCode.Note)

            ' Tag keeps the access code object so the delete button can act on the selected rows.
            lItem.Tag = lAccessCode
            ' Inserting at Count appends, so the list keeps the collection's order.
            lvSearchPortalAccessCodeList.Items.Insert(lvSearchPortalAccessCodeList.Items.Count, lItem)
        Next
    End Sub

    Private Sub btnAddSearchPortalAccessCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSearchPortalAccessCode.Click
        'Open up form to add SP access codes
        'Then save them and refresh the list view

        If m_FBBusiness Is Nothing Then
            m_FBBusiness = DirectCast(MyControl.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
        End If

        ' Access codes need a project ID, so an unsaved project is stopped here with a warning.
        If MyControl.ProjectID = 0 Then
            MessageBox.Show("You must first save the Project before adding Access Codes", "Project Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            Using lfrmAddAccessCodes As New frmNewAccessCode

            If lfrmAddAccessCodes.ShowDialog = DialogResult.OK Then

                ' Each outer pass makes one code and saves it NumberOfUses times. For example,
                ' NumberToCreate 2 and NumberOfUses 3 give 6 saved records that share 2 distinct
                ' codes. lAccessCode is reset on every outer pass.
                For i As Integer = 1 To lfrmAddAccessCodes.NumberToCreate
                    Dim lAccessCode As String = String.Empty
                    For intNumberOfUses As Integer = 1 To lfrmAddAccessCodes.NumberOfUses
                        Dim lSearchPortalAccessCode As New SearchPortalAccessCode
                        m_FBBusiness.WireObject(lSearchPortalAccessCode)
                        lSearchPortalAccessCode.ProjectID = MyControl.ProjectID
                        lSearchPortalAccessCode.Note = lfrmAddAccessCodes.Notes
                        lSearchPortalAccessCode.ExpireDate = lfrmAddAccessCodes.ExpirationDate.Value

                        If String.IsNullOrEmpty(lAccessCode) Then
                            'This is the first time through the loop so create one.
                            lSearchPortalAccessCode.GenerateAccessCode(5)
                            lAccessCode = lSearchPortalAccessCode.Code
                        Else
                            'Not the first time through the loop so re-use it.
                            lSearchPortalAccessCode.Code = lAccessCode
                        End If

                        lSearchPortalAccessCode.Save()
                    Next
                Next
            End If
            End Using
        Catch ex As Exception
            ' The list is refreshed even after an error, so codes saved before the exception are
            ' shown.
            MessageBox.Show(ex.Message)
        End Try
        FillSearchPortalAccessCodes()

    End Sub

    Private Sub btnDeleteSearchPortalAccessCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSearchPortalAccessCodes.Click
        Try
            ' Each selected row's tagged code is deleted in turn. An exception stops the loop, but
            ' deletions already made remain.
            For Each lListViewItem As ListViewItem In lvSearchPortalAccessCodeList.SelectedItems
                Dim lAccessCode As SearchPortalAccessCode
                lAccessCode = DirectCast(lListViewItem.Tag, SearchPortalAccessCode)
                If lAccessCode IsNot Nothing Then
                    lAccessCode.Delete()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        FillSearchPortalAccessCodes()
    End Sub

    ''' <summary>
    ''' Changing the status filter reloads the list.
    ''' </summary>
    Private Sub cmbViewItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbViewItems.SelectedIndexChanged
        FillSearchPortalAccessCodes()
    End Sub

    ''' <summary>
    ''' The checks run in order, and each failure returns Cancel before any value is written to
    ''' MyControl. A field's error marker is cleared only once that field has passed.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        '* Override FBObjectUpdate
        If txtProjectName.Text.Trim.Length = 0 Then
            Me.HandleError(txtProjectName, My.Resources.Project_String2)
            Return DialogResult.Cancel
        Else

            ErrorProvider1.SetError(txtProjectName, String.Empty)
            txtProjectName.Text = txtProjectName.Text.Trim()
            ' Only leading slashes are stripped; for example, "//Alpha/B" becomes "Alpha/B".
            If txtProjectName.Text.IndexOf("/").Equals(0) Then
                Dim counter As Integer = 0
                For Each c As Char In txtProjectName.Text
                    If c.Equals("/"c) Then
                        counter += 1
                    Else
                        Exit For
                    End If
                Next

                txtProjectName.Text = txtProjectName.Text.Remove(0, counter)
            End If


            ' The name is checked against the business's projects. If any project matches and the
            ' first match has a different ID, the name is a duplicate. For a new project (ID 0),
            ' any match is rejected.
            m_FBBusiness.Projects.Filter.Name = txtProjectName.Text
            m_FBBusiness.Projects.Fill()
            If m_FBBusiness.Projects.TotalCount > 0 Then
                If Not MyControl.ProjectID = m_FBBusiness.Projects.Item(0).ProjectID Then
                    Me.HandleError(txtProjectName, My.Resources.Project_String6)
                    Return DialogResult.Cancel
                End If
            Else
                ErrorProvider1.SetError(txtProjectName, String.Empty)
            End If

            If cboProjectType.SelectedIndex = -1 Then
                Me.HandleError(cboProjectType, "Project Type required")
                Return DialogResult.Cancel
            Else
                ' Choosing "Other" requires non-blank text in the extra type box.
                If CStr(cboProjectType.SelectedItem).Equals("Other") Then
                    If String.IsNullOrWhiteSpace(txtProjectTypeOther.Text) Then
                        Me.HandleError(txtProjectTypeOther, "Project type must be specified")
                        Return DialogResult.Cancel
                    End If
                End If
            End If

            ErrorProvider1.SetError(cboProjectType, String.Empty)

            If txtSeparatorLabel.Text.Length > 0 Then
                ' A label that is not empty must match SpecialCharacterRegx after trimming; an
                ' empty label skips the check.
                If Not Regex.IsMatch(txtSeparatorLabel.Text.Trim, SpecialCharacterRegx) Then
                    Me.HandleError(txtSeparatorLabel, My.Resources.Admin_Viewer_SpecialCharacterValidation)
                    Return DialogResult.Cancel
                End If
            End If
            ErrorProvider1.SetError(txtSeparatorLabel, String.Empty)



            If txtDividerLabel.Text.Length > 0 Then
                If Not Regex.IsMatch(txtDividerLabel.Text.Trim, SpecialCharacterRegx) Then
                    Me.HandleError(txtDividerLabel, My.Resources.Admin_Viewer_SpecialCharacterValidation)
                    Return DialogResult.Cancel
                End If
            End If
            ErrorProvider1.SetError(txtDividerLabel, String.Empty)

            Try
                With MyControl


                    ' The base update runs before the project-specific values below are assigned.
                    MyBase.FBObjectUpdate()

                    ' With no route selected, SelectedValue is Nothing and CLng gives 0, which is
                    ' the same as the blank entry.
                    .NewDocRoute = CLng(cboDocRouting.SelectedValue)

                    If CStr(cboProjectType.SelectedItem).Equals("Other") Then
                        .ProjectType = txtProjectTypeOther.Text
                    Else
                        .ProjectType = cboProjectType.SelectedItem
                    End If
                    If chkSortDividersDesc.Checked = True Then
                        .SortDividers = FBEnumerations.SortOrder.Descending
                    Else
                        .SortDividers = FBEnumerations.SortOrder.Ascending
                    End If
                    If chkSortSeparatorsDesc.Checked = True Then
                        .SortSeparators = FBEnumerations.SortOrder.Descending
                    Else
                        .SortSeparators = FBEnumerations.SortOrder.Ascending
                    End If
                    .RenditionAction = m_SelectedRenditionAction
                    .RenditionMaximumDimension = 800
                    .RenditionPerformed = m_SelectedRenditionPerformed

                    Dim lCreateNewDocType As Boolean = False


                    SaveBackFields()

                    ' When the name has changed, each of the project's eforms is reloaded and
                    ' saved again.
                    If ProjectNameChanged Then
                        .Eforms.Fill()
                        For Each lEform As JalneVan.Eform In .Eforms
                            lEform.Save()
                        Next
                    End If

                    ' Portal fields and access codes are saved only when the search portal is on.
                    If .SearchPortal Then
                        For Each lSearchPortalField As SearchPortalField In .SearchPortalFields
                            lSearchPortalField.Save()
                        Next
                        For Each lSearchPortalAccessCode As SearchPortalAccessCode In .SearchPortalAccessCodes
                            lSearchPortalAccessCode.Save()
                        Next
                    End If

                    ' An index of -1 leaves the stored security mode unchanged.
                    If FBSecurityModes.SelectedIndex >= 0 Then
                        .SearchPortalSecurityMode = CType(FBSecurityModes.SelectedIndex, FBEnumerations.PortalSecurityMode)
                    End If
                End With

            Catch ex As System.Exception
                ' Values assigned before the error remain on MyControl, but the caller gets
                ' Cancel.
                FBFunctions.HandleError(My.Resources.Project_String1)
                Return DialogResult.Cancel
            End Try


            Return DialogResult.OK

        End If

    End Function

End Class
End Namespace
