' Backs the Project form's document-location list, integration list, rendition and server-OCR
' option groups, and two orderable field grids. Adding or editing a document location goes through
' EditDocLocation, which saves and then rebuilds the list with FillDocLocation. The radio handlers
' store the chosen enum in m_SelectedRenditionPerformed or m_SelectedServerOCRType and adjust the
' label text and which controls are visible. BindSearchPortalFields merges MyControl.Fields with
' MyControl.SearchPortalFields into an unbound grid and then attaches cell handlers that write
' edits back to the SearchPortalField objects. The up and down buttons move grid rows, and only
' the search-portal pair rewrites SortOrder from row position.
Imports FBEnumerations
Imports JalneVan.BOLE32
Imports Core.Extensions

Namespace UI.Forms
Partial Public Class Project
    Inherits JalneVan.UI.Forms.BaseControl

#Region "Properties"

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Puts a resource-text row with RouteID 0 at position 0 of the first table before binding, so
    ''' the combo's first entry maps to route 0. NewRow takes that table's schema, so it needs Name
    ''' and RouteID columns. Any failure is passed to HandleError instead of propagating.
    ''' </summary>
    Private Sub cboDocRouting_BeforeBind(ByVal items As System.Data.DataSet)
        Try
            Dim NewRow As DataRow = items.Tables(0).NewRow
            NewRow.Item("Name") = My.Resources.Project_String5
            NewRow.Item("RouteID") = 0
            items.Tables(0).Rows.InsertAt(NewRow, 0)
        Catch ex As Exception
            FBFunctions.HandleError("Error in Doc Routing Before Bind", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the DocLocation dialog on the given object. Only an OK result saves it and rebuilds
    ''' the list. A save failure shows its message, and the list is not refilled in that case.
    ''' </summary>
    Private Sub EditDocLocation(ByVal o As JalneVan.DocLocation)
        Dim DocLoc As New DocLocation
        DocLoc.FBObject = o
        If DocLoc.ShowDialog = DialogResult.OK Then
            Try
                o.Save()
                FillDocLocation()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        ' Runs whatever the dialog result was, so no earlier selection carries over into the next
        ' edit or delete.
        ListView1.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 from MyControl.DocLocations, with FirstDocID as the text and DocLoc as
    ''' the second column.
    ''' </summary>
    Private Sub FillDocLocation()
        ListView1.Items.Clear()

        ' MyControl.ID is used as a Boolean through implicit conversion; for a numeric ID any
        ' nonzero value reloads the collection and zero empties it, so a project without an ID
        ' lists nothing.
        If MyControl.ID Then
            MyControl.DocLocations.Fill()
        Else
            MyControl.DocLocations.Clear()
        End If

        For Each d As JalneVan.DocLocation In MyControl.DocLocations
            Dim v As New System.Windows.Forms.ListViewItem
            v.Text = d.FirstDocID
            v.SubItems.Add(d.DocLoc)
            ' The edit and delete handlers read the object back from Tag, so each item must carry
            ' its DocLocation here.
            v.Tag = d
            ' Inserting at Items.Count appends, keeping the collection's order.
            ListView1.Items.Insert(ListView1.Items.Count, v)
        Next
    End Sub

    Private Sub FillIntegrations()
        ListView2.Items.Clear()

        ' Sorting the collection itself by Name means the list shows integrations alphabetically,
        ' and the collection stays in that order afterwards.
        MyControl.Integrations.Sort("Name")

        For Each i As JalneVan.Integration.Integration In MyControl.Integrations
            ' Items marked Deleted stay in the collection but are hidden from the list.
            If Not i.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted Then
                Dim v As New System.Windows.Forms.ListViewItem
                v.Text = i.Name
                v.SubItems.Add(FBFunctions.GetEnumDescription(i.Type))
                v.Tag = i
                ListView2.Items.Insert(ListView2.Items.Count, v)
            End If
        Next

    End Sub

    ''' <summary>
    ''' A location cannot be added until the project has a ProjectID, so the check comes before
    ''' anything is added.
    ''' </summary>
    Private Sub btnDocLocAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocLocAdd.Click
        If MyControl.ProjectID = 0 Then
            MessageBox.Show("You must first save the Project before adding Document Locations", "Project Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim a As JalneVan.DocLocation
        Dim NewDocs As New DocumentCollection
        a = MyControl.DocLocations.AddNew

        ' The new collection is wired to MyControl before Fill, so the query runs with MyControl's
        ' wiring.
        MyControl.WireCollection(NewDocs)
        ' The filter value -1 is passed through as given. The first returned document's ID plus
        ' one becomes the suggested FirstDocID: a first result with ID 500 gives 501. With no
        ' results, FirstDocID keeps its default.
        NewDocs.Filter.DocumentID = -1
        NewDocs.Fill()
        If NewDocs.Count > 0 Then
            a.FirstDocID = NewDocs.Item(0).DocumentID + 1
        End If

        EditDocLocation(a)

    End Sub

    Private Sub btnDocLocEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocLocEdit.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' Only the first selected item is used. Its Tag is passed late-bound to
            ' EditDocLocation.
            EditDocLocation(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub btnDocLocDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocLocDelete.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' The default button is Button2 (No), so pressing Enter does not delete.
            If MessageBox.Show(My.Resources.Project_String3, My.Resources.Project_String4, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Delete is called late-bound on the item's Tag, and the list is then rebuilt from
                ' the collection.
                ListView1.SelectedItems(0).Tag.Delete()
                FillDocLocation()
            End If
        End If
    End Sub

#Region "Rendition Radio Buttons"
    ''' <summary>
    ''' CheckedChanged fires on the radio being cleared as well as the one being set, so each
    ''' handler acts only when its own radio is checked. The three scheduled, upload and viewed
    ''' options show the page-scope controls.
    ''' </summary>
    Private Sub radScheduledJob_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radScheduledJob.CheckedChanged
        If radScheduledJob.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.ScheduledJob
            lblRenditions.Text = "Renditions will be created when a scheduled job is performed by Enterprise Services.  A maximum of 1000 pages will be processed during a scheduled job."
            lblRenditionsAction.Visible = True
            radAllPages.Visible = True
            radFirstPage.Visible = True
        End If
    End Sub

    Private Sub radWhenUploaded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radWhenUploaded.CheckedChanged
        If radWhenUploaded.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.OnUpload
            ' Without m_FBBusiness there is no system name to format, so the label keeps whatever
            ' text it had before.
            If Not m_FBBusiness Is Nothing Then
                lblRenditions.Text = String.Format("Renditions will be created for pages during the upload process to {0}.", m_FBBusiness.SystemName)
            End If

            lblRenditionsAction.Visible = True
            radAllPages.Visible = True
            radFirstPage.Visible = True
        End If
    End Sub

    Private Sub radWhenViewed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radWhenViewed.CheckedChanged
        If radWhenViewed.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.DataAccessed
            If Not m_FBBusiness Is Nothing Then
                lblRenditions.Text = String.Format("Rendition will be created when the page is viewed for the first time within {0}.", m_FBBusiness.SystemName)
            End If
            lblRenditionsAction.Visible = True
            radAllPages.Visible = True
            radFirstPage.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The main-settings option hides lblRenditionsAction, radAllPages and radFirstPage, because
    ''' page scope is left to the server defaults.
    ''' </summary>
    Private Sub radMainRendSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMainRendSettings.CheckedChanged
        If radMainRendSettings.Checked Then
            m_SelectedRenditionPerformed = FBEnumerations.RenditionPerformed.MainSettings
            If Not m_FBBusiness Is Nothing Then
                lblRenditions.Text = String.Format("This setting will use the default settings set by the system administrator for the {0} server within the Main Server Options.  Selecting another option will override the default Main Server Options settings.", m_FBBusiness.SystemName)
            End If

            lblRenditionsAction.Visible = False
            radAllPages.Visible = False
            radFirstPage.Visible = False
        End If
    End Sub
