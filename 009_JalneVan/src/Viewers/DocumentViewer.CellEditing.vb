' Handles in-place cell editing of the line-item list in the document viewer, and opening and
' closing of the advanced indexing form. An editor control placed over a cell holds that cell's
' ListViewSubItem in its Tag, and each subitem's Tag holds a FieldKeyValue, so code reaches the
' field through Tag.Tag.Fields. Enter commits the cell through SetText and moves to the next cell,
' wrapping to the next row or adding a new line item. Cascade combo boxes filter their choices
' from the first shared DataSet in cascadeDataSets, after a typing pause timed by
' tmrCascadeAutoComplete. Closing the indexing form restores and recalculates the line items.
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports JalneVan.AnnotationObjects
Imports JalneVan.Business
Imports JalneVan.Interfaces
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.UI.Forms
Imports System.Data.DataSet
Imports System.Data

Namespace Viewers
    Partial Public Class DocumentViewer
        Inherits BaseViewer
        Implements iDocumentViewer
        Implements iViewerEvents

#Region "Variables"

        ''' <summary>
        ''' Shared by every DocumentViewer instance. Only element 0 is read here, as the unfiltered
        ''' source rows (table "Table", with "Key" and "Visual" columns) for cascade combo boxes.
        ''' </summary>
        Public Shared cascadeDataSets As New List(Of DataSet)

#End Region

