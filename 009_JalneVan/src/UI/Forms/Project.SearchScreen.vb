' Builds and saves the search-screen field grid and handles several settings-tab events for the
' project control. BindDataGridView lists the project's fields, then a set of extra search items,
' in the grid. For each row it reads or creates an extended property under
' FIELD_SEARCH_SCREEN_EPKEY, found by the number stored in KeyGroup3; KeyGroup4 holds the sort
' order, KeyGroup5 the advanced flag and KeyGroup6 the display flag. SaveBackFields walks the
' bound grid rows and writes their position and checkboxes back into those same properties, so it
' relies on a prior bind. The enable checkboxes change flags on MyControl and rebind, so the set
' of extra items follows those flags.
#Region "Imports"
Imports JalneVan.Scripting
Imports JalneVan.Forms.DocLocEditor
Imports JalneVan.Extensions
#End Region

Namespace UI.Forms
Partial Public Class Project
    Inherits BaseControl

#Region "Extra Fields Data Class"
    ''' <summary>
    ''' Describes one search item that is not a project field: FieldName identifies it, FieldCaption
    ''' is the text shown in the grid, and FieldNumber is the value matched against KeyGroup3 to
    ''' find its stored settings.
    ''' </summary>
    Private Class ExtraFieldData
        Private m_FieldName As String = String.Empty
        Private m_FieldCaption As String = String.Empty
        Private m_FieldType As String = String.Empty
        Private m_FieldNumber As Integer = 0

        Public Property FieldName As String
            Get
                Return m_FieldName
            End Get
            Set(value As String)
                m_FieldName = value
            End Set
        End Property

        Public Property FieldCaption As String
            Get
                Return m_FieldCaption
            End Get
            Set(value As String)
                m_FieldCaption = value
            End Set
        End Property

        Public Property FieldType As String
            Get
                Return m_FieldType
            End Get
            Set(value As String)
                m_FieldType = value
            End Set
        End Property

        Public Property FieldNumber As Integer
            Get
                Return m_FieldNumber
            End Get
            Set(value As Integer)
                m_FieldNumber = value
            End Set
        End Property

        Public Sub New(FieldName As String, FieldCaption As String, FieldType As String, FieldNumber As Integer)
            Me.FieldName = FieldName
            Me.FieldCaption = FieldCaption
            Me.FieldType = FieldType
            Me.FieldNumber = FieldNumber
        End Sub

        ''' <summary>
        ''' Leaves the defaults in place: empty strings and a FieldNumber of zero.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Rebuilds the grid from stored settings. Rows are collected in a DataTable, sorted by
    ''' FieldOrder through its DefaultView, and then copied cell by cell into new grid rows instead
    ''' of binding a DataSource. Cells are added in column order (FieldName, IsVisible, IsAdvanced,
    ''' FieldOrder, FieldNumber), so the two sequences must stay in step.
    ''' </summary>
    Private Sub BindDataGridView()

        ' Clearing both rows and columns lets the checkbox handlers call this method again without
        ' duplicating columns.
        dgvFields.Rows.Clear()
        dgvFields.Columns.Clear()

        dgvFields.AutoGenerateColumns = False
        dgvFields.MultiSelect = False
        ' With no trailing new-row placeholder, SaveBackFields's loop over Rows sees only real
        ' items.
        dgvFields.AllowUserToAddRows = False

        Dim oColumn As DataGridViewColumn

        oColumn = Nothing

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FieldName"
        oColumn.Name = "FieldName"
        oColumn.HeaderText = "Field Name"
        oColumn.ValueType = Type.GetType("String")
        oColumn.ReadOnly = True
        oColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvFields.Columns.Add(oColumn)

        oColumn = New DataGridViewCheckBoxColumn
        oColumn.DataPropertyName = "IsVisible"
        oColumn.Name = "IsVisible"
        oColumn.HeaderText = "Display"
        oColumn.ValueType = Type.GetType("Boolean")
        oColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvFields.Columns.Add(oColumn)

        oColumn = New DataGridViewCheckBoxColumn
        oColumn.DataPropertyName = "IsAdvanced"
        oColumn.Name = "IsAdvanced"
        oColumn.HeaderText = "Advanced"
        oColumn.ValueType = Type.GetType("Boolean")
        oColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvFields.Columns.Add(oColumn)

        ' The hidden FieldOrder and FieldNumber columns travel with each row; SaveBackFields finds
        ' a row's settings through the FieldNumber cell by column name.
        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FieldOrder"
        oColumn.Name = "FieldOrder"
        oColumn.HeaderText = "Field Order"
        oColumn.ValueType = Type.GetType("Integer")
        oColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        oColumn.Visible = False
        dgvFields.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FieldNumber"
        oColumn.Name = "FieldNumber"
        oColumn.HeaderText = "Field Number"
        oColumn.ValueType = Type.GetType("Integer")
        oColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        oColumn.Visible = False
        dgvFields.Columns.Add(oColumn)

        ' FieldOrder and FieldNumber are Int64 here, so the DefaultView sort is numeric: an order
        ' of 2 comes before 10.
        Dim oDT As DataTable = New DataTable

        oDT.Columns.Add("FieldName", Type.GetType("System.String"))
        oDT.Columns.Add("FieldOrder", Type.GetType("System.Int64"))
        oDT.Columns.Add("IsVisible", Type.GetType("System.Boolean"))
        oDT.Columns.Add("IsAdvanced", Type.GetType("System.Boolean"))
        oDT.Columns.Add("FieldNumber", Type.GetType("System.Int64"))

        ' Project fields are looked up with 24 as the object-type argument and the field number as
        ' the KeyGroup3 value. A field with no stored entry gets one, seeded with its own Order as
        ' the sort position and both flags "0", and it appears hidden and not advanced.
        For Each oField As JalneVan.Field In MyControl.Fields
            Dim ep As ExtendedProperty = MyControl.ExtendedProperties.FindExtendedProperty(FIELD_SEARCH_SCREEN_EPKEY, _
                                                                                           String.Empty, 24, 0, _
                                                                 String.Empty, String.Empty, _
                                                 oField.Number.ToString, _
                                                 String.Empty, String.Empty)
            If ep Is Nothing Then
                ep = MyControl.ExtendedProperties.AddNew()
                ep.PropertyKey = FIELD_SEARCH_SCREEN_EPKEY
                ep.ReferenceObjectType = 24
                ep.PropertyValue = oField.Name
                ep.KeyGroup1 = String.Empty
                ep.KeyGroup2 = String.Empty
                ep.KeyGroup3 = oField.Number.ToString()
                ep.KeyGroup4 = oField.Order.ToString()
                'Default values
                ep.KeyGroup5 = "0"
                ep.KeyGroup6 = "0"

                Dim oDR As DataRow = oDT.NewRow
                oDR.Item("FieldName") = oField.Name
                oDR.Item("FieldOrder") = CInt(oField.Order)
                oDR.Item("IsVisible") = False
                oDR.Item("IsAdvanced") = False
                oDR.Item("FieldNumber") = oField.Number
                oDT.Rows.Add(oDR)
            Else
                Dim oDR As DataRow = oDT.NewRow
                oDR.Item("FieldName") = oField.Name
                oDR.Item("FieldOrder") = CType(ep.KeyGroup4, Integer)
                oDR.Item("IsVisible") = IIf(ep.KeyGroup6 = "0", False, True)
                oDR.Item("IsAdvanced") = IIf(ep.KeyGroup5 = "0", False, True)
                oDR.Item("FieldNumber") = oField.Number
                oDT.Rows.Add(oDR)
            End If
        Next

        ' Extra items use fixed numbers (41 to 48 and 51, with MAX_SORT_ORDER for ArchiveName).
        ' Separator, FullText and MultiKeySearch are added only while their MyControl flag is set.
        ' This is why the enable checkboxes rebind.
        Dim oData As List(Of ExtraFieldData) = New List(Of ExtraFieldData)
        oData.Add(New ExtraFieldData("FileNotes", "File Notes", "1", 41))
        oData.Add(New ExtraFieldData("DocumentNames", "Document Names", "1", 51))
        oData.Add(New ExtraFieldData("DocumentNotes", "Document Notes", "1", 42))
        If MyControl.EnableSeparators Then
            oData.Add(New ExtraFieldData("Separator", "Separator", "1", 43))
        End If
        oData.Add(New ExtraFieldData("Divider", "Divider", "1", 44))
        oData.Add(New ExtraFieldData("DateChanged", "Date Changed", "1", 45))
        oData.Add(New ExtraFieldData("ArchiveName", "Archive Name", "1", MAX_SORT_ORDER))
        If MyControl.EnableFullText Then
            oData.Add(New ExtraFieldData("FullText", "Full Text", "1", 47))
        End If
        If MyControl.EnableMultiKeySearch Then
            oData.Add(New ExtraFieldData("MultiKeySearch", "Multi Key Search", "1", 48))
        End If

        ' These lookups pass 0 rather than 24 as the object-type argument, and a newly created
        ' entry leaves ReferenceObjectType unset. A new extra item defaults to displayed and
        ' advanced ("1"), with order MAX_SORT_ORDER, so it sorts after the numbered rows until a
        ' save renumbers it.
        For Each item As ExtraFieldData In oData
            Dim ep As ExtendedProperty = MyControl.ExtendedProperties.FindExtendedProperty(FIELD_SEARCH_SCREEN_EPKEY, _
                                                                     String.Empty, 0, 0, _
                                                     String.Empty, String.Empty, _
                                                     item.FieldNumber.ToString, _
                                                     String.Empty, String.Empty)
            If ep Is Nothing Then
                ep = MyControl.ExtendedProperties.AddNew()
                ep.PropertyKey = FIELD_SEARCH_SCREEN_EPKEY
                ep.PropertyValue = item.FieldName
                ep.KeyGroup1 = String.Empty
                ep.KeyGroup2 = String.Empty
                ep.KeyGroup3 = item.FieldNumber.ToString()
                ep.KeyGroup4 = MAX_SORT_ORDER
                'Default values
                ep.KeyGroup5 = "1"
                ep.KeyGroup6 = "1"

                Dim oDR As DataRow = oDT.NewRow
                ' The grid shows the caption, for example "Document Names", while the stored
                ' PropertyValue keeps the name "DocumentNames".
                oDR.Item("FieldName") = item.FieldCaption
                oDR.Item("FieldOrder") = MAX_SORT_ORDER
                oDR.Item("IsVisible") = True
                oDR.Item("IsAdvanced") = True
                oDR.Item("FieldNumber") = item.FieldNumber
                oDT.Rows.Add(oDR)
            Else
                Dim oDR As DataRow = oDT.NewRow
                oDR.Item("FieldName") = item.FieldCaption
                oDR.Item("FieldOrder") = CType(ep.KeyGroup4, Integer)
                oDR.Item("IsVisible") = IIf(ep.KeyGroup6 = "0", False, True)
                oDR.Item("IsAdvanced") = IIf(ep.KeyGroup5 = "0", False, True)
                oDR.Item("FieldNumber") = item.FieldNumber
                oDT.Rows.Add(oDR)
            End If
        Next


        ' The sort applies only to the view enumerated below; oDT.Rows keeps insertion order.
        oDT.DefaultView.Sort = "FieldOrder"

        Dim oDGVRow As DataGridViewRow = Nothing
        Dim oDGVCell As DataGridViewCell = Nothing
        Dim oDGVCheck1 As DataGridViewCheckBoxCell = Nothing
        Dim oDGVCheck2 As DataGridViewCheckBoxCell = Nothing
        Dim oDGVOrder As DataGridViewTextBoxCell = Nothing
        Dim oDGVNumber As DataGridViewTextBoxCell = Nothing

        For Each oDRV As DataRowView In oDT.DefaultView
            oDGVRow = New DataGridViewRow

            oDGVCell = New DataGridViewTextBoxCell
            oDGVCheck1 = New DataGridViewCheckBoxCell
            oDGVCheck2 = New DataGridViewCheckBoxCell
            oDGVOrder = New DataGridViewTextBoxCell
            oDGVNumber = New DataGridViewTextBoxCell

            oDGVCell.Value = oDRV.Row.Item("FieldName").ToString
            oDGVCheck1.Value = CType(oDRV.Row.Item("IsVisible"), Boolean)
            oDGVCheck2.Value = CType(oDRV.row.item("IsAdvanced"), Boolean)
            oDGVOrder.Value = CType(oDRV.Row.Item("FieldOrder"), Integer)
            oDGVNumber.Value = CType(oDRV.Row.Item("FieldNumber"), Integer)

            oDGVRow.Cells.Add(oDGVCell)
            oDGVRow.Cells.Add(oDGVCheck1)
            oDGVRow.Cells.Add(oDGVCheck2)
            oDGVRow.Cells.Add(oDGVOrder)
            oDGVRow.Cells.Add(oDGVNumber)

            ' Advanced implies Display. When Advanced is set, the Display cell is forced to True
            ' and locked, the same rule dgvFields_CellContentClick applies when the user ticks
            ' Advanced.
            If oDGVCheck2.Value = True Then
                oDGVRow.Cells(1).Value = True
                oDGVRow.Cells(1).ReadOnly = True
            End If

            dgvFields.Rows.Add(oDGVRow)
        Next

    End Sub

    ''' <summary>
    ''' Persists the grid as displayed. Each row's property is found by its FieldNumber cell.
    ''' KeyGroup4 receives the 1-based row position, and the flags receive 1 or 0. A row with no
    ''' matching property is skipped.
    ''' </summary>
    Private Sub SaveBackFields()

        For lLoop = 0 To dgvFields.Rows.Count - 1

            Dim oDGVRow As DataGridViewRow = dgvFields.Rows(lLoop)

            Dim ep As ExtendedProperty = MyControl.ExtendedProperties.FindExtendedProperty(FIELD_SEARCH_SCREEN_EPKEY, _
                                                                                           String.Empty, 0, 0, _
                                                                                           String.Empty, String.Empty, _
                                                 oDGVRow.Cells("FieldNumber").Value.ToString, _
                                                 String.Empty, String.Empty)

            If Not ep Is Nothing Then

                ' Renumbering replaces stored orders, including MAX_SORT_ORDER placeholders. For
                ' example, the third visible row gets "3", so the next bind sorts rows back into
                ' this displayed order.
                ep.KeyGroup4 = (lLoop + 1).ToString

                ' IIf returns the Integer 1 or 0 as Object. Assigning it here stores "1" or "0",
                ' the form BindDataGridView decodes.
                ep.KeyGroup5 = IIf(CType(oDGVRow.Cells("IsAdvanced").Value, Boolean) = True, 1, 0)
                ep.KeyGroup6 = IIf(CType(oDGVRow.Cells("IsVisible").Value, Boolean) = True, 1, 0)

            End If

        Next

    End Sub

    ''' <summary>
    ''' CellContentClick fires before a checkbox edit is committed. For that reason the handler
    ''' checks IsCurrentCellDirty and reads EditedFormattedValue, the pending value, instead of
    ''' Value.
    ''' </summary>
    Private Sub dgvFields_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFields.CellContentClick

        If dgvFields.IsCurrentCellDirty Then

            Dim oDGVCell As DataGridViewCell = dgvFields(e.ColumnIndex, e.RowIndex)


            If oDGVCell.ValueType = Type.GetType("System.Boolean") OrElse oDGVCell.ValueType = Type.GetType("Boolean") Then
                If oDGVCell.OwningColumn.Name = "IsAdvanced" Then
                    ' Ticking Advanced sets Display to True and locks it. Unticking only unlocks
                    ' Display, and the True value stays until the user clears it.
                    If oDGVCell.EditedFormattedValue.ToString.ToUpper = "TRUE" Then

                        Dim oTheManyCell As DataGridViewCell = dgvFields(dgvFields.Columns("IsVisible").Index, e.RowIndex)
                        oTheManyCell.ReadOnly = True
                        oTheManyCell.Value = True

                    Else
                        Dim oTheManyCell As DataGridViewCell = dgvFields(dgvFields.Columns("IsVisible").Index, e.RowIndex)
                        oTheManyCell.ReadOnly = False
                    End If
                End If
            End If

        End If

    End Sub

    ' Added events for enable checkboxes to remove items from search screen options
    Private Sub chkEnableFullTextSearch_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableFullTextSearch.CheckedChanged
        ' Rebinding rebuilds every row from the stored extended properties, so grid edits not yet
        ' written by SaveBackFields do not carry over. Turning a feature off leaves its stored
        ' entry in place, so turning it back on restores the saved order and flags.
        MyControl.EnableFullText = chkEnableFullTextSearch.Checked
        BindDataGridView()
    End Sub

    Private Sub chkEnableMultiKeySearch_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableMultiKeySearch.CheckedChanged
        MyControl.EnableMultiKeySearch = chkEnableMultiKeySearch.Checked
        BindDataGridView()
    End Sub

    Private Sub chkEnableSeparators_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableSeparators.CheckedChanged
        MyControl.EnableSeparators = chkEnableSeparators.Checked
        BindDataGridView()
    End Sub

    ''' <summary>
    ''' Only the radio that becomes checked writes m_SelectedRenditionAction, so the event raised
    ''' for the radio being unchecked changes nothing.
    ''' </summary>
    Private Sub radAllPages_CheckedChanged(sender As Object, e As EventArgs) Handles radAllPages.CheckedChanged
        If radAllPages.Checked Then
            m_SelectedRenditionAction = FBEnumerations.RenditionAction.AllPages
        End If
    End Sub

    Private Sub radFirstPage_CheckedChanged(sender As Object, e As EventArgs) Handles radFirstPage.CheckedChanged
        If radFirstPage.Checked Then
            m_SelectedRenditionAction = FBEnumerations.RenditionAction.FirstPageOnly
        End If
    End Sub


    ''' <summary>
    ''' Moves focus to a default control for the selected tab, matched by TabPage name. The FBDrive
    ''' and SearchPortal tabs also rebuild their content each time they are shown.
    ''' </summary>
    Private Sub tabSettings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSettings.SelectedIndexChanged

        Dim currentTab As TabPage = DirectCast(sender, TabControl).SelectedTab

        If Not currentTab Is Nothing And currentTab.Name = "TabProject" Then txtProjectName.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabGeneral" Then ChkReportViewer.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabSearch" Then chkEnableFullTextSearch.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabSecurity" Then chkEnableFieldSecurity.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabWorkFlow" Then cboDocRouting.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabSepDiv" Then chkEnableSeparators.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabHomePage" Then FbCheckBox1.Focus()
        ' The list gets focus when it has at least one item; otherwise the Add button does.
        If Not currentTab Is Nothing And currentTab.Name = "TabGroups" Then If FbSelector1.listBox1.Items.Count >= 1 Then FbSelector1.listBox1.Focus() Else FbSelector1.btnAdd.Focus()
        If Not currentTab Is Nothing And currentTab.Name = "TabDocLocs" Then If ListView1.Items.Count >= 1 Then ListView1.Focus() Else btnDocLocAdd.Focus()

        If Not currentTab Is Nothing And currentTab.Name = "TabSearchScreen" Then
            dgvFields.Focus()
        End If

        If Not currentTab Is Nothing And currentTab.Name = "TabRenditions" Then
            ' Whichever of the four rendition options is checked receives focus. If more than one
            ' were checked, the last one tested would win.
            If radMainRendSettings.Checked.ToString() = "True" Then radMainRendSettings.Focus()
            If radWhenUploaded.Checked.ToString() = "True" Then radWhenUploaded.Focus()
            If radWhenViewed.Checked.ToString() = "True" Then radWhenViewed.Focus()
            If radScheduledJob.Checked.ToString() = "True" Then radScheduledJob.Focus()
        End If

        If Not currentTab Is Nothing AndAlso currentTab.Name = "TabFBDrive" Then LoadFBDriveTreeView()
        If Not IsNothing(currentTab) AndAlso currentTab.Name = "TabSearchPortal" Then BindSearchPortalFields()

    End Sub


#Region "Methods"

    ''' <summary>
    ''' Removes the fourth row (index 3) of the first table before the combo binds, so that option
    ''' is not offered. The call throws if the table has fewer than four rows.
    ''' </summary>
    Private Sub cmbFileMerge_FBBeforeBind(items As DataSet) Handles cmbFileMerge.FBBeforeBind
        items.Tables(0).Rows(3).Delete()
    End Sub

    ''' <summary>
    ''' The dialog edits MyControl directly, and the drive tree preview is rebuilt only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub btn_FBDrive_Add_Click(sender As Object, e As EventArgs) Handles btn_FBDrive_Add.Click
        Dim dlg As New FBDriveAddLevelDialog
        dlg.Project = MyControl
        dlg.Text = FBBusiness.SystemName & " Drive Folder Configuration"
        If dlg.ShowDialog() = DialogResult.OK Then
            LoadFBDriveTreeView()
        End If
    End Sub

    ''' <summary>
    ''' Draws a preview of the drive folder layout. Drive-enabled fields, sorted by
    ''' FBDriveSortOrder, become a chain in which each node is the child of the previous one. For
    ''' example, fields A (order 1) and B (order 2) give root, project, A, B, an optional separator,
    ''' the divider, and then "Document". With no drive-enabled field, the first key visual field
    ''' forms the single level.
    ''' </summary>
    Private Sub LoadFBDriveTreeView()
        Dim rootNode As TreeNode
        Dim projectNode As TreeNode
        Dim currentNode As TreeNode
        tvFBDrive.Nodes.Clear()
        rootNode = tvFBDrive.Nodes.Add(FBBusiness.SystemName & " " & My.Resources.FBDrive_Caption)
        projectNode = rootNode.Nodes.Add(MyControl.Name)

        Dim SortedFBDriveFieldList = (From oField As JalneVan.Field In MyControl.Fields
                                      Where oField.EnableFBDrive = True
                                      Order By oField.FBDriveSortOrder
                                      Select oField).ToList()

        ' If neither a drive-enabled nor a key visual field exists, currentNode stays this
        ' detached node. The separator, divider and document nodes then hang off it and do not
        ' appear under the project node.
        currentNode = New TreeNode
        If Not IsNothing(SortedFBDriveFieldList) Then
            If SortedFBDriveFieldList.Count = 0 Then
                Dim firstKeyVisualField As JalneVan.Field = (From oField As JalneVan.Field In MyControl.Fields
                                                              Where oField.KeyVisualField = True
                                                              Select oField).FirstOrDefault()
                If Not IsNothing(firstKeyVisualField) Then
                    currentNode = projectNode.Nodes.Add(firstKeyVisualField.Name)
                End If
            Else
                For i As Integer = 0 To SortedFBDriveFieldList.Count - 1
                    If i = 0 Then
                        currentNode = projectNode.Nodes.Add(SortedFBDriveFieldList(i).Name)
                    Else
                        currentNode = currentNode.Nodes.Add(SortedFBDriveFieldList(i).Name)
                    End If
                Next
            End If

            Dim firstSeparator As New TreeNode
            Dim firstDivider As New TreeNode

            If MyControl.EnableSeparators Then
                ' An empty label falls back to the literal "Separator" or "Divider".
                firstSeparator = currentNode.Nodes.Add(IIf(MyControl.SeparatorLabel = String.Empty, "Separator", MyControl.SeparatorLabel))
                firstDivider = firstSeparator.Nodes.Add(IIf(MyControl.DividerLabel = String.Empty, "Divider", MyControl.DividerLabel))
            Else
                firstDivider = currentNode.Nodes.Add(IIf(MyControl.DividerLabel = String.Empty, "Divider", MyControl.DividerLabel))
            End If

            Dim firstDoc As TreeNode = firstDivider.Nodes.Add("Document")

        End If

        tvFBDrive.ExpandAll()

    End Sub

    Private Sub cboProjectType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProjectType.SelectedIndexChanged
        ' Choosing "Other" reveals the free-text box for a custom project type; any other choice
        ' hides it.
        If CStr(cboProjectType.SelectedItem).Equals("Other") Then
            txtProjectTypeOther.Visible = True
            HandleError(cboProjectType, Nothing)
        Else
            txtProjectTypeOther.Visible = False
        End If
    End Sub

    Private Sub txtProjectName_TextChanged(sender As Object, e As EventArgs) Handles txtProjectName.TextChanged
        ' Only a project that already has an ID (greater than 0) is flagged as renamed; typing a
        ' name for a new project sets nothing.
        If MyControl.ProjectID > 0 Then ProjectNameChanged = True
    End Sub

    Private Sub FBSecurityModes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FBSecurityModes.SelectedIndexChanged
        ' Index 1 is the security mode that shows the search portal access code panel; every other
        ' index hides it.
        If FBSecurityModes.SelectedIndex = 1 Then
            pnlSearchPortalAccessCodes.Show()
        Else
            pnlSearchPortalAccessCodes.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Only the first integration type (index 0, REST JSON) is handled. Its new object is tagged
    ''' "INIT" and added to Integrations only if the editor returns OK. The list is refreshed
    ''' whenever the selection dialog returns OK, even if nothing was added.
    ''' </summary>
    Private Sub btnAddIntegration_Click(sender As Object, e As EventArgs) Handles btnAddIntegration.Click
        Dim frmType As New frmIntegrationSelection
        frmType.IsASP = m_FBBusiness.IsASP()
        If frmType.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Select Case frmType.lstIntegrationType.SelectedIndex
                Case 0
                    Dim frm As New frmIntegrationEditREST
                    frm.internalIntegration = New JalneVan.Integration.Integration
                    frm.internalIntegration.Tag = "INIT"
                    frm.internalIntegration.Type = FBEnumerations.IntegrationType.REST_JSON

                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        MyControl.Integrations.Add(frm.internalIntegration)
                    End If
            End Select

            FillIntegrations()
        End If

    End Sub

    ''' <summary>
    ''' The chosen editor works on the integration object from the list item's Tag, so edits apply
    ''' to that object in place. Types other than WebService and REST_JSON open nothing.
    ''' </summary>
    Private Sub btnEditIntegration_Click(sender As Object, e As EventArgs) Handles btnEditIntegration.Click
        If ListView2.SelectedItems.Count > 0 Then
            Dim oIntegration As JalneVan.Integration.Integration = DirectCast(ListView2.SelectedItems(0).Tag, JalneVan.Integration.Integration)
            Select Case oIntegration.Type
                Case FBEnumerations.IntegrationType.WebService
                    Dim frm As New frmIntegrationEditWebService
                    frm.localIntegration = oIntegration
                    frm.ShowDialog()
                Case FBEnumerations.IntegrationType.REST_JSON
                    Dim frmRest As New frmIntegrationEditREST
                    frmRest.internalIntegration = oIntegration
                    frmRest.ShowDialog()
            End Select
        Else
            MessageBox.Show("Select an Integration")
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, the integration is marked with the Delete sync flag rather than removed
    ''' from Integrations, and the list is then refilled.
    ''' </summary>
    Private Sub btnRemoveIntegration_Click(sender As Object, e As EventArgs) Handles btnRemoveIntegration.Click
        If ListView2.SelectedItems.Count > 0 Then
            If MessageBox.Show("Are you sure you want to delete this Integration?", "Delete Integration", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                Dim oIntegration As JalneVan.Integration.Integration = DirectCast(ListView2.SelectedItems(0).Tag, JalneVan.Integration.Integration)
                oIntegration.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                FillIntegrations()
            End If
        Else
            MessageBox.Show("Select an Integration")

        End If
    End Sub

#End Region

End Class
End Namespace