#End Region

#Region "Server OCR Radio Buttons"
    ''' <summary>
    ''' Choosing no server OCR hides both group boxes and empties the description.
    ''' </summary>
    Private Sub radNoSOCR_CheckedChanged(sender As Object, e As EventArgs) Handles radNoSOCR.CheckedChanged
        If radNoSOCR.Checked Then
            gbExtensions.Visible = False
            gbSOCRDescrip.Visible = False
            lblServerOCR.Text = String.Empty
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.NoServerOCR
        End If
    End Sub

    ''' <summary>
    ''' Server OCR shows both the extensions group and the description group.
    ''' </summary>
    Private Sub radSOCR_CheckedChanged(sender As Object, e As EventArgs) Handles radSOCR.CheckedChanged
        If radSOCR.Checked Then
            gbExtensions.Visible = True
            gbSOCRDescrip.Visible = True
            lblServerOCR.Text = "Utilizes a scheduled job within Enterprise Services to prepare documents to be found using Full Text searching without other OCR operations having to be run.  Enterprise Services will need to be running and will process 1000 documents during a scheduled job."
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.ServerOCR
        End If
    End Sub

    Private Sub radSOCRAndHighlight_CheckedChanged(sender As Object, e As EventArgs) Handles radSOCRAndHighlight.CheckedChanged
        If radSOCRAndHighlight.Checked Then
            gbExtensions.Visible = True
            gbSOCRDescrip.Visible = True
            ' String.Format inserts two line breaks ahead of the note, so it appears as a separate
            ' paragraph.
            lblServerOCR.Text =
                String.Format("Utilizes a scheduled job within Enterprise Services to prepare documents to be found using Full Text searching without other OCR operations having to be run.  The location of the word on the page will be stored and the word will be highlighted when it matches search criteria.  Enterprise Services will need to be running and will process 1000 documents during a scheduled job.{0}{0}Note: Enabling this option will increase the time to process and will result in the JalneVan database increasing in size at a faster rate.", ControlChars.NewLine)
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.ServerOCRWords

            ' Find without options does not match case, so "NOTE:" locates the "Note:" text. Its
            ' index becomes the selection start before the bold font is applied to the selection.
            lblServerOCR.SelectionStart = lblServerOCR.Find("NOTE:")
            Dim BoldFont As New Drawing.Font(lblServerOCR.Font, FontStyle.Bold)
            lblServerOCR.SelectionFont = BoldFont
        End If
    End Sub

    ''' <summary>
    ''' The main-settings option keeps the description visible but hides the extensions group, since
    ''' extensions come from the server defaults.
    ''' </summary>
    Private Sub radMainSOCRSettings_CheckedChanged(sender As Object, e As EventArgs) Handles radMainSOCRSettings.CheckedChanged
        If radMainSOCRSettings.Checked Then
            gbExtensions.Visible = False
            gbSOCRDescrip.Visible = True
            lblServerOCR.Text = "This setting will use the default settings set by the system administrator for the JalneVan server within the Main Server Options.  Selecting another option will override the default Main Server Options settings."
            m_SelectedServerOCRType = FBEnumerations.ServerOCRType.MainSettings
        End If
    End Sub
