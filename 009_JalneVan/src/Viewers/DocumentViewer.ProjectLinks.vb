' Builds the line item grid for a linked project and handles its inline editors, caching and
' validation. SetupLineItemIndexing makes one list view column per displayed field and keeps an
' editor control in each column header's Tag. Project link cells use a custom combo that
' ShowProjectLinkCombo places over the cell, FillProjectLinkCombo and CustomComboBox1_FilterList1
' fill, and SetProjectLinkText commits into a ProjectLinkCell in the sub-item's Tag. Every commit
' calls CacheLineItems, which rebuilds m_CacheLineItems from the grid rows; isValidData then
' checks that cache. Column 0 is always a placeholder, so field column LC maps to
' m_LineItemFields(LC - 1), and ProjectLinkIsOpen is shared by the dropdown and focus handlers.
Imports JalneVan.Core.Models
Imports FBDiagramDesigner.Classes
Imports JalneVan.Extensions
Imports HiQPdf
Imports HiQPdf.DataTransfer
Imports System.ComponentModel
Imports JalneVan.FBInterop
Imports JalneVan.PDF
Imports log4net
Imports JalneVan.Configuration
Imports JalneVan.Interfaces.Models
Imports JalneVan.FBInterop.Interfaces
Imports JalneVan.FBInterop.Objects
Imports ProjectLink
Imports System.Xml.Serialization

Namespace Viewers

    Partial Public Class DocumentViewer
        Inherits BaseViewer
        Implements Interfaces.Viewers.iDocumentViewer
        Implements Interfaces.Viewers.iViewerEvents