#Region "Events"

        ''' <summary>
        ''' Delegate signature taking the DocView, the Document and the closing event arguments.
        ''' </summary>
        Public Delegate Sub FB_DocumentClosing2EventHandler(DocView As DocView, Document As Document, e As JalneVan.FBEventArgs.DocumentClosingEventArgs)
        ''' <summary>
        ''' Parameterless signature; DocView_Refresh_Viewer is raised with no arguments after line
        ''' items are saved and after the indexing form closes.
        ''' </summary>
        Public Delegate Sub DocView_Refresh_ViewerEventHandler()

#End Region

        ''' <summary>
        ''' Shift+Enter and Shift+Escape fall through and do nothing. Escape discards the edit by
        ''' removing and hiding the editor without calling SetText, so the cell keeps its old text.
        ''' </summary>
        Private Sub txtEdit_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
            Log(String.Format("txtEdit_KeyDown: {0}", sw.Elapsed))
            If Not e.Shift() Then
                If e.KeyCode = Keys.Enter Then
                    ' Stops the Enter key from also reaching the editor control as a character or
                    ' a beep.
                    e.SuppressKeyPress = True
                    Try

                        If TypeOf sender Is ComboBox Then
                            Dim ControlToValidate As ComboBox = TryCast(sender, ComboBox)

                            ' The combo's Tag is the edited subitem, and that subitem's Tag is a
                            ' FieldKeyValue, so this yields the Field behind the cell.
                            Dim FieldToValidate As Field = ControlToValidate.Tag.Tag.Fields
                            Dim lastCascadeLevel As Integer = 0
                            ' Picks the displayed cascade field with the highest CascadeLevel. Its
                            ' field Number, not its level, is then compared with the edited
                            ' field's Number.
                            Dim lastCascadeField As Field = (From cascadeField As Field In m_LineItemProject.Fields _
    Where cascadeField.Display = True AndAlso cascadeField.Type = FBEnumerations.FieldType.Cascade _
    Order By cascadeField.CascadeLevel Select cascadeField).LastOrDefault()
                            If Not lastCascadeField Is Nothing Then lastCascadeLevel = lastCascadeField.Number
                            ' Runs the selection-committed cascade handler only for cascade levels
                            ' below the last one, so Enter on an intermediate level refreshes
                            ' dependent levels. The last level has nothing beneath it to refresh.
                            If TypeOf ControlToValidate Is ComboBox AndAlso FieldToValidate.Type = FBEnumerations.FieldType.Cascade AndAlso e.KeyCode = Keys.Enter AndAlso FieldToValidate.Number <> lastCascadeLevel Then
                                Cascade_SelectionChangeCommitted(sender, e)

                            End If
                        End If

                    Catch Ex As Exception

                    End Try

                    ' SetText returns True only when the cell text changed, so a plain Enter on an
                    ' unchanged cell does not mark the document dirty.
                    If SetText(sender) Then
                        m_HasUnsavedData = True
                    End If
                    SetNextColumn(sender)
                ElseIf e.KeyCode = Keys.Escape Then

                    m_LineItemControl.Controls.Remove(sender)
                    sender.Hide()
                End If
            End If
            Log(String.Format("txtEdit_KeyDown end: {0}", sw.Elapsed))
        End Sub


        ''' <summary>
        ''' Finds the row that owns the edited subitem by reference, then opens the editor on the
        ''' next cell to the right. From the last cell it wraps to column 1 of the following row.
        ''' For example, with four subitems, finishing index 1 edits index 2, and finishing index 3
        ''' moves to the next row.
        ''' </summary>
        Private Sub SetNextColumn(sender As Object)
            Log(String.Format("SetNextColumn: {0}", sw.Elapsed))
            Dim LastSubItem As ListViewItem.ListViewSubItem
            ' Project link combos keep their subitem in Tag1 rather than Tag, so the lookup
            ' differs by control type.
            If TypeOf sender Is ProjectLinkComboBox.CustomComboBox Then
                LastSubItem = (CType(CType(sender, ProjectLinkComboBox.CustomComboBox).Tag1, ListViewItem.ListViewSubItem))
            Else
                LastSubItem = sender.Tag
            End If

            Dim LineItem As ListViewItem = Nothing
            ' Scans every row and every subitem with an identity comparison, because a subitem
            ' does not expose its owning row here. The outer check stops the scan once a match is
            ' found.
            For Each li As ListViewItem In m_LineItemControl.lvLineItems.Items
                If LineItem IsNot Nothing Then Exit For
                For index As Integer = 0 To li.SubItems.Count - 1
                    Try
                        If li.SubItems(index) Is LastSubItem Then
                            LineItem = li
                            Exit For
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Next
            ' The subitem can no longer be in the list, for example after the row was removed, in
            ' which case nothing further is edited.
            If LineItem Is Nothing Then Exit Sub

            For index As Integer = 0 To LineItem.SubItems.Count - 1
                Try
                    If LineItem.SubItems(index) Is LastSubItem Then
                        If index = LineItem.SubItems.Count - 1 Then
                            ' This TextBox is never shown. It only carries the row's column-1
                            ' subitem in its Tag, in the shape SetNextRow expects of a sender.
                            Dim NewTextbox As New TextBox
                            NewTextbox.Tag = LineItem.SubItems(1)
                            ' Set before SetNextRow because that call may end in AddNewLineItem,
                            ' which is also preceded by this flag in the Add button handler.
                            m_AddToNextRow = True
                            SetNextRow(NewTextbox)
                        Else
                            ShowEditField(LineItem, LineItem.SubItems(index + 1))
                        End If
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Finds the column index of the sender's subitem, then opens the editor at that same index
        ''' in the row that follows. When there is no following row, or the subitem is not found, a
        ''' new line item is added instead.
        ''' </summary>
        Private Sub SetNextRow(sender As Object)
            Log(String.Format("SetNextRow: {0}", sw.Elapsed))
            Dim LastSubItem As ListViewItem.ListViewSubItem = sender.Tag

            Dim IndexToSelect As Integer = -1
            For Each li As ListViewItem In m_LineItemControl.lvLineItems.Items
                ' The index is recorded while scanning the matching row, so the editor opens on
                ' the next iteration, which is the following row.
                If IndexToSelect <> -1 Then
                    ShowEditField(li, li.SubItems(IndexToSelect))
                    Exit Sub
                End If
                For index As Integer = 0 To li.SubItems.Count - 1
                    Try
                        If li.SubItems(index) Is LastSubItem Then
                            IndexToSelect = index
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Next

            AddNewLineItem()
        End Sub

        ''' <summary>
        ''' Commits the cell, then recomputes the row total as quantity times amount when line-level
        ''' calculation is on. For example, a quantity of "3" and an amount of "2.5" give a total of
        ''' 7.5.
        ''' </summary>
        Private Sub txtEdit_LostFocus(sender As System.Object, e As System.EventArgs)
            Log(String.Format("txtEdit_LostFocus: {0}", sw.Elapsed))

            If SetText(sender) Then
                m_HasUnsavedData = True
            End If
            If m_LineLevelCalculation Then
                If m_FileRelation Is Nothing Then Exit Sub
                ' The Tag is still the edited subitem here, even though SetText has already
                ' removed the control from the list.
                If sender.Tag Is Nothing Then Exit Sub
                Dim LastSubItem As ListViewItem.ListViewSubItem = sender.Tag
                ' The row is located by hit-testing at the subitem's top-left corner rather than
                ' by searching for the subitem.
                Dim CurrentLineItem As ListViewItem = m_LineItemControl.lvLineItems.GetItemAt(LastSubItem.Bounds.X, LastSubItem.Bounds.Y)

                If Not CurrentLineItem Is Nothing Then
                    Dim QtyValue As Double = 0
                    Dim AmtValue As Double = 0
                    Dim TotalValue As Double = 0
                    Dim TotalFieldIndex As Integer = 0

                    ' Starts at 1 because m_LineItemFields is walked in column order, with field
                    ' columns beginning after subitem 0.
                    Dim SubItemIndex As Integer = 1
                    For Each fld As Field In m_LineItemFields
                        If fld.Number = m_FileRelation.LineQuantityField Then
                            ' A blank or non-numeric quantity counts as 0, which makes the total 0
                            ' rather than raising an error.
                            If String.IsNullOrEmpty(CurrentLineItem.SubItems(SubItemIndex).Text) OrElse Not Double.TryParse(CurrentLineItem.SubItems(SubItemIndex).Text, QtyValue) Then
                                QtyValue = 0
                            End If
                        ElseIf fld.Number = m_FileRelation.LineAmountField Then
                            If String.IsNullOrEmpty(CurrentLineItem.SubItems(SubItemIndex).Text) OrElse Not Double.TryParse(CurrentLineItem.SubItems(SubItemIndex).Text, AmtValue) Then
                                AmtValue = 0
                            End If
                        ElseIf fld.Number = m_FileRelation.LineTotalField Then
                            TotalFieldIndex = SubItemIndex
                        End If
                        SubItemIndex += 1
                    Next

                    TotalValue = QtyValue * AmtValue
                    ' A TotalFieldIndex of 0 means no field matched LineTotalField, so no cell is
                    ' overwritten.
                    If IsNumeric(TotalValue) AndAlso TotalFieldIndex > 0 Then
                        CurrentLineItem.SubItems(TotalFieldIndex).Text = TotalValue
                    End If

                End If

            End If
        End Sub

        ''' <summary>
        ''' Stops a pending filter so the timer tick does not rebind a combo that the user has
        ''' already left.
        ''' </summary>
        Sub AutoComplete_CascadeComboBox_Leave(sender As Object, e As EventArgs)
            If tmrCascadeAutoComplete.Enabled Then tmrCascadeAutoComplete.Stop()
        End Sub

        Private Sub AutoComplete_CascadeComboBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
            Dim currentControl As ComboBox = TryCast(sender, ComboBox)
            Dim LastSubItem As ListViewItem.ListViewSubItem = currentControl.Tag
            'Clear the combobox and return the original selection quickly if the user presses a key and removes all the text
            If currentControl.Text = String.Empty Then
                FilterCascadeCombobox(LastSubItem, currentControl)
            Else
                'Else we need to create a timer to allow the user to continue typing and to eventually show a loading indicator
                startTimer(currentControl)
            End If
        End Sub

        ''' <summary>
        ''' When the list holds only the "--No Results Found--" placeholder row, a click rebinds the
        ''' cascade combo to the full cascade data, so the user can choose again.
        ''' </summary>
        Sub Cascade_AutoComplete_ComboBox_Click(sender As Object, e As MouseEventArgs)
            Try
                Dim currentControl As ComboBox = TryCast(sender, ComboBox)
                ' Read before the null check. A non-ComboBox sender therefore fails here, and the
                ' outer Catch absorbs it.
                Dim FieldToValidate As Field = currentControl.Tag.Tag.Fields

                If currentControl IsNot Nothing Then


                    Dim NoResultsFoundExists As Boolean = False
                    ' The placeholder is recognised only when it is the single item, and only if
                    ' the row view has both "Key" and "Visual" columns.
                    If currentControl.Items.Count = 1 Then
                        For Each drv As System.Data.DataRowView In currentControl.Items
                            If FBFunctions.IsValidColumn(drv, "Key") AndAlso FBFunctions.IsValidColumn(drv, "Visual") AndAlso _
                               (drv("Key") = "--No Results Found--" OrElse drv("Value") = "--No Results Found--") Then
                                NoResultsFoundExists = True
                            End If
                        Next

                    End If

                    If NoResultsFoundExists AndAlso FieldToValidate.Type = FBEnumerations.FieldType.Cascade Then

                        ' An empty cascadeDataSets list throws at this index before the Count
                        ' check below runs. The outer Catch absorbs it, so the click has no
                        ' effect.
                        If cascadeDataSets(0).Tables("Table") Is Nothing Then Exit Sub

                        FBFunctions.ClearAndBindCombobox(currentControl)
                        currentControl.DisplayMember = "Visual"
                        currentControl.ValueMember = "Key"
                        If cascadeDataSets.Count > 0 Then
                            ' Filters the combo for the edited subitem, then fills it from the
                            ' shared table with an empty search text.
                            FilterCascadeCombobox(currentControl.Tag, currentControl)

                            FBFunctions.FillCombobox(currentControl, String.Empty, FieldToValidate.Type, cascadeDataSets(0).Tables("Table"), False)

                        End If
                    End If

                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Records the combo on FocusedCascadeCombo, which CascadeTimer_Tick reads, so this must
        ''' run before the tick.
        ''' </summary>
        Private Sub startTimer(currentControl As ComboBox)
            'Set the current control though so that we know which control to work with within the timer
            FocusedCascadeCombo = currentControl

            'Plenty of time to start typing and still appreciate the delay before rebinding
            tmrCascadeAutoComplete.Interval = 3000

            'Start the timer in order to check what the control is doing
            tmrCascadeAutoComplete.Start()
        End Sub

        ''' <summary>
        ''' Runs once per typing pause. It filters the shared cascade rows by the combo text, or
        ''' uses all rows when the text is empty, and then rebinds the combo.
        ''' </summary>
        Sub CascadeTimer_Tick(sender As Object, e As EventArgs) Handles tmrCascadeAutoComplete.Tick
            Dim currentControl As ComboBox = FocusedCascadeCombo
            ' Relies on FocusedCascadeCombo having been set by startTimer. Because this line sits
            ' outside the Try, a failure here is not caught by the message box handler.
            Dim FieldToValidate As Field = currentControl.Tag.Tag.Fields
            Dim enteredText As String = String.Empty

            Try
                If (FieldToValidate IsNot Nothing AndAlso FieldToValidate.Type = FBEnumerations.FieldType.Cascade) Then

                    'We have waited long enough, so stop the timer now
                    tmrCascadeAutoComplete.Stop()
                    ' Stopping here makes each typing pause produce a single rebind. The next
                    ' KeyUp starts the timer again.
                    tmrCascadeAutoComplete.Enabled = False
                    Dim filteredDataset As System.Data.DataSet = Nothing

                    enteredText = currentControl.Text

                    If cascadeDataSets.Count > 0 Then
                        If Not String.IsNullOrEmpty(currentControl.Text) Then
                            ' With no typed text, the shared DataSet itself is used, so the blank
                            ' row inserted below goes into cascadeDataSets(0) and stays there.
                            filteredDataset = FBFunctions.IterateOverComboboxItems(currentControl, cascadeDataSets(0), enteredText)
                        Else
                            filteredDataset = cascadeDataSets(0)
                        End If

                        If Not filteredDataset Is Nothing AndAlso filteredDataset.Tables.Count > 0 Then
                            If Not filteredDataset.Tables("Table") Is Nothing Then
                                If (filteredDataset.Tables.Count > 0) Then
                                    If filteredDataset.Tables("Table").Rows.Count > 0 AndAlso enteredText = String.Empty Then
                                        'If the first row is not already blank then insert a blank row at index 0
                                        If Not IsDBNull(filteredDataset.Tables("Table").Rows(0)(0)) OrElse Not IsDBNull(filteredDataset.Tables("Table").Rows(0)(1)) Then
                                            Dim row As DataRow = filteredDataset.Tables("Table").NewRow()
                                            filteredDataset.Tables("Table").Rows.InsertAt(row, 0)
                                        End If
                                    End If
                                    FBFunctions.ClearAndBindCombobox(currentControl)
                                    currentControl.DisplayMember = "Visual"
                                    currentControl.ValueMember = "Key"
                                    ' The typed text is passed so FillCombobox can restore it
                                    ' after the rebind.
                                    FBFunctions.FillCombobox(currentControl, enteredText, FieldToValidate.Type, filteredDataset.Tables("Table"), False)
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Errors are reported to the user instead of being ignored, unlike the other
                ' cascade handlers.
                MessageBox.Show(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Copies the editor's value into the subitem it is bound to, removes the editor and
        ''' re-caches the line items. Returns True when the displayed text differs from before;
        ''' callers use that to set m_HasUnsavedData.
        ''' </summary>
        Public Function SetText(Ctrl As Control) As Boolean
            Log(String.Format("SetText: {0}", sw.Elapsed))
            Dim LastSubItem As ListViewItem.ListViewSubItem = Ctrl.Tag
            Dim OldText As String = LastSubItem.Text

            If TypeOf Ctrl Is ComboBox Then
                Try
                    Dim FieldToValidate As Field = CType(Ctrl, ComboBox).Tag.Tag.Fields

                    'Tried updating the text of the Subitem with blank.
                    'This was happening when user tries to edit a cascade field in a row whose values has already been entered with a greater number of rows.    
                    If FieldToValidate.Type = FBEnumerations.FieldType.Cascade Then
                        Dim strText As String = String.Empty
                        ' The placeholder text or a missing SelectedValue both leave the cell
                        ' blank, so the placeholder is never stored as data.
                        If CType(Ctrl, ComboBox).Text = "--No Results Found--" OrElse _
                                    CType(Ctrl, ComboBox).SelectedValue Is Nothing Then
                            strText = String.Empty
                        Else
                            strText = CType(Ctrl, ComboBox).Text
                        End If
                        Dim strkey As String = String.Empty
                        ' The stored key follows SelectedValue. It is blank when there is no
                        ' selection or when the selection is the placeholder.
                        If CType(Ctrl, ComboBox).SelectedValue IsNot Nothing AndAlso CType(Ctrl, ComboBox).SelectedValue.ToString = "--No Results Found--" Then
                            strkey = String.Empty
                        ElseIf CType(Ctrl, ComboBox).SelectedValue IsNot Nothing Then
                            strkey = CType(Ctrl, ComboBox).SelectedValue.ToString
                        End If
                        LastSubItem.Text = strText
                        Dim CurrentLookups As FieldKeyValue = LastSubItem.Tag
                        ' Replaces the subitem's FieldKeyValue with one holding the selected key,
                        ' an empty mode and the field's cascade level. This happens even when the
                        ' text is unchanged, so a key-only change returns False.
                        LastSubItem.Tag = New FieldKeyValue(FieldToValidate, strkey, "", FieldToValidate.CascadeLevel)
                    Else
                        'If this is the combobox don't set subitem to empty if text is empty since it was decleared to be empty
                        LastSubItem.Text = CType(Ctrl, ComboBox).Text
                    End If

                Catch
                End Try
            ElseIf TypeOf Ctrl Is ctlProjectLinkCombo Then

                ' Failures reading DisplayText are ignored, which leaves the cell text unchanged.
                Try
                    LastSubItem.Text = CType(Ctrl, ctlProjectLinkCombo).DisplayText
                Catch ex As Exception

                End Try

            Else
                LastSubItem.Text = Ctrl.Text
            End If
            ' Removing the editor here means every commit path also takes the editor off the list.
            m_LineItemControl.Controls.Remove(Ctrl)
            CacheLineItems()
            Return LastSubItem.Text <> OldText
        End Function