#End Region

#Region "Search Sort Field Handlers (SSF)"
    ''' <summary>
    ''' The four button handlers only delegate. The SSF pair and the search-portal pair use separate
    ''' move routines.
    ''' </summary>
    Private Sub btnSSFDown_Click(sender As Object, e As EventArgs) Handles btnSSFDown.Click
        MoveSSFDown()
    End Sub

    Private Sub btnSSFUp_Click(sender As Object, e As EventArgs) Handles btnSSFUp.Click
        MoveSSFUp()
    End Sub

    Private Sub btnSearchPortalDown_Click(sender As Object, e As EventArgs) Handles btnSearchPortalDown.Click
        SearchPortalSortDown()
    End Sub

    Private Sub btnSearchPortalUp_Click(sender As Object, e As EventArgs) Handles btnSearchPortalUp.Click
        SearchPortalSortUp()
    End Sub

    ''' <summary>
    ''' Needs at least two rows and exactly one selected row, and the top row cannot move up. The
    ''' row is removed and reinserted one place higher, then selected again. For example, a selected
    ''' row at index 3 ends up at index 2, selected. No SortOrder is updated here, so only the
    ''' grid's row order records the change.
    ''' </summary>
    Private Sub MoveSSFUp()
        If dgvFields.Rows.Count <= 1 Then Return
        If dgvFields.SelectedRows.Count <> 1 Then Return

        Dim iIndex As Integer = 0
        Dim row As DataGridViewRow = dgvFields.SelectedRows(0)
        iIndex = row.Index

        If iIndex = 0 Then Return

        dgvFields.Rows.RemoveAt(iIndex)
        dgvFields.Rows.Insert(iIndex - 1, row)
        dgvFields.Rows(iIndex - 1).Selected = True
    End Sub

    ''' <summary>
    ''' Mirrors MoveSSFUp, but the last row is the stop. In a five-row grid, index 4 returns
    ''' unchanged and index 2 moves to 3 and stays selected.
    ''' </summary>
    Private Sub MoveSSFDown()
        If dgvFields.Rows.Count <= 1 Then Return
        If dgvFields.SelectedRows.Count <> 1 Then Return
        Dim iIndex As Integer = 0
        Dim row As DataGridViewRow = dgvFields.SelectedRows(0)

        iIndex = row.Index

        If iIndex = dgvFields.Rows.Count - 1 Then Return

        dgvFields.Rows.RemoveAt(iIndex)
        dgvFields.Rows.Insert(iIndex + 1, row)
        dgvFields.Rows(iIndex + 1).Selected = True
    End Sub

    Private Sub HandleDGVCheckboxClick(ByVal o As Object, ByVal e As EventArgs)

    End Sub
