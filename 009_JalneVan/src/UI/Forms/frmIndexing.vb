' Loads one line-item File into the panel of field editors and writes the editors back again, for
' a form whose list view holds one row per child File. RowToEdit picks the row's File, or builds a
' new one with defaults through CreateNewFile and SetFieldDefaults, and ShowFileInEdit fills each
' control from File.Field by field number. EditToRow takes the reverse path: UpdateFileFromEdit
' stores the control values, then FillProjectLinkRow, FillCascadeRow and FillRow copy what is
' shown into the row. Each control finds its Field through its Tag, and cascade combo boxes are
' bound to DataTables with Visual and Key columns. The shared cascadeDataSets list holds one
' DataSet per cascade level at index level minus one, and m_EditingLVI and m_EditingFile carry the
' edited row from RowToEdit to EditToRow, so RowToEdit must run first.
Imports JalneVan.Viewers
Imports System.Security.Permissions
Imports System.Windows.Forms.Design
Imports System.Collections.Generic
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports JalneVan.ActiveX

Imports ProjectLinkComboBox = JalneVan.BusinessObjects.ProjectLinkComboBox
Imports Core.ViewModels
Imports System.Linq
Imports JalneVan.UI.Extensions
Imports JalneVan.Extensions
Namespace UI.Forms
Partial Public Class frmIndexing
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to every cascade DataSet query, and supplies the logged-in user for the $$USER$$,
    ''' $$USERID$$ and $$CONTACT$$ default tokens.
    ''' </summary>
    Private Business As JalneVan.Business.Standard
    Private Project As JalneVan.Project
    ''' <summary>
    ''' Its ID becomes the RemoteID of every File built by CreateNewFile, which links new line items
    ''' to this parent.
    ''' </summary>
    Private ParentFile As File

    ''' <summary>
    ''' Row being edited. Nothing means the edit is for a new row, which EditToRow adds to
    ''' lvLineItems when it saves.
    ''' </summary>
    Private m_EditingLVI As ListViewItem
    ''' <summary>
    ''' File behind the edited row. It is set by RowToEdit and written back by EditToRow.
    ''' </summary>
    Private m_EditingFile As File

    ''' <summary>
    ''' Shared, so every instance of this form uses the same list. Slot level minus one holds the
    ''' DataSet last loaded for that cascade level. The code replaces slots with RemoveAt followed
    ''' by Insert at the same index, so the slots must already exist.
    ''' </summary>
    Public Shared cascadeDataSets As New List(Of DataSet)

    ''' <summary>
    ''' Editor controls. A Tag is either a ProjectLinkUtilClass that carries Fld, or an object whose
    ''' late-bound Fields member returns the Field. Cascade combo boxes have a FieldKeyValue Tag,
    ''' which also holds the selected KeyValue.
    ''' </summary>
    Friend WithEvents tlpFields As TableLayoutPanel
    ''' <summary>
    ''' Each column's Tag is the Field it shows, and each item's Tag is the File behind that row.
    ''' Columns are matched to editors by Field.Name.
    ''' </summary>
    Public WithEvents lvLineItems As ListView

#Region " Package Display & Population "

    ''' <summary>
    ''' Fills the editors from File in two passes. The first pass maps cascade levels to field
    ''' numbers. The second pass clears each control by kind and then assigns
    ''' File.Field(fld.Number). An LVI with Reset False means an existing row is shown, and cascade
    ''' values then come from the row's cells. Otherwise field defaults are applied, or the combos
    ''' are reset for a new record.
    ''' </summary>
    Private Sub ShowFileInEdit(ByVal File As File, Optional ByVal LVI As ListViewItem = Nothing, Optional ByVal Reset As Boolean = False)
        ' Maps cascade level to field number, so parent keys come from the File and not from the
        ' neighbouring combos. For example, cascade fields 7 at level 1 and 9 at level 2 give
        ' {1:7, 2:9}. Two fields with the same level make Add throw.
        Dim levels As New Dictionary(Of Integer, Integer)

        For Each ctl As Control In tlpFields.Controls
            ' The AndAlso checks the ProjectLinkUtilClass test first, so the late-bound .Fields is
            ' only read on tags that are not ProjectLinkUtilClass.
            If ctl.Tag IsNot Nothing AndAlso Not TypeOf ctl.Tag Is ProjectLinkUtilClass AndAlso TypeOf ctl.Tag.Fields Is Field Then
                Dim cfld As Field = ctl.Tag.Fields
                'add cascade levels to the dictionary so that we can populate based on these values instead of using underlying objects
                If cfld.Type = FBEnumerations.FieldType.Cascade Then
                    levels.Add(cfld.CascadeLevel, cfld.Number)
                End If
            End If
        Next

        ' Second pass: each control first gets a per-kind clear, then the stored value.
        For Each ctl As Control In tlpFields.Controls
            If ctl.Tag IsNot Nothing Then
                Dim fld As Field = Nothing
                If TypeOf ctl.Tag Is ProjectLinkUtilClass Then
                    fld = TryCast(ctl.Tag, JalneVan.Viewers.ProjectLinkUtilClass).Fld
                ElseIf TypeOf ctl.Tag.Fields Is Field Then
                    fld = ctl.Tag.Fields
                End If
                If fld Is Nothing Then
                    Continue For
                End If
                ' For a File that is not saved yet (FileID 0), the label is set to the field type
                ' name. UpdateFileFromEdit reads the texts "AutoCounter" and "AutoText" back as
                ' empty.
                If TypeOf ctl Is Label Then
                    If ctl.Text <> "AutoCounter" Or ctl.Text = "AutoText" Then
                        'Reset Autocounter
                        If File.FileID = 0 Then
                            ctl.Text = fld.Type.ToString()
                        End If
                    End If
                ElseIf TypeOf ctl Is ComboBox Then
                    Dim cb As ComboBox = CType(ctl, ComboBox)
                    ' The ProjectLink list is rebuilt with an empty filter before any value is
                    ' selected.
                    If fld.Type = FBEnumerations.FieldType.ProjectLink Then
                        cb.Items.Clear()
                        FillProjectLinkCombo(cb, String.Empty)
                    ElseIf fld.Type = FBEnumerations.FieldType.Cascade Then
                        ' Cascade combos are cleared through index, text, value and item so that
                        ' no earlier selection is left.
                        cb.SelectedIndex = -1
                        cb.SelectedText = String.Empty
                        cb.SelectedValue = String.Empty
                        cb.Text = String.Empty
                        cb.SelectedItem = Nothing
                        cb.ResetText()
                    ElseIf fld.Type = FBEnumerations.FieldType.OptionList Then
                        cb.SelectedIndex = -1
                        cb.Text = String.Empty
                    End If
                Else
                    ' Text boxes and other non-combo controls are blanked.
                    ctl.Text = String.Empty
                End If


                'Map the value only once from the file index
                Dim strValue As String = File.Field(fld.Number)
                If TypeOf ctl Is TextBox Then
                    Dim txt As TextBox = CType(ctl, TextBox)
                    txt.Text = strValue
                ElseIf TypeOf ctl Is ComboBox Then
                    Dim cb As ComboBox = CType(ctl, ComboBox)
                    If fld.Type = FBEnumerations.FieldType.ProjectLink Then
                        ' For an existing row, the stored key is selected. Otherwise the field
                        ' default is selected. With Reset and no default, the list is left empty.
                        If LVI IsNot Nothing AndAlso Not Reset Then
                            Dim cbp As ProjectLinkComboBox.CustomComboBox = CType(ctl, ProjectLinkComboBox.CustomComboBox)
                            SelectProjectLinkCombo(cbp, strValue)
                            ctl = cbp
                        Else
                            If Not String.IsNullOrEmpty(fld.DefaultValue) Then
                                Dim cbp As ProjectLinkComboBox.CustomComboBox = CType(ctl, ProjectLinkComboBox.CustomComboBox)
                                SelectProjectLinkCombo(cbp, fld.DefaultValue)
                                ctl = cbp
                            Else
                                If Reset Then
                                    cb.Items.Clear()
                                End If
                            End If
                        End If

                    ElseIf fld.Type = FBEnumerations.FieldType.Cascade Then
                        ' For an existing row, the cascade value comes from the list view cell
                        ' whose column Field has the same Name, not from File.Field.
                        If LVI IsNot Nothing AndAlso Not Reset Then
                            Dim ntag As FieldKeyValue = cb.Tag
                            ' Ties the row to this File, so later row fills read the same object.
                            LVI.Tag = File
                            Dim newval As String = String.Empty
                            For i = 0 To lvLineItems.Columns.Count - 1
                                Dim column As Field = CType(lvLineItems.Columns(i).Tag, Field)
                                If column IsNot Nothing AndAlso column.Type = FBEnumerations.FieldType.Cascade Then
                                    If fld.Name = column.Name Then
                                        newval = LVI.SubItems(i).Text
                                        'set combobox value to current line item
                                        Exit For
                                    End If
                                End If
                            Next
                            ' FindStringExact returns -1 when no item's display text matches.
                            ' Bound tables start with a blank row, so an empty cell text can match
                            ' index 0 and lead to the branch for an empty value.
                            Dim mlevel As Integer = 0
                            mlevel = cb.FindStringExact(newval)

                            ' A non-empty cell text that is in the current list: select it and
                            ' copy its Key into the tag, so the key matches the shown text.
                            If mlevel >= 0 AndAlso Not String.IsNullOrEmpty(newval) Then
                                'resets the combobox selection if item is valid
                                cb.SelectedIndex = -1
                                cb.SelectedText = String.Empty
                                cb.SelectedValue = String.Empty
                                cb.Text = String.Empty
                                cb.SelectedItem = Nothing
                                cb.ResetText()
                                ' The selection is set through index, text and item after the full
                                ' reset, so all three point at the matched row.
                                cb.SelectedIndex = mlevel
                                cb.Text = newval
                                cb.SelectedItem = newval
                                ' The blank first row has DBNull in Key, so SelectedValue may be
                                ' DBNull or Nothing, and both store an empty key.
                                If Not IsDBNull(cb.SelectedValue) AndAlso cb.SelectedValue IsNot Nothing Then
                                    ntag.KeyValue = CStr(cb.SelectedValue)
                                Else
                                    ntag.KeyValue = String.Empty
                                End If
                            ElseIf mlevel >= 0 AndAlso String.IsNullOrEmpty(newval) Then
                                ntag.KeyValue = String.Empty
                                If fld.CascadeLevel > 1 Then
                                    cb.DataSource = Nothing
                                    cb.Items.Clear()
                                    cb.Enabled = False
                                ElseIf fld.CascadeLevel = 1 Then
                                    ' Level 1 has no parent, so all four parent-key arguments are
                                    ' empty.
                                    Dim newds As DataSet = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, String.Empty, String.Empty, String.Empty, String.Empty)
                                    If newds IsNot Nothing AndAlso newds.Tables.Count > 0 Then
                                        If newds.Tables("Table") IsNot Nothing AndAlso newds.Tables("Table").Rows.Count > 0 Then
                                            'refill level and populate dataset in list for later use

                                            Dim dr As DataRow = newds.Tables("Table").NewRow
                                            ' The inserted row has no Visual or Key, which gives
                                            ' the user an empty first choice. For example, 3
                                            ' result rows show as 4 items with index 0 blank.
                                            newds.Tables("Table").Rows.InsertAt(dr, 0)
                                            ' DataSource is cleared before Items.Clear, because
                                            ' WinForms does not allow the Items collection to be
                                            ' changed while a DataSource is set.
                                            cb.DataSource = Nothing
                                            cb.Items.Clear()
                                            cb.DataSource = newds.Tables("Table")
                                            cb.DisplayMember = "Visual"
                                            cb.ValueMember = "Key"
                                            cb.Enabled = True
                                            ' Replaces slot 0 of the shared list with the new
                                            ' level-1 DataSet. RemoveAt throws if the list is
                                            ' empty.
                                            cascadeDataSets.RemoveAt(0)
                                            cascadeDataSets.Insert(0, newds)
                                        End If
                                    End If
                                End If
                            Else 'mlevel < 0 coming into empty populating of combo level 
                                'end of cascade downward, refill top down and reset combobox for first level
                                If Not String.IsNullOrEmpty(strValue) Then
                                    ' The cell text is not in the current list, so this level is
                                    ' reloaded with the parent keys stored in the File and the
                                    ' match is tried again. Any exception ends up in the empty
                                    ' Catch, which leaves the combo as far as it got.
                                    Try

                                        ' Only levels 1 to 5 load data. Any other level leaves nds
                                        ' as Nothing and goes to the clearing branch below.
                                        Dim level = fld.CascadeLevel

                                        Dim lvl1 As String = String.Empty
                                        Dim lvl2 As String = String.Empty
                                        Dim lvl3 As String = String.Empty
                                        Dim lvl4 As String = String.Empty
                                        Dim nds As DataSet = Nothing
                                        ' Each level passes the keys of every level above it. For
                                        ' example, level 3 reads the File fields mapped for levels
                                        ' 1 and 2, queries with (lvl1, lvl2, "", ""), and replaces
                                        ' slot 2.
                                        Select Case level
                                            Case 1
                                                nds = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, String.Empty, String.Empty, String.Empty, String.Empty)
                                                cascadeDataSets.RemoveAt(0)
                                                cascadeDataSets.Insert(0, nds)
                                            Case 2
                                                ' Goes through the levels map, so the parent key is
                                                ' looked up in this File and not in the parent
                                                ' combo, which may not be filled yet.
                                                lvl1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 1, File))
                                                nds = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, lvl1, String.Empty, String.Empty, String.Empty)
                                                cascadeDataSets.RemoveAt(1)
                                                cascadeDataSets.Insert(1, nds)
                                            Case 3
                                                lvl1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 1, File))
                                                lvl2 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 2, File))
                                                nds = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, lvl1, lvl2, String.Empty, String.Empty)
                                                cascadeDataSets.RemoveAt(2)
                                                cascadeDataSets.Insert(2, nds)
                                            Case 4
                                                lvl1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 1, File))
                                                lvl2 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 2, File))
                                                lvl3 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 3, File))
                                                nds = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, lvl1, lvl2, lvl3, String.Empty)
                                                cascadeDataSets.RemoveAt(3)
                                                cascadeDataSets.Insert(3, nds)
                                            Case 5
                                                lvl1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 1, File))
                                                lvl2 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 2, File))
                                                lvl3 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 3, File))
                                                lvl4 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(levels, 4, File))
                                                nds = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, lvl1, lvl2, lvl3, lvl4)
                                                cascadeDataSets.RemoveAt(4)
                                                cascadeDataSets.Insert(4, nds)

                                        End Select
                                        ' The reload is used only when "Table" exists and has
                                        ' rows. An empty result falls to the Else branch, which
                                        ' clears the combo.
                                        If nds IsNot Nothing AndAlso nds.Tables.Count > 0 Then
                                            If nds.Tables("Table") IsNot Nothing AndAlso nds.Tables("Table").Rows.Count > 0 Then
                                                Dim dr As DataRow = nds.Tables("Table").NewRow
                                                nds.Tables("Table").Rows.InsertAt(dr, 0)
                                                cb.DataSource = Nothing
                                                cb.Items.Clear()
                                                cb.DataSource = nds.Tables("Table")
                                                cb.DisplayMember = "Visual"
                                                cb.ValueMember = "Key"
                                                ' The match uses newval, the cell text found above,
                                                ' and not strValue from the File.
                                                Dim childLevel As Integer = cb.FindStringExact(newval.ToString())
                                                ' With no match, the combo stays bound to the
                                                ' reloaded list with nothing selected, and its
                                                ' Enabled state is not changed.
                                                If childLevel >= 0 Then
                                                    'resets the combobox selection if item is valid
                                                    cb.SelectedIndex = -1
                                                    cb.SelectedText = String.Empty
                                                    cb.SelectedValue = String.Empty
                                                    cb.Text = String.Empty
                                                    cb.SelectedItem = Nothing
                                                    cb.ResetText()
                                                    cb.SelectedIndex = childLevel
                                                    cb.Text = newval
                                                    cb.SelectedItem = newval
                                                    If Not IsDBNull(cb.SelectedValue) AndAlso cb.SelectedValue IsNot Nothing Then
                                                        ntag.KeyValue = CStr(cb.SelectedValue)
                                                    Else
                                                        ntag.KeyValue = String.Empty
                                                    End If
                                                    cb.Enabled = True
                                                End If
                                            End If
                                        Else
                                            ' No data for this level: clear it and its key. Deeper
                                            ' levels are also disabled, because they cannot be
                                            ' chosen without a parent.
                                            cb.SelectedIndex = -1
                                            cb.SelectedText = String.Empty
                                            cb.SelectedValue = String.Empty
                                            cb.Text = String.Empty
                                            cb.SelectedItem = Nothing
                                            cb.ResetText()
                                            ntag.KeyValue = String.Empty
                                            If fld.CascadeLevel > 1 Then
                                                cb.DataSource = Nothing
                                                cb.Items.Clear()
                                                cb.Enabled = False
                                            End If
                                        End If

                                    Catch
                                    End Try
                                Else 'if strValue is empty
                                    ' An empty stored value is handled like an empty cell: level 1
                                    ' is reloaded and deeper levels are emptied and disabled.
                                    cb.SelectedIndex = -1
                                    cb.SelectedText = String.Empty
                                    cb.SelectedValue = String.Empty
                                    cb.Text = String.Empty
                                    cb.SelectedItem = Nothing
                                    cb.ResetText()
                                    ntag.KeyValue = String.Empty
                                    If fld.CascadeLevel > 1 Then
                                        cb.DataSource = Nothing
                                        cb.Items.Clear()
                                        cb.Enabled = False
                                    ElseIf fld.CascadeLevel = 1 Then
                                        Dim nds As DataSet = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, String.Empty, String.Empty, String.Empty, String.Empty)
                                        If nds IsNot Nothing AndAlso nds.Tables.Count > 0 Then
                                            If nds.Tables("Table") IsNot Nothing AndAlso nds.Tables("Table").Rows.Count > 0 Then

                                                Dim dr As DataRow = nds.Tables("Table").NewRow
                                                nds.Tables("Table").Rows.InsertAt(dr, 0)
                                                'refill level and populate dataset in list for later use
                                                cb.DataSource = Nothing
                                                cb.Items.Clear()
                                                cb.DataSource = nds.Tables("Table")
                                                cb.DisplayMember = "Visual"
                                                cb.ValueMember = "Key"
                                                cb.Enabled = True
                                                cascadeDataSets.RemoveAt(0)
                                                cascadeDataSets.Insert(0, nds)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Not String.IsNullOrEmpty(fld.DefaultValue) Then
                            ' A new or reset record with a default selects the item whose display
                            ' text matches exactly. If nothing matches, the index is -1, which
                            ' leaves the combo unselected.
                            cb.SelectedIndex = cb.FindStringExact(fld.DefaultValue)
                        Else             'Method is executing for new records so reset the combobox to null values
                            ' Without a default, the cascade is rebuilt for a new record only when
                            ' Reset is set. Otherwise the first-pass clear stands.
                            If Reset Then
                                cb.SelectedIndex = -1
                                cb.SelectedText = String.Empty
                                cb.SelectedValue = String.Empty
                                cb.Text = String.Empty
                                cb.SelectedItem = Nothing
                                cb.ResetText()
                                Dim ntag As FieldKeyValue = cb.Tag
                                ntag.KeyValue = String.Empty
                                If fld.CascadeLevel > 1 Then
                                    cb.DataSource = Nothing
                                    cb.Items.Clear()
                                    cb.Enabled = False
                                ElseIf fld.CascadeLevel = 1 Then
                                    Dim nds As DataSet = fld.GetCascadeFieldDataSet(Business, fld.ProjectID, fld.Number, String.Empty, String.Empty, String.Empty, String.Empty)
                                    If nds IsNot Nothing AndAlso nds.Tables.Count > 0 Then
                                        If nds.Tables("Table") IsNot Nothing AndAlso nds.Tables("Table").Rows.Count > 0 Then

                                            Dim dr As DataRow = nds.Tables("Table").NewRow
                                            nds.Tables("Table").Rows.InsertAt(dr, 0)
                                            'refill level and populate dataset in list for later use
                                            cb.DataSource = Nothing
                                            cb.Items.Clear()
                                            cb.DataSource = nds.Tables("Table")
                                            cb.DisplayMember = "Visual"
                                            cb.ValueMember = "Key"
                                            cb.Enabled = True
                                            cascadeDataSets.RemoveAt(0)
                                            cascadeDataSets.Insert(0, nds)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Option lists and other combos select the exact display match. With no
                        ' match, they stay cleared from the first pass.
                        Dim idx As Integer = cb.FindStringExact(strValue)
                        If idx >= 0 Then
                            cb.SelectedIndex = idx
                        End If
                    End If
                ElseIf TypeOf ctl Is Label Then
                    Dim lbl As Label = CType(ctl, Label)
                    lbl.Text = strValue
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reverse of ShowFileInEdit: reads each editor into File.Field(fld.Number). Each field is
    ''' emptied first, so a control that gives no value leaves the field empty. Date and number
    ''' fields are checked before they are stored.
    ''' </summary>
    Private Sub UpdateFileFromEdit(ByVal File As File)
        For Each ctl As Control In tlpFields.Controls
            If ctl.Tag IsNot Nothing AndAlso (TypeOf ctl.Tag Is ProjectLinkUtilClass OrElse TypeOf ctl.Tag.Fields Is Field) Then
                Dim fld As Field = Nothing
                If TypeOf ctl.Tag Is ProjectLinkUtilClass Then
                    fld = TryCast(ctl.Tag, JalneVan.Viewers.ProjectLinkUtilClass).Fld
                ElseIf TypeOf ctl.Tag.Fields Is Field Then
                    fld = ctl.Tag.Fields
                End If
                If fld Is Nothing Then
                    Continue For
                End If
                ' Cleared before the read, so a ProjectLink control skipped by Continue For below
                ' still ends up empty.
                File.Field(fld.Number) = String.Empty
                Dim strValue As String = String.Empty
                If TypeOf ctl Is TextBox Then
                    Dim txt As TextBox = CType(ctl, TextBox)
                    strValue = txt.Text
                ElseIf TypeOf ctl Is ComboBox Then
                    Dim cb As ComboBox = CType(ctl, ComboBox)
                    If fld.Type = FBEnumerations.FieldType.ProjectLink Then
                        Dim ddl As ProjectLinkComboBox.CustomComboBox = CType(ctl, ProjectLinkComboBox.CustomComboBox)
                        If ddl Is Nothing Then
                            Continue For
                        End If
                        If ddl.SelectedItem IsNot Nothing Then
                            Dim dditm As ProjectLinkComboBox.DropDownItem = CType(ddl.SelectedItem, ProjectLinkComboBox.DropDownItem)
                            ' The stored value is the item's KeyValue. FillProjectLinkRow shows
                            ' KeyVisualValue in the row.
                            strValue = dditm.KeyValue
                        End If
                    ElseIf fld.Type = FBEnumerations.FieldType.Cascade Then
                        'loop through rows in the new dataset to find the matching visual value and return the key value for it
                        If Not String.IsNullOrEmpty(cb.Text) AndAlso cb.Text <> "--No Results Found--" Then
                            Dim SearchedDTValue As String = ""
                            ' Single quotes are doubled for the DataTable.Select filter. For
                            ' example, O'Neil becomes Visual = 'O''Neil'.
                            SearchedDTValue = "Visual" + " = '" + Replace(cb.Text, "'", "''") + "'"
                            Try
                                ' If DataSource is not a DataTable, or the filter fails, the empty
                                ' Catch leaves strValue empty.
                                Dim dt As DataTable = DirectCast(cb.DataSource, DataTable)
                                Dim dr As DataRow = dt.[Select](SearchedDTValue).FirstOrDefault
                                If dr IsNot Nothing Then
                                    strValue = CType(dr("Key"), String)
                                End If
                            Catch
                            End Try
                        End If
                    Else
                        ' Option lists and other plain combos store their display text as it is.
                        strValue = cb.Text
                    End If
                ElseIf TypeOf ctl Is Label Then
                    Dim lbl As Label = CType(ctl, Label)
                    'Do the same as before
                    If lbl.Text = "AutoCounter" Or lbl.Text = "AutoText" Then
                        strValue = String.Empty
                    Else
                        strValue = lbl.Text
                    End If
                End If
                Select Case fld.Type
                    Case FBEnumerations.FieldType.DateField
                        ' Text that Information.IsDate does not accept is stored as empty.
                        If Not Information.IsDate(strValue) Then
                            File.Field(fld.Number) = String.Empty
                        Else
                            File.Field(fld.Number) = strValue
                        End If
                    Case FBEnumerations.FieldType.Number
                        ' Only digits, '.' and '-' are kept, and the result is stored only if
                        ' Single.TryParse accepts it. For example, "$1,234.50" becomes "1234.50",
                        ' while "1-2" or "1.2.3" fail and are stored as empty. The filtered text
                        ' is stored, not the parsed Single.
                        Dim nan As String = String.Empty
                        Dim testfloat As Single = 0
                        For i As Integer = 0 To strValue.Length - 1
                            Dim s As String = strValue.Substring(i, 1)
                            If IsNumeric(s) OrElse s = "." OrElse s = "-" Then
                                nan = nan & s
                            End If
                        Next
                        Try
                            If Not String.IsNullOrEmpty(nan) AndAlso Single.TryParse(nan, testfloat) Then
                                File.Field(fld.Number) = nan
                            Else
                                File.Field(fld.Number) = String.Empty
                            End If
                        Catch ex As Exception
                            File.Field(fld.Number) = String.Empty
                        End Try
                    ' Auto fields are stored unchanged. They are empty when the label still showed
                    ' its placeholder.
                    Case FBEnumerations.FieldType.AutoCounter, FBEnumerations.FieldType.AutoText
                        File.Field(fld.Number) = strValue
                    Case Else
                        File.Field(fld.Number) = strValue
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts editing a row. A missing row, or a row whose Tag holds no File, gets a fresh File
    ''' with defaults. ShowFileInEdit runs without Reset, so an existing row shows its cell values.
    ''' </summary>
    Private Sub RowToEdit(ByVal LVI As ListViewItem)
        m_EditingLVI = LVI
        If LVI IsNot Nothing Then
            m_EditingFile = LVI.Tag
            If m_EditingFile Is Nothing Then
                m_EditingFile = CreateNewFile()
            End If
        Else
            m_EditingFile = CreateNewFile()
        End If
        ShowFileInEdit(m_EditingFile, m_EditingLVI)
        ' Passes True only when the File has a positive FileID.
        ResetControlEnabled(m_EditingFile.FileID > 0)
    End Sub

    ''' <summary>
    ''' Saves the editors into m_EditingFile and its row. A new row first gets one blank subitem per
    ''' column, so subitem indexes line up with the column indexes used by the fill methods.
    ''' </summary>
    Private Sub EditToRow()
        If m_EditingLVI Is Nothing Then
            m_EditingLVI = lvLineItems.Items.Add("")
            For i As Integer = 1 To lvLineItems.Columns.Count - 1
                m_EditingLVI.SubItems.Add("")
            Next
        End If
        ' Must run before FillCascadeRow, because that method clears the cascade combo text that
        ' is read here.
        UpdateFileFromEdit(m_EditingFile)
        'Find the projectlinks in the list view and fill them first.  Then call FillRow
        FillProjectLinkRow(m_EditingLVI, m_EditingFile)
        FillCascadeRow(m_EditingLVI, m_EditingFile)
        FillRow(m_EditingLVI, m_EditingFile, False)

        ' Column widths and totals are refreshed after the row values change.
        ResizeColumns()
        ComputeTotals()
    End Sub
    ''' <summary>
    ''' Copies each cascade combo's shown value into the row. The shown text is looked up in the
    ''' combo's bound table to get its Visual and Key. The Visual goes into the cell text and the
    ''' Key goes into a FieldKeyValue on the cell's Tag. The combo text is cleared once a match is
    ''' found.
    ''' </summary>
    Private Sub FillCascadeRow(ByVal LVi As ListViewItem, ByVal File As File)
        Dim newvals As New Dictionary(Of String, String)
        Dim newkeyvals As New Dictionary(Of String, String)
        'loop through the tlpFields table layout panel
        For Each ctl As Control In tlpFields.Controls
            ' ProjectLinkUtilClass tags are skipped first, so the late-bound .Fields is never read
            ' on them.
            If ctl.Tag IsNot Nothing AndAlso TypeOf ctl.Tag Is ProjectLinkUtilClass Then Continue For
            If ctl.Tag IsNot Nothing AndAlso TypeOf ctl.Tag.Fields Is Field Then
                'find created comboboxes and determine if they are type 2
                Dim fld As Field = ctl.Tag.Fields
                Dim validRow As Boolean = False
                If TypeOf ctl Is ComboBox Then
                    Dim ddl As ComboBox = CType(ctl, ComboBox)
                    If ddl IsNot Nothing AndAlso fld.Type = FBEnumerations.FieldType.Cascade Then
                        Dim newval As String = String.Empty
                        Dim newkeyval As String = String.Empty
                        If Not String.IsNullOrEmpty(ddl.Text) AndAlso ddl.Text <> "--No Results Found--" Then
                            Dim SearchedDTValue As String = ""
                            SearchedDTValue = "Visual" + " = '" + Replace(ddl.Text, "'", "''") + "'"
                            Try
                                Dim dt As DataTable = DirectCast(ddl.DataSource, DataTable)
                                Dim dr As DataRow = dt.[Select](SearchedDTValue).FirstOrDefault
                                If dr IsNot Nothing Then
                                    newval = CType(dr("Visual"), String)
                                    newkeyval = CType(dr("Key"), String)
                                    ' Clearing the combo text means the same value cannot be read
                                    ' again, which is why UpdateFileFromEdit must run earlier.
                                    ddl.Text = String.Empty
                                    validRow = True
                                End If
                            Catch
                            End Try
                        End If
                        ' Every cascade combo adds an entry, with an empty Visual and an empty key
                        ' when its text had no match. Two cascade fields with the same Name make
                        ' Add throw.
                        newvals.Add(fld.Name, newval)
                        If validRow Then
                            newkeyvals.Add(fld.Name, newkeyval)
                        Else
                            newkeyvals.Add(fld.Name, String.Empty)
                        End If
                    End If
                End If
            End If
        Next
        LVi.Tag = File
        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim fld As Field = CType(lvLineItems.Columns(i).Tag, Field)
            ' Only displayed columns are written, and they are matched to editors by Field.Name.
            If fld IsNot Nothing AndAlso fld.Display Then
                If fld.Type = FBEnumerations.FieldType.Cascade Then
                    If newvals.ContainsKey(fld.Name) AndAlso newkeyvals.ContainsKey(fld.Name) Then
                        Dim newval As String = newvals.Item(fld.Name)
                        Dim newkeyval As String = newkeyvals.Item(fld.Name)
                        LVi.SubItems(i).Text = newvals.Item(fld.Name)
                        ' The cell Tag keeps the Key, so the stored key travels with the shown
                        ' Visual text.
                        LVi.SubItems(i).Tag = New FieldKeyValue(fld, newkeyval, String.Empty)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the selected item of each ProjectLink combo into the matching displayed column. The
    ''' KeyVisualValue is shown, while UpdateFileFromEdit stores KeyValue in the File.
    ''' </summary>
    Private Sub FillProjectLinkRow(ByVal LVi As ListViewItem, ByVal File As File)
        Dim newvals As New Dictionary(Of String, String)
        'loop thru the ui controls finding projectlink
        For Each ctl As Control In tlpFields.Controls
            If ctl.Tag IsNot Nothing Then
                Dim fld As Field = Nothing
                If TypeOf ctl.Tag Is ProjectLinkUtilClass Then
                    fld = TryCast(ctl.Tag, JalneVan.Viewers.ProjectLinkUtilClass).Fld
                ElseIf TypeOf ctl.Tag.Fields Is Field Then
                    fld = ctl.Tag.Fields
                End If
                If fld Is Nothing Then
                    Continue For
                End If
                If TypeOf ctl Is ProjectLinkComboBox.CustomComboBox AndAlso fld.Type = FBEnumerations.FieldType.ProjectLink Then
                    Dim newval As String = String.Empty
                    Dim cb As ProjectLinkComboBox.CustomComboBox = CType(ctl, ProjectLinkComboBox.CustomComboBox)
                    If cb Is Nothing Then
                        Continue For
                    End If
                    If cb.SelectedItem IsNot Nothing Then
                        Dim itm As ProjectLinkComboBox.DropDownItem = CType(cb.SelectedItem, ProjectLinkComboBox.DropDownItem)
                        newval = itm.KeyVisualValue
                    End If


                    ' A combo with no selection adds an empty value. The write loop below uses
                    ' that to keep the cell's current text.
                    newvals.Add(fld.Name, newval)
                End If

            End If
        Next

        LVi.Tag = File
        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim fld As Field = CType(lvLineItems.Columns(i).Tag, Field)
            If fld IsNot Nothing AndAlso fld.Display Then
                If fld.Type = FBEnumerations.FieldType.ProjectLink Then
                    If newvals.ContainsKey(fld.Name) Then
                        'If we have a key but nothing is in the comboboxitem, we use the lvCheck
                        Dim colval As String = newvals.Item(fld.Name)
                        Dim lvCheck As String = LVi.SubItems(i).Text
                        ' With no selection, the cell keeps its existing text. For example, a cell
                        ' showing "Alpha" stays "Alpha" and is not blanked.
                        If String.IsNullOrEmpty(colval) Then
                            If Not String.IsNullOrEmpty(lvCheck) Then
                                LVi.SubItems(i).Text = lvCheck
                            End If
                        Else
                            LVi.SubItems(i).Text = newvals.Item(fld.Name)
                        End If
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds an unsaved File linked to ParentFile and Project. Each list view column's Field with
    ''' a non-blank default is seeded through SetFieldDefaults. Fields with no column get no default
    ''' here.
    ''' </summary>
    Private Function CreateNewFile() As File
        Dim sFile As File = New File()
        sFile.RemoteID = ParentFile.ID
        sFile.ProjectID = Project.ID

        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim fld As Field = CType(lvLineItems.Columns(i).Tag, Field)
            If fld IsNot Nothing AndAlso fld.DefaultValue.Trim() <> String.Empty Then
                Dim defaultValue As String = fld.DefaultValue
                If fld.Type = FBEnumerations.FieldType.DateField Then
                    ' For date fields, $$DATE$$ becomes today's short date in the current culture.
                    defaultValue = defaultValue.Replace("$$DATE$$", DateTime.Now.ToShortDateString())
                End If
                sFile.Field(fld.Number) = SetFieldDefaults(defaultValue)
            End If
        Next

        Return sFile
    End Function

    ''' <summary>
    ''' Replaces the $$...$$ tokens in a default value. The string is upper-cased before each
    ''' Replace, so tokens match in any case, such as $$date$$. Values inserted by earlier steps are
    ''' upper-cased by later steps. Only the value from the last Replace that runs keeps its case:
    ''' $$CONTACT$$ when a user is logged in, and $$NOW$$ otherwise.
    ''' </summary>
    Public Function SetFieldDefaults(ByVal DefaultValue As String) As String
        DefaultValue = DefaultValue.ToUpper().Replace("$$DATE$$", DateTime.Now.ToShortDateString())
        DefaultValue = DefaultValue.ToUpper().Replace("$$TIME$$", DateTime.Now.ToShortTimeString())
        DefaultValue = DefaultValue.ToUpper().Replace("$$DATETIME$$", DateTime.Now.ToString())
        DefaultValue = DefaultValue.ToUpper().Replace("$$NOW$$", DateTime.Now.ToString())

        ' User tokens are replaced only for a logged-in user. Otherwise they stay in the text, in
        ' upper case.
        If Business IsNot Nothing AndAlso Business.LoggedIn Then
            DefaultValue = DefaultValue.ToUpper().Replace("$$USERID$$", Business.LoggedInUser.UserID.ToString())
            ' $$USER$$ uses Name and falls back to DisplayName when Name is empty.
            If String.IsNullOrEmpty(Business.LoggedInUser.Name) Then
                DefaultValue = DefaultValue.ToUpper().Replace("$$USER$$", Business.LoggedInUser.DisplayName)
            Else
                DefaultValue = DefaultValue.ToUpper().Replace("$$USER$$", Business.LoggedInUser.Name)
            End If

            ' $$CONTACT$$ uses DisplayName and falls back to Name when DisplayName is empty.
            If String.IsNullOrEmpty(Business.LoggedInUser.DisplayName) Then
                DefaultValue = DefaultValue.ToUpper().Replace("$$CONTACT$$", Business.LoggedInUser.Name)
            Else
                DefaultValue = DefaultValue.ToUpper().Replace("$$CONTACT$$", Business.LoggedInUser.DisplayName)
            End If

        End If
        Return DefaultValue
    End Function

#End Region
End Class
End Namespace