#Region "Line Item"

        Private Sub m_LineItemControl_ctlSave(sender As Object, e As EventArgs) Handles m_LineItemControl.ctlSave
            Log(String.Format("m_LineItemControl_ctlSave: {0}", sw.Elapsed))
            ' Saves under the current file's ID, then raises the refresh event so listeners
            ' reload.
            Me.SaveLineItems(m_FileViewer.File.ID)
            RaiseEvent DocView_Refresh_Viewer()
        End Sub

        Private Sub m_LineItemControl_btnDelete_Click(sender As Object, e As EventArgs) Handles m_LineItemControl.ctlDelete
            Log(String.Format("m_LineItemControl_btnDelete_Click: {0}", sw.Elapsed))
            Me.DeleteSelectedLineItems()
        End Sub

        Private Sub m_LineItemControl_btnAdd_Click(sender As Object, e As EventArgs) Handles m_LineItemControl.ctlAdd
            Log(String.Format("m_LineItemControl_btnAdd_Click: {0}", sw.Elapsed))
            ' Set before AddNewLineItem, as in SetNextColumn's wrap to a new row.
            m_AddToNextRow = True
            AddNewLineItem()
        End Sub

        Private Sub m_LineItemControl_btnAdvanceIndexing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_LineItemControl.ctlAdvanceIndexing
            Log(String.Format("m_LineItemControl_btnAdvanceIndexing_Click: {0}", sw.Elapsed))

            ' Clears the annotation, pan and zoom view modes before the indexing form opens.
            Me.btnViewModeAnnotation.Checked = False
            Me.btnViewModePan.Checked = False
            Me.btnViewModeZoom.Checked = False


            ShowAdvanceIndexingForm()
        End Sub

        ''' <summary>
        ''' Only a plain left click opens a cell editor; any Control, Shift or Alt modifier skips
        ''' it.
        ''' </summary>
        Private Sub m_LineItemControl_ctlMouseClick(sender As Object, e As MouseEventArgs) Handles m_LineItemControl.ctlMouseClick
            Log(String.Format("m_LineItemControl_ctlMouseClick: {0}", sw.Elapsed))
            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
            If (Control.ModifierKeys And Keys.Control) > 0 Then Exit Sub
            If (Control.ModifierKeys And Keys.Shift) > 0 Then Exit Sub
            If (Control.ModifierKeys And Keys.Alt) > 0 Then Exit Sub

            Dim li As ListViewItem = m_LineItemControl.lvLineItems.GetItemAt(e.X, e.Y)
            Dim lsi As ListViewItem.ListViewSubItem = li.GetSubItemAt(e.X, e.Y)

            ' A read-only project link cell stays locked only on rows whose Tag converts to a
            ' number above 0. On a new row, where Convert.ToInt64 of a missing Tag gives 0, the
            ' cell remains editable.
            If lsi.Tag IsNot Nothing AndAlso lsi.Tag.GetType Is GetType(ProjectLinkCell) Then
                Dim plc As ProjectLinkCell = lsi.Tag
                If Me.IsControlReadOnly(plc.Field.Number) Then
                    If Convert.ToInt64(li.Tag) > 0 Then
                        Exit Sub
                    End If
                End If
            End If

            ShowEditField(li, lsi)

        End Sub

        Private Sub m_LineItemControl_ctlMouseMove(sender As Object, e As MouseEventArgs) Handles m_LineItemControl.ctlMouseMove
            Log(String.Format("m_LineItemControl_ctlMouseMove: {0}", sw.Elapsed))
            Dim li As ListViewItem = m_LineItemControl.lvLineItems.GetItemAt(e.X, e.Y)
            ' Skips repeated events at the same point, so the hit-test runs only when the pointer
            ' actually moves.
            If LastPosition <> e.Location AndAlso Not li Is Nothing Then
                Dim lsi As ListViewItem.ListViewSubItem = li.GetSubItemAt(e.X, e.Y)

                ' Compares the mode case-insensitively through a late-bound LineItemMode. Project
                ' link cells are excluded because they hold a different Tag type.
                If lsi.Tag IsNot Nothing AndAlso Not TypeOf lsi.Tag Is ProjectLinkCell AndAlso lsi.Tag.LineItemMode.ToString.ToUpper.Equals("VIEW FILE") Then
                    m_LineItemControl.lvLineItems.ShowItemToolTips = True
                    ' The tooltip is set on the whole row, not on the cell, and nothing shown here
                    ' clears it.
                    li.ToolTipText = "View File"
                End If

            End If
            LastPosition = e.Location

        End Sub