#End Region

#Region "Search Portal Fields"

    ''' <summary>
    ''' Builds the grid by hand: columns are defined with DataPropertyName, but no DataSource is
    ''' set, and rows are added as unbound cells. Column order is part of the contract, because
    ''' FieldID at index 4 is read by position in SearchPortalCellValueChanged and
    ''' UpdateSearchPortalSortOrders.
    ''' </summary>
    Private Sub BindSearchPortalFields()
        'This isnt going to use BeforeBind needs to be user to populate the datasource. 
        dgvSearchPortalFields.Rows.Clear()
        ' Clearing rows and columns first lets the method run again without duplicating either.
        dgvSearchPortalFields.Columns.Clear()

        'turn off automatic columns.
        dgvSearchPortalFields.AutoGenerateColumns = False
        dgvSearchPortalFields.MultiSelect = False 'dont allow multiselect
        dgvSearchPortalFields.AllowUserToAddRows = False

        ' Field Name is read-only, and every column is NotSortable so that header clicks cannot
        ' reorder rows away from SortOrder.
        Dim col As DataGridViewColumn = Nothing
        col = New Windows.Forms.DataGridViewTextBoxColumn
        col.DataPropertyName = "FieldName"
        col.Name = "FieldName"
        col.HeaderText = "Field Name"
        col.ValueType = System.Type.GetType("System.String")
        col.ReadOnly = True
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSearchPortalFields.Columns.Add(col)

        col = New Windows.Forms.DataGridViewCheckBoxColumn
        col.DataPropertyName = "EnableSearch"
        col.Name = "EnableSearch"
        col.HeaderText = "Enable Search"
        col.ValueType = System.Type.GetType("System.Boolean")
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSearchPortalFields.Columns.Add(col)

        col = New Windows.Forms.DataGridViewCheckBoxColumn
        col.DataPropertyName = "EnableDisplay"
        col.Name = "EnableDisplay"
        col.HeaderText = "Enable Display"
        col.ValueType = System.Type.GetType("System.Boolean")
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSearchPortalFields.Columns.Add(col)

        col = New Windows.Forms.DataGridViewTextBoxColumn
        col.DataPropertyName = "DisplayName"
        col.Name = "DisplayName"
        col.HeaderText = "Display Name"
        col.ValueType = System.Type.GetType("System.String")
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSearchPortalFields.Columns.Add(col)

        ' FieldID is hidden but must stay the fifth column (index 4). It is the key for finding
        ' each row's SearchPortalField.
        col = New Windows.Forms.DataGridViewTextBoxColumn
        col.DataPropertyName = "FieldID"
        col.Name = "FieldID"
        col.ValueType = System.Type.GetType("System.Int64")
        col.ReadOnly = True
        col.Visible = False
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSearchPortalFields.Columns.Add(col)

        ' SortOrder is hidden at index 5. It records the position at load and is not read back
        ' from the grid later.
        col = New Windows.Forms.DataGridViewTextBoxColumn
        col.DataPropertyName = "SortOrder"
        col.Name = "SortOrder"
        col.ValueType = System.Type.GetType("System.Int64")
        col.ReadOnly = True
        col.Visible = False
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSearchPortalFields.Columns.Add(col)

        'setup datasource for grid
        Dim dt As New DataTable()
        ' The DataTable serves only as a staging area that DefaultView can sort by SortOrder
        ' before the grid rows are built.
        dt.Columns.Add("FieldName", System.Type.GetType("System.String"))
        dt.Columns.Add("EnableSearch", System.Type.GetType("System.Boolean"))
        dt.Columns.Add("EnableDisplay", System.Type.GetType("System.Boolean"))
        dt.Columns.Add("DisplayName", System.Type.GetType("System.String"))
        dt.Columns.Add("FieldID", System.Type.GetType("System.Int64")) 'this is just hidden for our purposes.
        dt.Columns.Add("SortOrder", System.Type.GetType("System.Int64"))


        ' The portal collection is filled only once. Later binds reuse the objects already held,
        ' including unsaved edits.
        If Not MyControl.SearchPortalFields.Filled Then MyControl.SearchPortalFields.Fill()

        'Loop through field collection.
        For Each Fld As JalneVan.Field In MyControl.Fields
            ' A field with no portal entry gets one created on the spot. It is appended with
            ' SortOrder equal to the current count and saved immediately, so binding can write to
            ' storage. With three existing entries, the new one gets SortOrder 3.
            Dim SpFld As SearchPortalField = MyControl.SearchPortalFields.Find(Fld.FieldID)

            If IsNothing(SpFld) Then
                'Search Portal Field does not exist it was likely just created.  So lets create it.
                Dim CS As New SearchPortalField
                CS.FieldID = Fld.FieldID
                CS.SortOrder = MyControl.SearchPortalFields.Count 'will default to the end for initial sortorder.
                FBBusiness.WireObject(CS)
                MyControl.SearchPortalFields.Add(CS)
                CS.Save()
                SpFld = CS
            End If
            'Create a row
            Dim r As DataRow = dt.NewRow()
            r("FieldName") = Fld.Name
            r("EnableSearch") = SpFld.EnableSearch
            r("EnableDisplay") = SpFld.EnableDisplay
            ' An empty or missing display name falls back to the field's own name, so the column
            ' is never blank on load.
            r("DisplayName") = IIf(Not String.IsNullOrEmpty(SpFld.DisplayName), SpFld.DisplayName, Fld.Name)
            r("FieldID") = SpFld.FieldID
            r("SortOrder") = SpFld.SortOrder
            dt.Rows.Add(r)
        Next

        ' DefaultView sorts ascending on SortOrder, and the loop below reads rows in that order.
        dt.DefaultView.Sort = "SortOrder"

        'loop through sorted rows.
        Dim row As Windows.Forms.DataGridViewRow = Nothing
        Dim FieldGridViewCell As DataGridViewTextBoxCell = Nothing
        Dim SearchGridViewCheckBoxCell As DataGridViewCheckBoxCell = Nothing
        Dim DisplayGridViewCheckBoxCell As DataGridViewCheckBoxCell = Nothing
        Dim DisplayNameGridViewCell As DataGridViewTextBoxCell = Nothing
        Dim FieldIDGridViewCell As DataGridViewTextBoxCell = Nothing
        Dim SortOrderGridViewCell As DataGridViewTextBoxCell = Nothing

        ' Each row's cells are added in the same order as the columns, which keeps the positional
        ' index 4 pointing at FieldID.
        For Each drv As DataRowView In dt.DefaultView
            row = New DataGridViewRow

            FieldGridViewCell = New DataGridViewTextBoxCell
            SearchGridViewCheckBoxCell = New DataGridViewCheckBoxCell
            DisplayGridViewCheckBoxCell = New DataGridViewCheckBoxCell
            DisplayNameGridViewCell = New DataGridViewTextBoxCell
            FieldIDGridViewCell = New DataGridViewTextBoxCell
            SortOrderGridViewCell = New DataGridViewTextBoxCell


            FieldGridViewCell.Value = drv.Row("FieldName").ToString
            SearchGridViewCheckBoxCell.Value = CBool(drv.Row("EnableSearch"))
            DisplayGridViewCheckBoxCell.Value = CBool(drv.Row("EnableDisplay"))
            DisplayNameGridViewCell.Value = drv.Row("DisplayName").ToString
            FieldIDGridViewCell.Value = drv.Row("FieldID").ToString
            SortOrderGridViewCell.Value = CInt(drv.Row("SortOrder"))

            'build grid row.
            row.Cells.Add(FieldGridViewCell)
            row.Cells.Add(SearchGridViewCheckBoxCell)
            row.Cells.Add(DisplayGridViewCheckBoxCell)
            row.Cells.Add(DisplayNameGridViewCell)
            row.Cells.Add(FieldIDGridViewCell)
            row.Cells.Add(SortOrderGridViewCell)
            dgvSearchPortalFields.Rows.Add(row)

        Next
        ' The handlers are attached only after all rows are added, once the grid holds its data.
        AddHandler dgvSearchPortalFields.CellClick, AddressOf SearchPortalCellClick
        AddHandler dgvSearchPortalFields.CellValueChanged, AddressOf SearchPortalCellValueChanged
    End Sub

    ''' <summary>
    ''' Finds the SearchPortalField through the hidden FieldID of the changed row, then copies the
    ''' new value into the property named by the column. The value is read from CurrentCell, which
    ''' matches the changed cell when the user edits it. A checkbox change arrives here only when
    ''' its edit is committed, usually when the cell loses focus.
    ''' </summary>
    Private Sub SearchPortalCellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        'get the dgv cell
        Dim dgvCell As DataGridViewCell = dgvSearchPortalFields.CurrentCell

        Dim FieldID As Integer = 0

        'get the ID of row we are on.
        FieldID = CInt(dgvSearchPortalFields.Rows(e.RowIndex).Cells(4).Value) 'FieldID

        Select Case dgvSearchPortalFields.Columns(e.ColumnIndex).Name
            Case "EnableSearch"

                'changing seachcheckbox.
                MyControl.SearchPortalFields.Find(FieldID).EnableSearch = CType(dgvCell.Value, Boolean)

            Case "EnableDisplay"

                'changing displaycheckbox
                MyControl.SearchPortalFields.Find(FieldID).EnableDisplay = CType(dgvCell.Value, Boolean)

            Case "DisplayName"

                'changing fieldname on click and edit
                If Not String.IsNullOrEmpty(CStr(dgvCell.Value)) Then
                    MyControl.SearchPortalFields.Find(FieldID).DisplayName = CStr(dgvCell.Value)
                End If
        End Select

    End Sub

    Private Sub SearchPortalCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A ColumnIndex of -1 is the row header, which has no Columns entry, so it returns before
        ' the lookup.
        If e.ColumnIndex < 0 Then Return
        'what column was clicked?
        Select Case dgvSearchPortalFields.Columns(e.ColumnIndex).Name
            Case "DisplayName"
                ' BeginEdit(True) selects the existing text, so typing replaces the display name
                ' in one click.
                dgvSearchPortalFields.BeginEdit(True) 'trigger edit mode.
        End Select

    End Sub

    ''' <summary>
    ''' Moves the row the same way as MoveSSFUp, then renumbers every SortOrder so the objects match
    ''' the new grid order.
    ''' </summary>
    Private Sub SearchPortalSortUp()
        If dgvSearchPortalFields.Rows.Count <= 1 Then Return
        If dgvSearchPortalFields.SelectedRows.Count <> 1 Then Return

        Dim iIndex As Integer = 0
        Dim row As DataGridViewRow = dgvSearchPortalFields.SelectedRows(0)
        iIndex = row.Index

        If iIndex = 0 Then Return

        dgvSearchPortalFields.Rows.RemoveAt(iIndex)
        dgvSearchPortalFields.Rows.Insert(iIndex - 1, row)
        dgvSearchPortalFields.Rows(iIndex - 1).Selected = True

        'update Sort
        UpdateSearchPortalSortOrders()

    End Sub

    ''' <summary>
    ''' Same as MoveSSFDown for this grid, followed by renumbering. The last row cannot move further
    ''' down.
    ''' </summary>
    Private Sub SearchPortalSortDown()
        If dgvSearchPortalFields.Rows.Count <= 1 Then Return
        If dgvSearchPortalFields.SelectedRows.Count <> 1 Then Return
        Dim iIndex As Integer = 0
        Dim row As DataGridViewRow = dgvSearchPortalFields.SelectedRows(0)

        iIndex = row.Index

        If iIndex = dgvSearchPortalFields.Rows.Count - 1 Then Return

        dgvSearchPortalFields.Rows.RemoveAt(iIndex)
        dgvSearchPortalFields.Rows.Insert(iIndex + 1, row)
        dgvSearchPortalFields.Rows(iIndex + 1).Selected = True

        'update sort
        UpdateSearchPortalSortOrders()

    End Sub

    ''' <summary>
    ''' updates the searchportalsort order with current array index.  
    ''' </summary>
    Private Sub UpdateSearchPortalSortOrders()
        ' Sets each SearchPortalField's SortOrder to its row's 0-based grid index. After the row
        ' at index 2 moves up, the rows get SortOrder 0, 1, 2 and so on in their new order. Only
        ' the in-memory objects change, since no Save is called here.
        Dim FieldID As Integer = 0

        For Each row As DataGridViewRow In dgvSearchPortalFields.Rows
            FieldID = CInt(row.Cells(4).Value)
            'update the sortorder.
            MyControl.SearchPortalFields.Find(FieldID).SortOrder = row.Index
        Next
    End Sub

#End Region


#End Region

End Class
End Namespace
