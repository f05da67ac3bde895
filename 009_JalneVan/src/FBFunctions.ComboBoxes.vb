' Loads, filters and binds the lookup lists behind cascade and project link combo boxes, and also
' holds error dialog, edit form and icon helpers. GetCascadeComboBoxes collects a form's cascade
' combos in control order, and FillCascadeData relies on that order to treat the next entry as the
' child level. FillCascadeData stores each fetched DataSet in cascadeDataSets at the child's
' position, and FilterCascadeData later filters that cached set through IterateOverComboboxItems
' instead of querying again. Every rebind first calls ClearAndBindCombobox and then FillCombobox
' or a direct DataSource assignment. FillCombobox sizes the dropdown and opens it, and its "--No
' Results Found--" placeholder is the text FillCascadeData checks to detect an empty parent.
Option Explicit On
Imports JalneVan.DAL.Common
Imports JalneVan.Business
Imports System.Security.Cryptography.X509Certificates
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.IO
Imports System.Drawing.Imaging
Imports FBSync = JalneVan.Business.Sync
Imports FBScript = JalneVan.Business.Script
Imports FBAlerts = JalneVan.Common.Alerts

Partial Public Class FBFunctions

#Region "ComboBox/Cascade Field Handling"

    ''' <summary>
    ''' When focus leaves a combo that has typed text but no selection, the first list item is
    ''' selected, so free text falls back to the top entry. For example, typing "Lon" over a list
    ''' headed by "London" leaves "London" selected.
    ''' </summary>
    Public Shared Sub AutoComplete_ComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim thisComboBox As Windows.Forms.ComboBox = TryCast(sender, Windows.Forms.ComboBox)
        If (Not thisComboBox Is Nothing) Then
            Try
                If (Not String.IsNullOrEmpty(thisComboBox.Text)) Then
                    If (thisComboBox.Items.Count > 0) AndAlso (thisComboBox.SelectedIndex = -1) Then
                        thisComboBox.SelectedIndex = 0
                    End If
                End If
            Catch Exception As System.Exception
            End Try
        End If

        ' The shared tmrAutoComplete timer is stopped and disabled whether or not the sender was a
        ' combo box or the selection step failed.
        tmrAutoComplete.Stop()
        tmrAutoComplete.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the level after currentControl from the values selected in the levels at or above
    ''' it, and clears the levels below. cascadeDataSets must have one slot per combo in comboBoxes,
    ''' because the fetched set is written at the child's index. LeaveEvent stops an empty current
    ''' combo from being reloaded with its own list.
    ''' </summary>
    Public Shared Sub FillCascadeData(currentControl As System.Windows.Forms.ComboBox, comboBoxes As List(Of System.Windows.Forms.ComboBox), Optional ByRef cascadeDataSets As List(Of System.Data.DataSet) = Nothing, Optional LeaveEvent As Boolean = False)
        Dim Level1Parent As String = String.Empty
        Dim Level2Parent As String = String.Empty
        Dim Level3Parent As String = String.Empty
        Dim Level4Parent As String = String.Empty

        ' A combo's Tag may hold the Field directly, a Viewers.FieldKeyValue exposing it as
        ' Fields, or another object exposing it as fld. The same three-way lookup is repeated for
        ' every combo handled below.
        Dim tag As Field
        If TypeOf currentControl.Tag Is Field Then
            tag = CType(currentControl.Tag, Field)
        Else
            If TypeOf currentControl.Tag Is Viewers.FieldKeyValue Then
                tag = currentControl.Tag.Fields
            Else
                tag = currentControl.Tag.fld
            End If
        End If

        ' If currentControl is the last combo, it serves as its own "next" control, so no later
        ' level is cleared or rebound.
        Dim nextControl As System.Windows.Forms.ComboBox = Nothing
        If (comboBoxes.IndexOf(currentControl) + 1 < comboBoxes.Count) Then
            nextControl = comboBoxes(comboBoxes.IndexOf(currentControl) + 1)
        Else
            nextControl = (currentControl)
        End If

        ' Clears and disables every level from the child down, but only when the child is not the
        ' last combo. With three combos and current at index 0, indexes 1 and 2 are cleared; with
        ' current at index 2 nothing is cleared.
        For i As Integer = comboBoxes.IndexOf(nextControl) To comboBoxes.Count - 1
            Dim currentCascadeControl As System.Windows.Forms.ComboBox = comboBoxes(i)
            If (currentCascadeControl.Items.Count > 0) Then
                If (comboBoxes.IndexOf(nextControl) <> comboBoxes.Count - 1) Then
                    comboBoxes(i).DataSource = Nothing
                    comboBoxes(i).Enabled = False
                End If
            End If
        Next

        ' Walks the combos in order and records each selected value under its CascadeLevel (1 to
        ' 4). The walk stops at currentControl if that combo has a selection, so lower levels do
        ' not contribute parent values.
        For Each comboBox As System.Windows.Forms.ComboBox In comboBoxes
            If (comboBox.SelectedIndex >= 0) Then
                Dim currentComboBoxField As Field
                If TypeOf comboBox.Tag Is Field Then
                    currentComboBoxField = CType(comboBox.Tag, Field)
                Else
                    If TypeOf comboBox.Tag Is Viewers.FieldKeyValue Then
                        currentComboBoxField = comboBox.Tag.Fields
                    Else
                        currentComboBoxField = comboBox.Tag.Fld
                    End If
                End If

                Select Case (currentComboBoxField.CascadeLevel)
                    Case 1
                        Level1Parent = If(comboBox.Text <> String.Empty, comboBox.SelectedValue.ToString(), String.Empty)
                        ' Single quotes are doubled before the value is passed on as a parent
                        ' filter.
                        Level1Parent = ReplaceCharacters(Level1Parent)
                    Case 2
                        Level2Parent = If(comboBox.Text <> String.Empty, comboBox.SelectedValue.ToString(), String.Empty)
                        Level2Parent = ReplaceCharacters(Level2Parent)
                    Case 3
                        Level3Parent = If(comboBox.Text <> String.Empty, comboBox.SelectedValue.ToString(), String.Empty)
                        Level3Parent = ReplaceCharacters(Level3Parent)
                    Case 4
                        Level4Parent = If(comboBox.Text <> String.Empty, comboBox.SelectedValue.ToString(), String.Empty)
                        Level4Parent = ReplaceCharacters(Level4Parent)
                End Select
                If comboBoxes.IndexOf(currentControl) = comboBoxes.IndexOf(comboBox) Then
                    Exit For
                End If
            End If
        Next

        Dim childField As Field
        ' An empty current combo (no real selection and blank or placeholder text) disables its
        ' child and reloads its own level instead. In that case nextControl becomes
        ' currentControl, so the dataset is cached at the current index.
        If currentControl.SelectedIndex <= 0 AndAlso (currentControl.Text = "" OrElse currentControl.Text = "--No Results Found--") AndAlso Not LeaveEvent Then
            If (comboBoxes.IndexOf(currentControl) + 1 < comboBoxes.Count) Then
                comboBoxes(comboBoxes.IndexOf(currentControl) + 1).Enabled = False
            End If
            childField = tag
            nextControl = currentControl
        Else
            If TypeOf (nextControl.Tag) Is Field Then
                childField = CType(nextControl.Tag, Field)
            Else
                If TypeOf (nextControl.Tag) Is Viewers.FieldKeyValue Then
                    childField = nextControl.Tag.Fields
                Else
                    childField = nextControl.Tag.Fld
                End If
            End If
        End If

        ' Whichever control is reloaded is re-enabled here, undoing the disabling done above.
        nextControl.Enabled = True

        Dim parentBusiness As Business.Standard = childField.FindParent(FBEnumerations.ObjectType.Business)
        ' The query is made through the current control's field but uses the child field's
        ' ProjectID and Number, together with the four collected parent values, with unused levels
        ' left empty.
        Dim ds As System.Data.DataSet = tag.GetCascadeFieldDataSet(parentBusiness, childField.ProjectID, childField.Number, Level1Parent, Level2Parent, Level3Parent, Level4Parent)
        ' This slot is what FilterCascadeData reads back later, so typing in a combo filters this
        ' cached set.
        cascadeDataSets.Item(comboBoxes.IndexOf(nextControl)) = ds

        ' Binding only happens when currentControl is not the last combo and the result has a
        ' non-empty "Table". Otherwise the dataset is cached but the combo keeps whatever it had.
        If Not ds Is Nothing AndAlso Not ds.Tables.Count() <= 0 AndAlso (comboBoxes.IndexOf(currentControl) + 1 < comboBoxes.Count) Then
            If ds.Tables("Table") IsNot Nothing AndAlso ds.Tables("Table").Rows.Count > 0 Then
                ' Adds a blank first row unless the first row is already blank in both columns, so
                ' the list opens with an empty choice and repeated loads do not stack blank rows.
                If Not IsDBNull(ds.Tables("Table").Rows(0)(0)) OrElse Not IsDBNull(ds.Tables("Table").Rows(0)(1)) Then
                    Dim newDR As DataRow = ds.Tables("Table").NewRow()
                    ds.Tables("Table").Rows.InsertAt(newDR, 0)
                End If
                ClearAndBindCombobox(nextControl)
                nextControl.DisplayMember = "Visual"
                nextControl.ValueMember = "Key"
                nextControl.DataSource = ds.Tables("Table")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebinds currentControl from the dataset cached at index, narrowed to rows whose visible text
    ''' (or key text for the key combo) contains filterText. An empty filterText rebinds the full
    ''' cached list.
    ''' </summary>
    Public Shared Sub FilterCascadeData(currentControl As System.Windows.Forms.ComboBox, index As Integer, filterText As String, ByRef cascadeDataSets As List(Of System.Data.DataSet))
        Dim tag As Field = Nothing
        If TypeOf currentControl.Tag Is Field Then
            tag = CType(currentControl.Tag, Field)
        Else
            If TypeOf (currentControl.Tag) Is Viewers.FieldKeyValue Then
                tag = currentControl.Tag.Fields
            Else
                tag = currentControl.Tag.fld
            End If
        End If

        Dim ds As System.Data.DataSet = Nothing
        ' IterateOverComboboxItems returns a DataSet with no tables when the combo currently has
        ' no items, and the table check below then leaves the combo untouched.
        If Not String.IsNullOrEmpty(filterText) Then
            ds = FBFunctions.IterateOverComboboxItems(currentControl, cascadeDataSets(index), filterText)
        Else
            ds = cascadeDataSets(index)
        End If

        If (ds IsNot Nothing AndAlso ds.Tables.Count > 0) AndAlso ds.Tables("Table") IsNot Nothing AndAlso ds.Tables.Count > 0 Then
            ' The blank first row is added only for the unfiltered list. Because it is inserted
            ' into the cached DataSet itself, the null check keeps later calls from adding a
            ' second one.
            If ds.Tables("Table").Rows.Count > 0 AndAlso filterText = String.Empty Then
                If Not IsDBNull(ds.Tables("Table").Rows(0)(0)) OrElse Not IsDBNull(ds.Tables("Table").Rows(0)(1)) Then
                    Dim newDR As DataRow = ds.Tables("Table").NewRow()
                    ds.Tables("Table").Rows.InsertAt(newDR, 0)
                End If
            End If
            ClearAndBindCombobox(currentControl)
            currentControl.DisplayMember = "Visual"
            currentControl.ValueMember = "Key"
            ' FillCombobox restores filterText as the combo's text and opens the dropdown, so the
            ' user keeps typing over the filtered list.
            FillCombobox(currentControl, filterText, tag.Type, ds.Tables("Table"))
        End If
    End Sub

    ''' <summary>
    ''' Fills a project link combo. A click or empty text loads the first result set from the
    ''' server. Typed text is first matched locally against the current items, and the server is
    ''' asked again with the typed text only when nothing matches. Any exception is swallowed,
    ''' leaving the combo as it was at the failure point.
    ''' </summary>
    Public Shared Sub GetProjectLinkFilesField(cb As ComboBox, strformat As String, Optional Click As Boolean = False)
        Try
            Dim f As Field
            If cb IsNot Nothing Then
                ' The field comes from a ctlProjectLinkCombo's Field, a tag's Fields property when
                ' that holds a Field, or else the tag itself.
                If cb.Tag IsNot Nothing AndAlso TypeOf cb.Tag Is ctlProjectLinkCombo Then
                    f = cb.Tag.Field
                ElseIf cb.Tag IsNot Nothing AndAlso Not TypeOf cb.Tag Is Field AndAlso TypeOf cb.Tag.Fields Is Field Then
                    f = cb.Tag.Fields
                Else
                    f = cb.Tag
                End If

                Dim parentBusiness As Business.Standard = f.FindParent(FBEnumerations.ObjectType.Business)

                Dim ds As System.Data.DataSet
                If String.IsNullOrEmpty(strformat) OrElse Click Then
                    ds = f.GetProjectLinkFiles(parentBusiness, 0, String.Empty, False, 1, 50, "", True).Dataset

                    ClearAndBindCombobox(cb)
                    FillCombobox(cb, strformat, f.Type, ds.Tables(0))
                Else
                    Dim tempDS As System.Data.DataSet = f.GetProjectLinkFiles(parentBusiness, 0, String.Empty, False, 1, 50, "", True).Dataset
                    Dim FilteredData As System.Data.DataSet = FBFunctions.IterateOverComboboxItems(cb, tempDS)

                    ' No local match means the typed text is not in the current items, so the text
                    ' goes back to the server as a search term.
                    If (FilteredData.Tables(0).Rows.Count = 0) Then

                        If Not String.IsNullOrEmpty(cb.Name) Then
                            ' The key combo sends its text as the seventh argument; every other
                            ' combo sends it as the third. All other arguments stay the same as in
                            ' the unfiltered load.
                            If (cb.Name = "cmbKeyValue") Then

                                ds = f.GetProjectLinkFiles(parentBusiness, 0, "", False, 1, 50, cb.Text, True).Dataset
                            Else

                                ds = f.GetProjectLinkFiles(parentBusiness, 0, cb.Text, False, 1, 50, "", True).Dataset
                            End If

                        Else
                            ds = f.GetProjectLinkFiles(parentBusiness, 0, cb.Text, False, 1, 50, "", True).Dataset
                        End If

                        ClearAndBindCombobox(cb)
                        FillCombobox(cb, strformat, f.Type, ds.Tables(0))
                    Else
                        ClearAndBindCombobox(cb)
                        ' Exist is passed as True here, but FillCombobox does not read it.
                        FillCombobox(cb, strformat, f.Type, FilteredData.Tables(0), True)
                    End If

                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Binds datatable to cb, picks display and value columns, widens and opens the dropdown, and
    ''' then puts strformat back as the text with the caret at its end. FieldType and the combo's
    ''' name decide which columns are used.
    ''' </summary>
    Public Shared Sub FillCombobox(cb As ComboBox, strformat As String, FieldType As FBEnumerations.FieldType, datatable As DataTable, Optional Exist As Boolean = False)

        Dim viz As String
        Dim key As String
        Dim IsDummy As Boolean = False
        key = "KeyValue"
        viz = "KeyVisualValue"

        ' Cascade lists use Key/Visual. The two project link sub-combos bind one column for both
        ' display and value. Everything else shows KeyVisualValue and stores KeyValue.
        If FieldType = FBEnumerations.FieldType.Cascade Then
            key = "Key"
            viz = "Visual"
        ElseIf (TypeOf cb.Tag Is ctlProjectLinkCombo) AndAlso (cb.Name = "cmbKeyVisualValue") Then
            viz = "KeyVisualValue"
            key = "KeyVisualValue"
        ElseIf (TypeOf cb.Tag Is ctlProjectLinkCombo) AndAlso (cb.Name = "cmbKeyValue") Then
            viz = "KeyValue"
            key = "KeyValue"
        Else
            viz = "KeyVisualValue"
            key = "KeyValue"
        End If

        ' An empty result gets a single placeholder row in both columns. FillCascadeData treats
        ' that text as "nothing chosen", and IsDummy forces a fixed dropdown width.
        If datatable.Rows.Count = 0 Then
            Dim itemDR As DataRow = datatable.NewRow()
            itemDR(viz) = "--No Results Found--"
            itemDR(key) = "--No Results Found--"
            datatable.Rows.InsertAt(itemDR, 0)
            IsDummy = True
        End If

        cb.DataSource = datatable
        cb.DisplayMember = viz
        cb.ValueMember = key

        'To increase the spacing in the dropdown
        If cb.Margin.All = 0 Then
            cb.Margin = New Padding(0)
        Else
            cb.Margin = New Padding(3)
        End If

        'Work to make the dropdown extend to the longest text item in the list.
        Dim width As Integer = cb.DropDownWidth 'original width

        Dim g As Graphics = cb.CreateGraphics() 'Graphics object used to take measuring from
        Dim font As Font = cb.Font 'The font that will be used in the ComboBox

        'If the dropdown's items are over max scrolling items number then a space is needed for a scroll bar
        Dim vertScrollBarWidth As Integer
        ' Items.Count here reflects the rows just bound, so the scroll bar allowance applies only
        ' when the list is longer than MaxDropDownItems.
        If (cb.Items.Count > cb.MaxDropDownItems) Then
            vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        Else
            vertScrollBarWidth = 0
        End If

        ' Because an empty table has just received the placeholder row, this count is at least
        ' one. That also keeps the Max calls below from running on an empty sequence.
        If (cb.DataSource.Rows.Count > 0) Then
            If cb.Name = "cmbKeyValue" Then
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Dim columnLength As Integer = datatable.AsEnumerable().Select(Function(row) row(key).ToString.Length).Max
                Dim g1 As Graphics = cb.CreateGraphics() 'Graphics object used to take measuring from
                If IsDummy Then
                    cb.DropDownWidth = 103
                Else
                    ' Width is estimated as the longest string length times the width of "x", not
                    ' by measuring each string. For example, a longest key of 12 characters with
                    ' "x" measuring 7 pixels gives 84.
                    cb.DropDownWidth = Convert.ToInt32((columnLength * g1.MeasureString("x", cb.Font).Width))
                End If
                If Not cb.DroppedDown Then
                    cb.DroppedDown = True
                End If
                Windows.Forms.Cursor.Current = Cursors.Default
            ElseIf cb.Name = "cmbKeyVisualValue" Then
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Dim columnLength As Integer = datatable.AsEnumerable().Select(Function(row) row(viz).ToString.Length).Max
                Dim g1 As Graphics = cb.CreateGraphics() 'Graphics object used to take measuring from
                If IsDummy Then
                    cb.DropDownWidth = 103
                Else
                    cb.DropDownWidth = Convert.ToInt32((columnLength * g1.MeasureString("x", cb.Font).Width))
                End If

                If Not cb.DroppedDown Then
                    cb.DroppedDown = True
                End If
                Windows.Forms.Cursor.Current = Cursors.Default
            Else
                ' Other combos measure every display string and add the scroll bar width, keeping
                ' the largest. Because width starts at the current DropDownWidth, the dropdown
                ' never shrinks.
                For Each row As DataRow In cb.DataSource.Rows
                    Dim newWidth As Integer = Convert.ToInt32(g.MeasureString(Convert.ToString(row(viz)), font).Width) + vertScrollBarWidth

                    If (width < newWidth) Then
                        width = newWidth
                    End If
                Next
                cb.DropDownWidth = width

                If (Not cb.DroppedDown) Then
                    cb.DroppedDown = True
                End If
                Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If

        ' Clearing the selection before setting Text keeps the binding from replacing the typed
        ' text with the first row's value.
        cb.SelectedIndex = -1
        cb.Text = strformat
        ' SelectionStart equals the text length, so the caret sits at the end and further typing
        ' appends.
        cb.SelectionStart = strformat.Length
        cb.SelectionLength = strformat.Length

        cb.DropDownStyle = ComboBoxStyle.DropDown
        IsDummy = False

    End Sub

    ''' <summary>
    ''' Detaches the current list so a new DataSource can be bound. A fresh BindingContext gives the
    ''' combo its own currency position, so another control bound to the same table does not move
    ''' its selection.
    ''' </summary>
    Public Shared Sub ClearAndBindCombobox(cb As System.Windows.Forms.ComboBox)
        cb.DataSource = Nothing
        cb.Items.Clear()
        cb.BindingContext = New Windows.Forms.BindingContext()
        cb.DropDownHeight = 106
        ' The key and visual project link combos are left open while they are refilled;
        ' FillCombobox opens all other combos again after binding.
        If cb.Name <> "cmbKeyValue" AndAlso cb.Name <> "cmbKeyVisualValue" Then
            cb.DroppedDown = False
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the control is missing or not yet placed on a form. Otherwise it
    ''' returns the cascade combos in container order, which is the level order FillCascadeData
    ''' uses.
    ''' </summary>
    Public Shared Function GetCascadeComboBoxes(currentControl As System.Windows.Forms.ComboBox) As List(Of System.Windows.Forms.ComboBox)
        If (currentControl Is Nothing) Then
            Return Nothing
        Else
            If currentControl.TopLevelControl Is Nothing Then
                Return Nothing
            End If
        End If

        Dim parentFormText As String = CType(currentControl.TopLevelControl, System.Windows.Forms.Form).Text.ToUpper()
        Dim currentControls As List(Of System.Windows.Forms.ComboBox) = New List(Of System.Windows.Forms.ComboBox)
        ' On the file search and file entry forms (title compared case-insensitively), each combo
        ' sits in a FlowLayoutPanel, so the search starts two levels up and only tags that are a
        ' Field are considered.
        If (parentFormText = "FILE SEARCH" OrElse parentFormText = "FILE ENTRY") Then
            For Each flowLayout In currentControl.Parent.Parent.Controls.OfType(Of System.Windows.Forms.FlowLayoutPanel)()
                For Each controlCB In flowLayout.Controls.OfType(Of System.Windows.Forms.ComboBox)()
                    Dim tmpField As Field = Nothing
                    If (TypeOf controlCB.Tag Is Field) Then
                        tmpField = CType(controlCB.Tag, Field)
                    End If
                    If (tmpField IsNot Nothing) Then
                        If tmpField.Type = FBEnumerations.FieldType.Cascade Then
                            currentControls.Add(controlCB)
                        End If
                    End If
                Next
            Next
        Else
            ' Elsewhere, the cascade combos are the siblings of currentControl in the same parent.
            ' Whether a non-Field tag is read through Fields or fld depends on currentControl's
            ' tag type.
            For Each _comboBox As System.Windows.Forms.ComboBox In currentControl.Parent.Controls.OfType(Of System.Windows.Forms.ComboBox)()
                Dim tag As Field
                If TypeOf _comboBox.Tag Is Field Then
                    tag = CType(_comboBox.Tag, Field)
                Else
                    If TypeOf currentControl.Tag Is Viewers.FieldKeyValue Then
                        tag = _comboBox.Tag.Fields
                    Else
                        tag = _comboBox.Tag.fld
                    End If
                End If
                If tag IsNot Nothing AndAlso tag.Type = FBEnumerations.FieldType.Cascade Then
                    currentControls.Add(_comboBox)
                End If
            Next
        End If

        Return currentControls
    End Function

    ''' <summary>
    ''' Returns a new DataSet with one table "Table" of rows from ds.Tables(0) whose text contains
    ''' filterVal, compared case-insensitively. For example, "ab" matches "Cabin". An empty
    ''' filterVal falls back to the combo's current text. When the combo has no items, the returned
    ''' DataSet has no tables.
    ''' </summary>
    Public Shared Function IterateOverComboboxItems(ctl As Windows.Forms.ComboBox, ds As System.Data.DataSet, Optional filterVal As String = "") As System.Data.DataSet
        Dim tempData As System.Data.DataSet = New System.Data.DataSet()
        Dim key As String = ""
        Dim viz As String = ""


        If filterVal = String.Empty Then
            filterVal = ctl.Text
        End If

        ' A combo named with "_CascadeLevel" reaches its field one Tag deeper, through
        ' Tag.Tag.Fields.
        Dim f As Field
        If TypeOf ctl.Tag Is Field Then
            f = ctl.Tag
        ElseIf TypeOf (ctl.Tag) Is ctlProjectLinkCombo Then
            f = ctl.Tag.Field
        ElseIf ctl.Name.Contains("_CascadeLevel") Then
            f = ctl.Tag.Tag.Fields
        ElseIf ctl.Tag IsNot Nothing AndAlso ctl.Tag.Fields IsNot Nothing AndAlso TypeOf ctl.Tag.Fields Is Field Then
            f = ctl.Tag.Fields
        Else
            f = ctl.Tag.fld
        End If

        ' Column names follow the field type: KeyValue/KeyVisualValue for project links,
        ' Key/Visual for cascades.
        If (f.Type = FBEnumerations.FieldType.ProjectLink) Then
            key = "KeyValue"
            viz = "KeyVisualValue"

        ElseIf (f.Type = FBEnumerations.FieldType.Cascade) Then
            key = "Key"
            viz = "Visual"
        End If

        Dim tempFilteredDT As New DataTable("Table")
        tempFilteredDT.Columns.Add(New DataColumn(key, System.Type.GetType("System.String")))
        tempFilteredDT.Columns.Add(New DataColumn(viz, System.Type.GetType("System.String")))

        If ctl.Items.Count > 0 Then
            ' A key combo box is filtered by its key text, any other by its visual text.

            If Not String.IsNullOrEmpty(ctl.Name) AndAlso ctl.Name = "cmbKeyValue" Then
                For Each item As DataRow In ds.Tables(0).Rows
                    ' Rows missing either column, or holding DBNull in it, are skipped rather than
                    ' converted.
                    If IsValidColumn(item, key) AndAlso IsValidColumn(item, viz) Then
                        Dim itemText3 As String = item(viz)
                        Dim itemText4 As String = item(key)
                        If itemText4.ToUpper.Contains(filterVal.ToUpper) Then
                            Dim filteredDR As DataRow = tempFilteredDT.NewRow()
                            filteredDR(key) = itemText4
                            filteredDR(viz) = itemText3
                            tempFilteredDT.Rows.Add(filteredDR)
                        End If
                    End If
                Next
            Else
                For Each item As DataRow In ds.Tables(0).Rows
                    If IsValidColumn(item, key) AndAlso IsValidColumn(item, viz) Then
                        Dim itemText As String = item(viz)
                        Dim itemText2 As String = item(key)
                        If itemText.ToUpper.Contains(filterVal.ToUpper) Then
                            Dim filteredDR As DataRow = tempFilteredDT.NewRow()
                            filteredDR(key) = itemText2
                            filteredDR(viz) = itemText
                            tempFilteredDT.Rows.Add(filteredDR)
                        End If
                    End If
                Next
            End If


            tempData.Tables.Add(tempFilteredDT)
        End If
        Return tempData
    End Function

    ''' <summary>
    ''' True only when the row's table has the column and the value is not DBNull, so the value can
    ''' be read as text.
    ''' </summary>
    Public Shared Function IsValidColumn(DR As DataRow, ColumnName As String) As Boolean
        Return DR.Table.Columns.Contains(ColumnName) AndAlso Not IsDBNull(DR.Item(ColumnName))
    End Function

    Public Shared Function IsValidColumn(DRV As DataRowView, ColumnName As String) As Boolean
        Return DRV.DataView.Table.Columns.Contains(ColumnName) AndAlso Not IsDBNull(DRV.Item(ColumnName))
    End Function
#End Region

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL-style literal; for example,
    ''' "O'Neil" becomes "O''Neil".
    ''' </summary>
    Public Shared Function ReplaceCharacters(text As String) As String
        Return text.Replace("'", "''")
    End Function


#Region "Generic Functions"

    ''' <summary>
    ''' Each overload wraps the exception in an FBException with ErrorCodes.Error_None and shows it
    ''' in a modal frmErrors. Overloads taking m_FBBusiness attach that business object, and the
    ''' others pass Nothing.
    ''' </summary>
    Public Shared Sub HandleError(Exception As System.Exception, Title As String)
        Dim frmE As New frmErrors()
        Dim FBExc As FBException = New FBException(FBEnumerations.ErrorCodes.Error_None, Exception, Nothing)
        frmE.AddError(FBExc)
        frmE.ShowDialog()
    End Sub
    Public Shared Sub HandleError(Title As String, Exception As System.Exception)
        Dim frmE As New frmErrors()
        Dim FBExc As FBException = New FBException(FBEnumerations.ErrorCodes.Error_None, Exception, Nothing)
        frmE.AddError(FBExc)
        frmE.ShowDialog()
    End Sub
    Public Shared Sub HandleError(Exception As System.Exception, Title As String, m_FBBusiness As JalneVan.Business.BaseBusiness)
        Dim FBExc As FBException = New FBException(FBEnumerations.ErrorCodes.Error_None, Exception, m_FBBusiness)
        Dim frmE As frmErrors = New frmErrors()
        frmE.AddError(FBExc)
        frmE.ShowDialog()
    End Sub
    Public Shared Sub HandleError(Title As String, Exception As System.Exception, m_FBBusiness As JalneVan.Business.BaseBusiness)
        Dim FBExc As FBException = New FBException(FBEnumerations.ErrorCodes.Error_None, Exception, m_FBBusiness)
        Dim frmE As frmErrors = New frmErrors()
        frmE.AddError(FBExc)
        frmE.ShowDialog()
    End Sub
    Public Shared Sub HandleError(Title As String)
        ' With only a title, a new Exception carrying the title as its message is reported.
        Dim FBExc As FBException = New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(Title), Nothing)
        Dim frmE As frmErrors = New frmErrors()
        frmE.AddError(FBExc)
        frmE.ShowDialog()
    End Sub