#End Region


        ''' <summary>
        ''' Grants the delete right to administrators or to users whose applied group allows file
        ''' deletion. With no line-item project, the previous value is kept.
        ''' </summary>
        Private Sub CheckFileDeleteRight()
            Log(String.Format("CheckFileDeleteRight: {0}", sw.Elapsed))

            If Not m_LineItemProject Is Nothing Then
                Me.m_HasFileDeleteRight = m_FBBusiness.LoggedInUser.Admin OrElse _
                    m_LineItemProject.GetAppliedGroup(m_FBBusiness.LoggedInUser).FileDelete
            End If
            Log(String.Format("CheckFileDeleteRight end: {0}", sw.Elapsed))
        End Sub

        Private Sub Log(Str As String)
        End Sub


#Region "Advance Indexing"

        ''' <summary>
        ''' Opens at most one indexing form at a time. For non-administrators, access is tested
        ''' first by loading the GL and lookup projects, and an FBException on either shows an
        ''' insufficient-permissions message and stops.
        ''' </summary>
        Private Sub ShowAdvanceIndexingForm()

            If m_AdvanceIndexingForm Is Nothing Then

                'check permissions to access advance indexing
                If Not FBBusiness.LoggedInUser.Admin Then

                    Dim gLProject As Project
                    ' An ID of 0 or below means there is no linked project, so nothing is checked
                    ' for it.
                    If m_FileRelation.GLProjectID > 0 Then
                        Try
                            gLProject = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, m_FileRelation.GLProjectID)
                        Catch ex As FBException
                            MessageBox.Show(My.Resources.Viewer_Advance_LineItem_InsufficientPermissions, My.Resources.Viewer_LineItem_AdvanceIndexing, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End Try
                    End If

                    If m_FileRelation.LookupProjectID > 0 Then
                        Dim lookupProject As Project
                        Try
                            lookupProject = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, m_FileRelation.LookupProjectID)
                        Catch ex As FBException
                            MessageBox.Show(My.Resources.Viewer_Advance_LineItem_InsufficientPermissions, My.Resources.Viewer_LineItem_AdvanceIndexing, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End Try
                    End If
                End If

                m_AdvanceIndexingForm = New frmIndexing
                ' Made topmost only while showing and bringing the form to the front, then reset,
                ' so it appears in front once without staying above other windows.
                m_AdvanceIndexingForm.TopMost = True
                ' Fields are loaded before ShowData so the form receives a populated field list.
                m_LineItemProject.Fields.Fill()
                m_AdvanceIndexingForm.ShowData(CType(m_FBBusiness, JalneVan.Business.Standard), m_LineItemProject, m_FileViewer.File, m_FileRelation)
                m_AdvanceIndexingForm.Show()
                m_AdvanceIndexingForm.BringToFront()
                m_AdvanceIndexingForm.TopMost = False

                If Application.OpenForms.Count > 1 Then
                    ' After Show, the new form is the last entry in OpenForms, so the entry before
                    ' it becomes the owner.
                    Dim mainForm As Form = Application.OpenForms(Application.OpenForms.Count - 2)
                    If Not mainForm Is Nothing Then
                        m_AdvanceIndexingForm.Owner = mainForm
                    End If
                End If
            End If
        End Sub

        Private Sub HideAdvanceIndexingForm()
            If Not m_AdvanceIndexingForm Is Nothing Then
                ' Close raises FormClosed, which restores and recalculates the line items and also
                ' clears this reference.
                m_AdvanceIndexingForm.Close()
                m_AdvanceIndexingForm = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Reloads and recalculates the line items the form may have changed, refreshes the index
        ''' panel and notifies listeners. Clearing the reference lets the next request create a new
        ''' form.
        ''' </summary>
        Private Sub m_AdvanceIndexingForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles m_AdvanceIndexingForm.FormClosed
            RestoreLineItems()
            PerformLineCalculation()
            m_FileViewer.UpdateIndexPanelWithFileInfo()
            m_AdvanceIndexingForm = Nothing
            RaiseEvent DocView_Refresh_Viewer()
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Stored in a line-item subitem's Tag. It pairs the cell's field with its key value, a
    ''' line-item mode string and a cascade level.
    ''' </summary>
    Public Class FieldKeyValue
        Private _fld As Field
        Private _KeyValue As String
        Private _lineitemMode As String
        Private _cascadeLevel As Integer
        Public Property CascadeLevel() As Integer
            Get
                Return _cascadeLevel
            End Get
            Set(ByVal value As Integer)
                _cascadeLevel = value
            End Set
        End Property
        Public Property LineItemMode() As String
            Get
                Return _lineitemMode
            End Get
            Set(ByVal value As String)
                _lineitemMode = value
            End Set
        End Property
        ''' <summary>
        ''' Defaults the cascade level to the field's own level, so a Nothing field throws here.
        ''' </summary>
        Public Sub New(_fld As Field, _KeyValue As String, _lineitemMode As String)
            Me.New(_fld, _KeyValue, _lineitemMode, _fld.CascadeLevel)
        End Sub
        ''' <summary>
        ''' SetText uses this overload, passing an empty mode and the field's cascade level.
        ''' </summary>
        Public Sub New(_fld As Field, _KeyValue As String, _lineitemMode As String, _cascadeLevel As Integer)
            Fields = _fld
            KeyValue = _KeyValue
            LineItemMode = _lineitemMode
            CascadeLevel = _cascadeLevel
        End Sub
        Public Property KeyValue() As String
            Get
                Return _KeyValue
            End Get
            Set(ByVal value As String)
                _KeyValue = value
            End Set
        End Property
        Public Property Fields() As Field
            Get
                Return _fld
            End Get
            Set(ByVal value As Field)
                _fld = value
            End Set
        End Property
    End Class

End Namespace