#Region " Line Item Indexing "
        ''' <summary>
        ''' Clears and rebuilds the grid for LIProject, or hides the line item control when it is
        ''' Nothing. Column 0 is always a placeholder, either an auto-sized view-file column or a
        ''' zero-width one, so field columns start at index 1. CacheLineItems relies on this when it
        ''' reads m_LineItemFields(LC - 1).
        ''' </summary>
        Private Sub SetupLineItemIndexing(ByVal LIProject As Project)
            Log($"SetupLineItemIndexing: {sw.Elapsed}")
            Me.m_LineItemProject = LIProject

            Me.m_LineItemControl.lvLineItems.Columns.Clear()
            Me.m_LineItemControl.lvLineItems.Items.Clear()

            If LIProject Is Nothing Then
                Me.m_LineItemControl.Hide()
            Else

                Me.m_LineItemControl.lblHeader.Text = String.Format(My.Resources.Viewer_LineItem_Header_RelatedIndexing, Me.m_LineItemProject.Name)

                ' The cache is switched off before Fill, and the fields are then sorted by Order
                ' and then Number, so that sort sets both the column order and the order of
                ' m_LineItemFields.
                Me.m_LineItemProject.Fields.Filter.Cache = False
                Me.m_LineItemProject.Fields.Fill()
                Me.m_LineItemProject.Fields.Sort("Order,Number")

                ' Holds only displayed fields, in the same order as the columns added in the loop
                ' below, so list position and column index stay in step.
                m_LineItemFields = New List(Of Field)
                For Each fld As Field In m_LineItemProject.Fields
                    If fld.Display Then m_LineItemFields.Add(fld)
                Next

                'We need to add a place holder column for the View File Column
                If m_FileRelation.OpenFileViewer Then
                    ' A width of -2 sizes the column to its header. It is then resized to its
                    ' content, and the "VIEWFILE" tag marks it as the view-file column.
                    Dim lineItemColumnPlaceHolder As ColumnHeader = m_LineItemControl.lvLineItems.Columns.Add("", -2, HorizontalAlignment.Left)
                    lineItemColumnPlaceHolder.Tag = "VIEWFILE"
                    m_LineItemControl.lvLineItems.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
                Else
                    ' A zero-width column keeps field columns at index 1 even when no file viewer
                    ' column is shown.
                    m_LineItemControl.lvLineItems.Columns.Add("", 0, HorizontalAlignment.Left)
                End If

                'Set our applied Group Object for our Project
                Me.LItemAppliedGroup = Me.m_LineItemProject.GetAppliedGroup(Me.m_FBBusiness.LoggedInUser)
                ' Field securities must be filled before the column loop, because
                ' IsControlReadOnly reads them for every field.
                Me.LItemAppliedGroup.FieldSecurities.Fill()

                'Returns the largest Cascade Field Level and sets it to the MinLevel
                Dim MinLevel = Me.m_LineItemProject.Fields.Cast(Of Field) _
                    .Where(Function(cascadeField) cascadeField.Display AndAlso cascadeField.Type = FBEnumerations.FieldType.Cascade) _
                    .OrderBy(Function(cascadeField) cascadeField.CascadeLevel) _
                    .Select(Function(cascadeField) cascadeField) _
                    .LastOrDefault()

                ' Picks the displayed cascade field with the highest CascadeLevel, which is the
                ' last after the ascending sort. For example, levels 1, 2 and 3 on fields 7, 9 and
                ' 12 give 12. With no displayed cascade field the result is 0.
                Dim LargestCascadeNumber As Integer = If(MinLevel IsNot Nothing, MinLevel.Number, 0)

                For Each fld As Field In Me.m_LineItemProject.Fields
                    If fld.Display Then


                        ' Each displayed field gets a 150-pixel column, and the column's Tag later
                        ' holds that column's editor control.
                        Dim tmpColumn As ColumnHeader = Me.m_LineItemControl.lvLineItems.Columns.Add(fld.Name, 150, HorizontalAlignment.Left)
                        Dim tmpText As TextBox
                        'Set ReadOnly if set in AppliedGroup
                        If Me.IsControlReadOnly(fld.Number) AndAlso fld.Type <> FBEnumerations.FieldType.ProjectLink Then
                            tmpText = New TextBox()
                            tmpColumn.Tag = tmpText
                            tmpText.ReadOnly = True
                            AddHandler tmpText.KeyDown, AddressOf txtEdit_KeyDown
                            AddHandler tmpText.LostFocus, AddressOf txtEdit_LostFocus
                            Continue For
                        End If

                        Select Case fld.Type
                            Case FBEnumerations.FieldType.ProjectLink
                                Dim tmpCombo As New ProjectLinkComboBox.CustomComboBox
                                tmpCombo.Left = 5
                                tmpCombo.Width = 250
                                tmpCombo.Visible = True
                                ' The Tag holds a ProjectLinkUtilClass that FillProjectLinkCombo
                                ' and the FilterList handler cast back to reach the field and its
                                ' ProjectLinkID.
                                tmpCombo.Tag = New ProjectLinkUtilClass(fld, String.Empty)
                                tmpCombo.Name = NameOf(Field) & fld.Number.ToString()
                                tmpCombo.ClearFilterBoxOnOpen = True
                                tmpCombo.EnableEnterKey = False
                                AddHandler tmpCombo.KeyDown, AddressOf ProjectLinkEdit_KeyDown
                                AddHandler tmpCombo.LostFocus, AddressOf ProjectLink_LostFocus
                                AddHandler tmpCombo.DropDown, AddressOf ProjectLink_DropDown
                                AddHandler tmpCombo.DropDownClosed, AddressOf ProjectLinkDropdown_Close
                                ' Initial fill with no selection and no cell. The fetched file
                                ' collection is stored in Tag2, so later fills for this combo
                                ' reuse it instead of fetching again.
                                FillProjectLinkCombo(tmpCombo, String.Empty, Nothing)
                                tmpColumn.Tag = tmpCombo
                            Case FBEnumerations.FieldType.OptionList
                                Dim tmpCombo As New ComboBox()
                                For Each O As String In fld.FieldOptions
                                    tmpCombo.Items.Add(O)
                                Next
                                ' The blank entry at index 0 lets the user clear the value.
                                tmpCombo.Items.Insert(0, String.Empty)
                                tmpColumn.Tag = tmpCombo
                                AddHandler tmpCombo.KeyDown, AddressOf txtEdit_KeyDown
                                AddHandler tmpCombo.LostFocus, AddressOf txtEdit_LostFocus
                            Case FBEnumerations.FieldType.Cascade
                                'Support cascading fields in line items
                                Dim tmpCombo As New ComboBox With {
                                    .DropDownStyle = ComboBoxStyle.DropDown,
                                    .Left = 5,
                                    .Tag = fld 'Set Field in Tag for our Cascade Functions
                                }
                                ' The name combines the field number and cascade level. The Tag
                                ' holds the Field itself for the cascade handlers.
                                tmpCombo.Name = NameOf(Field) & fld.Number.ToString() & "_CascadeLevel" & fld.CascadeLevel
                                tmpColumn.Tag = tmpCombo
                                AddHandler tmpCombo.KeyDown, AddressOf txtEdit_KeyDown
                                AddHandler tmpCombo.LostFocus, AddressOf txtEdit_LostFocus
                                AddHandler tmpCombo.Click, AddressOf Cascade_AutoComplete_ComboBox_Click

                                ' The field with the deepest cascade level gets no
                                ' SelectionChangeCommitted handler; every other cascade column
                                ' does.
                                If fld.Number <> LargestCascadeNumber Then
                                    AddHandler tmpCombo.SelectionChangeCommitted, AddressOf Cascade_SelectionChangeCommitted
                                End If

                                AddHandler tmpCombo.KeyUp, AddressOf AutoComplete_CascadeComboBox_KeyUp
                                AddHandler tmpCombo.Leave, AddressOf AutoComplete_CascadeComboBox_Leave

                            Case Else
                                Dim tmpText2 As New TextBox()
                                tmpColumn.Tag = tmpText2
                                ' Only generic text columns get the KeyPress handler; read-only,
                                ' option list and cascade editors do not.
                                AddHandler tmpText2.KeyPress, AddressOf txtEdit_KeyPress
                                AddHandler tmpText2.KeyDown, AddressOf txtEdit_KeyDown
                                AddHandler tmpText2.LostFocus, AddressOf txtEdit_LostFocus
                        End Select


                    End If
                Next


                Me.m_LineItemControl.Show()

                'Review user write permissions.  If they can't write, then
                'look at all buttons to disable anything that might not jive.
                If m_FileViewer.File.LockedBy <> 0 Then
                    m_LineItemControl.btnSaveLineItems.Enabled = False
                    m_LineItemControl.btnDelLineItem.Enabled = False
                    m_LineItemControl.btnAdvanceIndexing.Enabled = False
                    m_LineItemControl.btnAddLineItem.Enabled = False
                Else
                    m_LineItemControl.btnSaveLineItems.Enabled = True
                    m_LineItemControl.btnDelLineItem.Enabled = True
                    m_LineItemControl.btnAdvanceIndexing.Enabled = True
                    m_LineItemControl.btnAddLineItem.Enabled = True
                End If

                'Center our Calculation Result in the panel.
                Me.m_LineItemControl.pnlLineCalculation.Left = ((Me.m_LineItemControl.Panel4.Width / 2) - (Me.m_LineItemControl.pnlLineCalculation.Width / 2))
            End If

            Log($"SetupLineItemIndexing end: {sw.Elapsed}")

        End Sub

        ''' <summary>
        ''' Raised while the list is open, so ProjectLink_LostFocus does not commit and remove the
        ''' editor while the user is still choosing.
        ''' </summary>
        Private Sub ProjectLink_DropDown(pSender As Object, e As EventArgs)
            ProjectLinkIsOpen = True
        End Sub

        Private Sub ProjectLink_LostFocus(pSender As Object, e As EventArgs)
            If Not ProjectLinkIsOpen Then
                ' Focus lost with the list closed commits the selection and removes the editor
                ' from the form.
                SetProjectLinkText(DirectCast(pSender, Control), True)
            End If
        End Sub

        Private Sub ProjectLinkDropdown_Close(pSender As Object, e As EventArgs)
            ' Commits without removing the editor, and marks unsaved data only when the cell's
            ' visible text actually changed.
            If SetProjectLinkText(DirectCast(pSender, Control), False) Then
                Me.m_HasUnsavedData = True
            End If
            ProjectLinkIsOpen = False
            ' Turns off OpenDropdownOnFocus so the Focus call below does not reopen the list that
            ' was just closed.
            DirectCast(pSender, ProjectLinkComboBox.CustomComboBox).OpenDropdownOnFocus = False
            DirectCast(pSender, ProjectLinkComboBox.CustomComboBox).Focus()
        End Sub

        ''' <summary>
        ''' Overlays the project link combo on one grid cell. Tag1 keeps the sub-item so
        ''' SetProjectLinkText knows which cell to write, and SI.Tag is expected to hold that cell's
        ''' ProjectLinkCell.
        ''' </summary>
        Private Sub ShowProjectLinkCombo(ByVal projectLinkControl As ProjectLinkComboBox.CustomComboBox, ByVal L As ListViewItem, ByVal SI As ListViewItem.ListViewSubItem)
            Dim SubItemBounds As Rectangle = SI.Bounds
            projectLinkControl.Tag1 = SI
            projectLinkControl.ClearFilterBoxOnOpen = True
            projectLinkControl.SelectedIndexInList = 0
            projectLinkControl.OpenDropdownOnFocus = True
            projectLinkControl.EnableEnterKey = False

            Dim plCell As ProjectLinkCell = DirectCast(SI.Tag, ProjectLinkCell)

            'Set the project link cell's current selected text as the filter value
            Dim previousFilterValue As String = String.Empty

            ' The cell's current key comes from the item chosen in this session first, and
            ' otherwise from the originally loaded linked file.
            If plCell.selectedItem IsNot Nothing Then
                previousFilterValue = plCell.selectedItem.KeyValue
            ElseIf plCell.projectLinkFile IsNot Nothing Then
                previousFilterValue = plCell.projectLinkFile.KeyValue
            End If

            ' When the key is among the loaded files, FillProjectLinkCombo moves
            ' SelectedIndexInList to it. Otherwise it stays at the 0 set above.
            FillProjectLinkCombo(projectLinkControl, previousFilterValue, plCell)


            'Check if our items were cleared

            If (projectLinkControl.SelectedIndexInList = 0) AndAlso plCell.selectedItem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(previousFilterValue) Then

                'Add Original Selected Item
                projectLinkControl.CustomDropDownItems.Add(plCell.selectedItem)
                ' The original item is appended at the end so the current value stays selectable
                ' even when it is outside the loaded list. For example, a blank item plus 50 files
                ' puts it at index 51.
                projectLinkControl.SelectedIndexInList = projectLinkControl.CustomDropDownItems.Count - 1

                'Add Original Selected Item as Control's Datasource
                projectLinkControl.DisplayMember = "KeyVisualValue"
                projectLinkControl.ValueMember = "KeyValue"
                ' Items holds only the single shown value, while the full choice list lives in
                ' CustomDropDownItems.
                projectLinkControl.Items.Clear()
                projectLinkControl.Items.Add(plCell.selectedItem)
                projectLinkControl.SelectedIndex = 0

            End If


            Dim projectLinkCtl As Control = projectLinkControl
            projectLinkCtl.Name = "ProjectLink"

            If projectLinkCtl IsNot Nothing Then

                Try
                    Dim subItmIdx As Integer = 0
                    Dim L1 As ListViewItem = Me.m_LineItemControl.lvLineItems.GetItemAt(SI.Bounds.X, SI.Bounds.Y)
                    Integer.TryParse(L1.Tag, subItmIdx)

                    ' The combo is added to the line item control, so its Top is offset by the
                    ' list view's Top to sit over the cell.
                    Me.m_LineItemControl.Controls.Add(projectLinkCtl)
                    projectLinkControl.Top = SubItemBounds.Top + Me.m_LineItemControl.lvLineItems.Top
                    projectLinkControl.Left = SubItemBounds.Left
                    projectLinkControl.Width = SubItemBounds.Width
                    projectLinkControl.Height = SubItemBounds.Height

                    projectLinkControl.Show()
                    projectLinkControl.BringToFront()
                    projectLinkControl.Focus()
                    ' Removing before adding keeps exactly one FilterList subscription, even when
                    ' the same combo is shown over many cells.
                    RemoveHandler projectLinkControl.FilterList, AddressOf CustomComboBox1_FilterList1
                    AddHandler projectLinkControl.FilterList, AddressOf CustomComboBox1_FilterList1

                Catch ex As Exception
                End Try

            End If
        End Sub


        ''' <summary>
        ''' Enter commits the cell and moves to the next column, and Escape removes the editor
        ''' without committing. Both keys are ignored while Shift is held.
        ''' </summary>
        Private Sub ProjectLinkEdit_KeyDown(pSender As Object, e As KeyEventArgs)
            Log($"ProjectLinkEdit_KeyDown: {sw.Elapsed}")
            ' handle enter and escape keys
            If Not e.Shift Then
                If e.KeyCode = Keys.Return Then
                    e.SuppressKeyPress = True
                    Try
                        ' Uses the default removeControl = True, so the editor is taken off the
                        ' form before SetNextColumn runs.
                        SetProjectLinkText(DirectCast(pSender, Control))
                        SetNextColumn(pSender)
                    Catch

                    End Try

                ElseIf e.KeyCode = Keys.Escape Then
                    Me.m_LineItemControl.Controls.Remove(DirectCast(pSender, Control))
                    pSender.Hide()
                End If
            End If

            Log($"txtEdit_KeyDown end: {sw.Elapsed}")
        End Sub
        ''' <summary>
        ''' Copies the chosen item's visual value into the cell and stores the item, filter text and
        ''' filtered files in the cell's ProjectLinkCell. If nothing is selected, the cast yields
        ''' Nothing, reading it raises an exception that is caught, and the cell keeps its text.
        ''' Returns True only when the displayed text changed.
        ''' </summary>
        Public Function SetProjectLinkText(Ctrl As Control, Optional removeControl As Boolean = True) As Boolean
            Log($"SetText: {sw.Elapsed}")
            Dim projectLinkCombo As ProjectLinkComboBox.CustomComboBox = DirectCast(Ctrl, ProjectLinkComboBox.CustomComboBox)
            Dim SI As ListViewItem.ListViewSubItem = DirectCast(projectLinkCombo.Tag1, ListViewItem.ListViewSubItem)
            Dim currentValue As String = SI.Text
            Try
                Dim selectedItem As ProjectLinkComboBox.DropDownItem = DirectCast(projectLinkCombo.SelectedItem, ProjectLinkComboBox.DropDownItem)


                SI.Text = selectedItem.KeyVisualValue

                Dim plCell As ProjectLinkCell = DirectCast(SI.Tag, ProjectLinkCell)

                If plCell Is Nothing Then
                    plCell = New ProjectLinkCell()
                    plCell.projectLinkFile = Nothing
                    plCell.field = Nothing
                    plCell.selectedItem = selectedItem
                Else
                    plCell.selectedItem = selectedItem
                End If

                ' Saving the filter lets FillProjectLinkCombo's first branch restore the same
                ' filtered list when this cell is edited again.
                plCell.filterValue = projectLinkCombo.FilterValue
                plCell.filterFiles = projectLinkCombo.FilterFiles
                SI.Tag = plCell
            Catch ex As Exception

            End Try
            If removeControl Then
                Me.m_LineItemControl.Controls.Remove(Ctrl)
            End If
            ' Re-caching after every commit keeps m_CacheLineItems in step with the grid before
            ' validation or save.
            CacheLineItems()
            Return SI.Text <> currentValue
        End Function

        ''' <summary>
        ''' Rebuilds the choice list from one of three sources, in order: the cell's saved filtered
        ''' files with its filter text, the combo's cached Tag2 collection, or a fresh fetch stored
        ''' into Tag2. The list is always a blank item followed by one item per file. For example,
        ''' selectedValue "A2" with files A1, A2 and A3 sets SelectedIndexInList to 2.
        ''' </summary>
        Private Sub FillProjectLinkCombo(ByRef projectLinkCombo As ProjectLinkComboBox.CustomComboBox, selectedValue As String, plCell As ProjectLinkCell)

            Try
                Dim ProjectLinkUtil As ProjectLinkUtilClass = DirectCast(projectLinkCombo.Tag, ProjectLinkUtilClass)

                Dim projectLinkProject As Project = DirectCast(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectLinkUtil.Fld.ProjectLinkID), Project)
                projectLinkProject.Fields.Fill()

                Dim keyField As Integer = projectLinkProject.Fields.KeyVisualField.Number

                'Get linked files
                Dim filterFiles As FileCollection = Nothing
                Dim filterValue As String = String.Empty

                'check if we have filtered files saved in the Project Link Cell
                If plCell IsNot Nothing AndAlso plCell.filterFiles IsNot Nothing Then

                    filterValue = plCell.filterValue
                    filterFiles = plCell.filterFiles

                ElseIf projectLinkCombo IsNot Nothing AndAlso projectLinkCombo.Tag2 IsNot Nothing Then

                    'Check if our ComboBox already has all files
                    filterFiles = DirectCast(projectLinkCombo.Tag2, FileCollection)

                Else

                    filterFiles = ProjectLinkUtil.Fld.GetProjectLinkFiles(m_FBBusiness, 0, "", False, 1, 50, "", True)
                    projectLinkCombo.Tag2 = filterFiles

                End If


                projectLinkCombo.CustomDropDownItems.Clear()
                ' Turned off so the filter text restored below is not wiped when the list opens.
                projectLinkCombo.ClearFilterBoxOnOpen = False
                projectLinkCombo.FilterValue = filterValue

                'Add one empty item in dropdown
                Dim emptyDDItem As New ProjectLinkComboBox.DropDownItem()
                emptyDDItem.KeyValue = String.Empty
                emptyDDItem.KeyVisualValue = String.Empty
                projectLinkCombo.CustomDropDownItems.Add(emptyDDItem)

                Dim isSelectedValueFound As Boolean = False

                ' The selection is cleared first, so when no file key matches selectedValue the
                ' combo is left with nothing selected.
                projectLinkCombo.SelectedItem = Nothing

                For Each ff As File In filterFiles

                    Dim DDI As New ProjectLinkComboBox.DropDownItem

                    DDI.KeyValue = ff.KeyValue
                    DDI.KeyVisualValue = ff.GetKeyVisualMaskValue

                    projectLinkCombo.CustomDropDownItems.Add(DDI)

                    ' A match also makes that item the combo's single displayed entry, so the
                    ' closed combo shows the current value.
                    If ff.KeyValue = selectedValue Then

                        projectLinkCombo.SelectedIndexInList = projectLinkCombo.CustomDropDownItems.Count - 1

                        'Add Original Selected Item as Control's Datasource
                        projectLinkCombo.DisplayMember = "KeyVisualValue"
                        projectLinkCombo.ValueMember = "KeyValue"
                        projectLinkCombo.Items.Clear()
                        projectLinkCombo.Items.Add(DDI)
                        projectLinkCombo.SelectedIndex = 0

                    End If
                Next

            Catch ex As Exception
                Throw ex
            End Try


        End Sub


        ''' <summary>
        ''' Shows the item whose key equals fieldValue, falling back to the blank entry. If neither
        ''' exists, the combo is left unchanged.
        ''' </summary>
        Private Sub SelectProjectLinkCombo(ByRef comboBox As ProjectLinkComboBox.CustomComboBox, fieldValue As String)

            Try

                Dim firstMatchingItem As ProjectLinkComboBox.DropDownItem = comboBox.CustomDropDownItems.Cast(Of ProjectLinkComboBox.DropDownItem) _
                       .Where(Function(x) x.KeyValue = fieldValue).FirstOrDefault

                'Check if we have a needed value in our options
                If firstMatchingItem Is Nothing Then
                    firstMatchingItem = comboBox.CustomDropDownItems.Cast(Of ProjectLinkComboBox.DropDownItem) _
                        .Where(Function(x) x.KeyValue = String.Empty).FirstOrDefault
                End If

                If firstMatchingItem IsNot Nothing Then
                    comboBox.DisplayMember = "KeyVisualValue"
                    comboBox.ValueMember = "KeyValue"
                    comboBox.Items.Clear()
                    comboBox.Items.Add(firstMatchingItem)
                    comboBox.SelectedIndex = 0
                End If

            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Refilters while the user types. Non-empty search text fetches matching files, and empty
        ''' text reuses the Tag2 collection. The blank entry is added only for an empty search or
        ''' zero matches, so a search with results lists only the matches.
        ''' </summary>
        Private Sub CustomComboBox1_FilterList1(sender As Object, e As ProjectLinkComboBox.ItemEventArgs)
            Try
                If (Not TypeOf sender Is ProjectLinkComboBox.CustomComboBox) Then Return

                Dim projectLinkCombo As ProjectLinkComboBox.CustomComboBox = DirectCast(sender, ProjectLinkComboBox.CustomComboBox)
                Dim ProjectLinkUtil As ProjectLinkUtilClass = DirectCast(projectLinkCombo.Tag, ProjectLinkUtilClass)
                Dim projectLinkProject As Project = DirectCast(Me.FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectLinkUtil.Fld.ProjectLinkID), Project)
                projectLinkProject.Fields.Fill()
                Dim keyField As Integer = projectLinkProject.Fields.KeyVisualField.Number

                Dim filterFiles As FileCollection = Nothing

                If Not String.IsNullOrEmpty(e.SearchText) Then
                    filterFiles = ProjectLinkUtil.Fld.GetProjectLinkFiles(Me.FBBusiness, 0, e.SearchText, False, 1, 50, "", True)
                Else
                    filterFiles = DirectCast(projectLinkCombo.Tag2, FileCollection)
                End If


                projectLinkCombo.CustomDropDownItems.Clear()
                If String.IsNullOrEmpty(e.SearchText) OrElse filterFiles.Count = 0 Then

                    'Add one empty item in dropdown
                    Dim emptyDDItem As New ProjectLinkComboBox.DropDownItem()
                    emptyDDItem.KeyValue = String.Empty
                    emptyDDItem.KeyVisualValue = String.Empty
                    projectLinkCombo.CustomDropDownItems.Add(emptyDDItem)

                End If


                If filterFiles.Count > 0 Then

                    'Save filtered files to the selected Item's tag
                    projectLinkCombo.FilterFiles = filterFiles

                    For Each ff As File In filterFiles

                        Dim DDI As New ProjectLinkComboBox.DropDownItem

                        DDI.KeyValue = ff.KeyValue
                        DDI.KeyVisualValue = ff.GetKeyVisualMaskValue

                        projectLinkCombo.CustomDropDownItems.Add(DDI)

                    Next

                End If

            Catch ex As Exception
                Throw ex
            End Try


        End Sub



        ''' <summary>
        ''' Admins are never read-only. Other users get a read-only field when any of the applied
        ''' group's field securities for that field number has AccessRights equal to 2.
        ''' </summary>
        Private Function IsControlReadOnly(ByVal fieldNumber As Integer) As Boolean
            If Not Me.m_FBBusiness.LoggedInUser.Admin Then
                For Each lFld As FieldSecurity In Me.LItemAppliedGroup.FieldSecurities
                    If lFld.FieldNumber = fieldNumber Then
                        If lFld.AccessRights = 2 Then Return True
                    End If
                Next
            End If
            Return False
        End Function
        ''' <summary>
        ''' Rebuilds m_CacheLineItems with one File per grid row. FileID comes from the row Tag and
        ''' is 0 for untagged rows. Column 0 is skipped, and columns beyond the count of
        ''' m_LineItemFields are ignored. Each value is read according to the editor type in the
        ''' column Tag.
        ''' </summary>
        Private Sub CacheLineItems()

            Log($"CacheLineItems: {sw.Elapsed}")

            Dim mRemoteID As Long

            Dim TempCache As New FileCollection


            If Me.m_LineItemControl.lvLineItems.Items.Count > 0 Then

                For Each LItm As ListViewItem In Me.m_LineItemControl.lvLineItems.Items
                    Dim lFile As New File
                    lFile.RemoteID = mRemoteID
                    If LItm.Tag Is Nothing Then
                        lFile.FileID = 0
                    Else
                        lFile.FileID = CLng(LItm.Tag.ToString)
                    End If
                    For LC As Integer = 1 To Me.m_LineItemControl.lvLineItems.Columns.Count - 1
                        If Me.m_LineItemFields.Count >= LC Then
                            Dim _fld As Object = Me.m_LineItemControl.lvLineItems.Columns(LC).Tag
                            If (TypeOf (_fld) Is ctlProjectLinkCombo) Then
                                ' These columns store a key derived from the cell text through
                                ' GetKeyValue rather than the text itself.
                                lFile.Field(Me.m_LineItemFields(LC - 1).Number) = GetKeyValue(_fld, LItm.SubItems(LC).Text)

                            ElseIf (TypeOf (_fld) Is ComboBox AndAlso Me.m_LineItemFields(LC - 1).Type = FBEnumerations.FieldType.Cascade) Then

                                ' Cascade cells keep their key in a FieldKeyValue in the sub-item
                                ' Tag, so the shown text is not saved. A cell with no tag saves an
                                ' empty value.
                                Dim fieldKeyValue As FieldKeyValue = DirectCast(LItm.SubItems(LC).Tag, FieldKeyValue)
                                If (fieldKeyValue IsNot Nothing) Then
                                    lFile.Field(Me.m_LineItemFields(LC - 1).Number) = fieldKeyValue.KeyValue.ToString()
                                Else
                                    lFile.Field(Me.m_LineItemFields(LC - 1).Number) = String.Empty
                                End If

                            ElseIf (TypeOf (_fld) Is ProjectLinkComboBox.CustomComboBox) Then
                                Dim SI As ListViewItem.ListViewSubItem = LItm.SubItems(LC)
                                Dim plCell As ProjectLinkCell = DirectCast(SI.Tag, ProjectLinkCell)

                                If plCell Is Nothing Then
                                    plCell = New ProjectLinkCell()
                                    plCell.projectLinkFile = Nothing
                                    plCell.field = Nothing
                                    plCell.selectedItem = Nothing
                                End If

                                ' The item chosen in this session wins over the originally loaded
                                ' linked file. When neither is present, the field is not assigned
                                ' for this row.
                                If plCell.selectedItem IsNot Nothing Then
                                    lFile.Field(Me.m_LineItemFields(LC - 1).Number) = plCell.selectedItem.KeyValue

                                ElseIf plCell.projectLinkFile IsNot Nothing Then
                                    lFile.Field(Me.m_LineItemFields(LC - 1).Number) = plCell.projectLinkFile.KeyValue

                                End If

                            Else

                                ' Every other column saves the visible cell text as is.
                                lFile.Field(Me.m_LineItemFields(LC - 1).Number) = LItm.SubItems(LC).Text

                            End If
                        End If
                    Next
                    TempCache.Add(lFile)
                Next
            End If
            ' The cache is replaced only when at least one row was read, so an empty grid leaves
            ' the previous cache in place.
            If TempCache.Count > 0 Then
                Me.m_CacheLineItems.Clear()
                Me.m_CacheLineItems = TempCache
            End If

            Log($"CacheLineItems End: {sw.Elapsed}")

        End Sub
        ''' <summary>
        ''' Checks each cached row field by field: minimum length, maximum length, required, then
        ''' number or date format. The first failure shows a message and stops all checking. With
        ''' newFilesOnly, rows that already have a FileID above 0 are skipped. For example, with
        ''' MinLen 3 and MaxLen 5, "ab" fails the minimum, "abcdef" fails the maximum, and "" passes
        ''' both length checks but fails if Required.
        ''' </summary>
        Private Function isValidData(Optional ByVal newFilesOnly As Boolean = False) As Boolean
            Log($"isValidData: {sw.Elapsed}")
            Dim Result As Boolean = True

            Dim validMinMaxLengths As Boolean
            Dim Len As Integer
            Dim MinLen As Integer
            Dim MaxLen As Integer

            Dim Msg As String = String.Empty
            For Each F As File In Me.m_CacheLineItems
                ' loop through the fields in the proj
                For FC As Integer = 0 To Me.m_LineItemFields.Count - 1
                    ' Length rules apply only when MinLen or MaxLen is nonzero.
                    validMinMaxLengths = Me.m_LineItemFields(FC).MinLen <> 0 Or Me.m_LineItemFields(FC).MaxLen <> 0
                    Len = F.Field(Me.m_LineItemFields(FC).Number).Length
                    MinLen = CInt(Me.m_LineItemFields(FC).MinLen)
                    MaxLen = CInt(Me.m_LineItemFields(FC).MaxLen)

                    If newFilesOnly Then
                        If F.FileID > 0 Then
                            Continue For
                        End If
                    End If

                    ' Empty values skip the length checks; only the Required check catches them.
                    If Len > 0 Then
                        If validMinMaxLengths AndAlso Len < MinLen Then
                            Msg &= Me.m_LineItemFields(FC).Name & " has a Minimum length of " & MinLen.ToString
                            MessageBox.Show(Msg, "Error Saving File", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Result = False
                            Exit For
                        End If
                    End If

                    If Len > 0 Then
                        ' A MaxLen of 0 means no maximum even when MinLen is set.
                        If validMinMaxLengths AndAlso MaxLen > 0 AndAlso Len > MaxLen Then
                            Msg &= Me.m_LineItemFields(FC).Name & " has a Maximum length of " & MaxLen.ToString
                            MessageBox.Show(Msg, "Error Saving File", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Result = False
                            Exit For
                        End If
                    End If

                    If Me.m_LineItemFields(FC).Required AndAlso F.Field(Me.m_LineItemFields(FC).Number).ToString.Trim = String.Empty Then
                        MessageBox.Show("Field " & Me.m_LineItemFields(FC).Name & " is required.", "Field " & Me.m_LineItemFields(FC).Name & " is required.", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Result = False
                        Exit For
                    End If


                    ' Non-empty Number fields must pass IsNumeric, and non-empty DateField fields
                    ' must pass IsDate. Other types get no format check.
                    If Me.m_LineItemFields(FC).Type = FBEnumerations.FieldType.Number AndAlso F.Field(Me.m_LineItemFields(FC).Number).ToString <> String.Empty Then
                        If Not IsNumeric(F.Field(Me.m_LineItemFields(FC).Number).ToString) Then
                            MessageBox.Show("Invalid number value in field " & Me.m_LineItemFields(FC).Name & ".", "Invalid number value", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Result = False
                            Exit For
                        End If
                    ElseIf Me.m_LineItemFields(FC).Type = FBEnumerations.FieldType.DateField AndAlso F.Field(Me.m_LineItemFields(FC).Number).ToString <> String.Empty Then
                        If Not Information.IsDate(F.Field(Me.m_LineItemFields(FC).Number).ToString) Then
                            MessageBox.Show("Invalid date value in field " & Me.m_LineItemFields(FC).Name & ".", "Invalid date value", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Result = False
                            Exit For
                        End If
                    End If

                Next FC
                ' Exit For above only leaves the field loop, so this leaves the row loop as well
                ' after the first failure.
                If Not Result Then
                    Exit For
                End If
            Next F

            Return Result
        End Function
        ''' <summary>
        ''' Returns True on every path. When there are unsaved changes, it asks the user, and Yes
        ''' saves the line items for m_LastFileID before returning.
        ''' </summary>
        Private Function CheckForNewlyAddedItems() As Boolean
            Log($"CheckForNewlyAddedItems: {sw.Elapsed}")
            If Not Me.m_HasUnsavedData Then
                Return True
            Else
                If MessageBox.Show("There were changes to the Line Item File(s) that were unsaved.  Would you like to save those changes?", "Unsaved Line Item File(s)", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return True
                Else
                    Me.SaveLineItems(Me.m_LastFileID)
                    Return True
                End If
            End If
        End Function
#End Region

    End Class
End Namespace