#End Region

    ''' <summary>
    ''' Builds an unshown fixed-size dialog holding UC with OK and Cancel beneath it. For a 400 by
    ''' 300 control and default 75 by 23 buttons, the form is 435 wide and 376 high, with OK at left
    ''' 244 and Cancel at left 324.
    ''' </summary>
    Public Shared Function GetEditForm(UC As System.Windows.Forms.UserControl, Text As System.String) As System.Windows.Forms.Form
        Dim frmEdit As New Windows.Forms.Form
        Dim CancelButton As New Windows.Forms.Button
        Dim OKButton As New Windows.Forms.Button


        frmEdit.StartPosition = FormStartPosition.CenterScreen
        frmEdit.FormBorderStyle = FormBorderStyle.FixedSingle
        frmEdit.ShowInTaskbar = False
        frmEdit.Height = UC.Height + (OKButton.Height * 2) + 15 + 15
        frmEdit.Width = (UC.Width * 1.05) + 15

        OKButton.Text = "OK"
        ' OK does not set DialogResult itself; OK_Click_Handler closes the dialog only after UC
        ' validates.
        AddHandler OKButton.Click, AddressOf FBFunctions.OK_Click_Handler
        OKButton.Left = UC.Width - (OKButton.Width * 2) - 6
        OKButton.Top = UC.Height
        OKButton.TabIndex = 2

        CancelButton.Text = "Cancel"
        ' Cancel closes a modal dialog directly, and CausesValidation False lets it do so even
        ' while a control holds invalid input.
        CancelButton.DialogResult = DialogResult.Cancel
        CancelButton.CausesValidation = False
        CancelButton.Left = UC.Width - CancelButton.Width - 1

        CancelButton.Top = UC.Height
        CancelButton.TabIndex = 3

        frmEdit.MinimizeBox = False
        frmEdit.MaximizeBox = False
        UC.TabIndex = 1
        frmEdit.CausesValidation = True
        frmEdit.Text = Text

        frmEdit.Controls.Add(OKButton)
        frmEdit.Controls.Add(CancelButton)
        frmEdit.Controls.Add(UC)

        Return frmEdit
    End Function

    ''' <summary>
    ''' Validates the first control on the button's form that implements IDataValidatingUserConrol.
    ''' It shows the returned message on failure, or sets DialogResult OK, which closes a modal
    ''' form. Only direct children of the form are searched.
    ''' </summary>
    Public Shared Sub OK_Click_Handler(sender As System.Object, e As System.EventArgs)
        If TypeOf sender Is System.Windows.Forms.Button Then
            Dim btn As System.Windows.Forms.Button = sender
            If TypeOf btn.Parent Is System.Windows.Forms.Form Then
                Dim frm As System.Windows.Forms.Form = btn.Parent
                Dim UC As IDataValidatingUserConrol = Nothing
                Try
                    ' First throws when no such control exists. The exception is swallowed, UC
                    ' stays Nothing, and the click does nothing.
                    UC = frm.Controls.OfType(Of IDataValidatingUserConrol)().First()
                Catch ex As Exception
                End Try
                If Not UC Is Nothing Then
                    Dim valid As Boolean
                    Dim msg As String = ""
                    valid = UC.DataValidate(msg)
                    If Not valid Then
                        MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        frm.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the bitmap into an icon through its native icon handle. Any failure is written to the
    ''' debug output and Nothing is returned.
    ''' </summary>
    Public Shared Function CreateIcon(bmp As Bitmap) As Icon
        Try
            Return Icon.FromHandle(bmp.GetHicon())

        Catch ex As Exception
            Debug.WriteLine(ex)
        End Try
        Return Nothing

    End Function

End Class
