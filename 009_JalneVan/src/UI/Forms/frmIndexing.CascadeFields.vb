' Runs the indexing form's cascading combo boxes, where the choices at each cascade level depend
' on the keys chosen at the levels above it. It also runs a lookup combo that loads after a delay,
' a GL code picker and the line item list view. Typing in a cascade combo enables the next level
' and arms a 3-second timer. When the timer ticks, the combo is refilled from that level's entry
' in the shared cascadeDataSets list, filtered by the typed text. Leaving a combo stores its
' selected key and calls FilterCascadeCombobox, which clears the later levels and replaces the
' next level's dataset. Line item rows show visual values resolved from stored keys, and
' AssignProjectLinkCascadeKeyValue maps them back to keys.
Imports JalneVan.Filter
Imports JalneVan.DataAccess.Filter
Imports System.Data.SqlClient
Imports JalneVan.Reporting.TemplateFormat
Imports System.Threading

Namespace UI.Forms
Partial Public Class frmIndexing
    Inherits System.Windows.Forms.Form

#Region "Private Members Needed for Indexing Form"

    ''' <summary>
    ''' Project handed to frmGLSearch when the GL lookup is clicked.
    ''' </summary>
    Dim GLProject As JalneVan.Project
    ''' <summary>
    ''' Project whose files fill m_CmbLookup1; while it is Nothing, ReloadLookupCombo_1 adds no file
    ''' items.
    ''' </summary>
    Dim LookupProject As JalneVan.Project
    ''' <summary>
    ''' Supplies the GL key and GL visual field numbers used by GLCodeLookup_Click, and the
    ''' OpenFileViewer flag checked by SetupListViewMode.
    ''' </summary>
    Dim m_FileRelation As FileRelation

    ''' <summary>
    ''' ReloadLookupCombo_1 reads only element 0, which pairs a field number of Project with a field
    ''' of LookupProject.
    ''' </summary>
    Dim RelatedLookupFields As List(Of RelatedLookupFieldMap)
    ''' <summary>
    ''' FillLineItemGrid gives every row ImageIndex 0, so the first image placed here by
    ''' SetupListViewMode is the one rows show.
    ''' </summary>
    Public imgList As ImageList ' added image list for the lineitem grid

    ''' <summary>
    ''' One-shot flag: InitializeReloading starts the reload timer only while this is True, then
    ''' sets it back to False.
    ''' </summary>
    Dim reloadLookupCombo1 As Boolean

    ''' <summary>
    ''' Created in InitializeReloading and stopped on its first tick, so the lookup combo is loaded
    ''' once per arming.
    ''' </summary>
    Private tmrReloadCombo As System.Windows.Forms.Timer

    ''' <summary>
    ''' Written by startTimer and read by CascadeTimer_Tick, which therefore needs startTimer to
    ''' have run before the first tick.
    ''' </summary>
    Private FocusedCascadeCombo As ComboBox

#End Region

#Region "Cascade Field Methods"

    ''' <summary>
    ''' Collects the cascade combos in tlpFields order and picks the one after currentControl. If
    ''' currentControl is the last, it picks currentControl itself. Later levels that hold items are
    ''' cleared, and then the next level gets a dataset queried with the keys of all levels above
    ''' it. Example with four levels, changing level 2: the next combo is level 3, so levels 3 and 4
    ''' are cleared and disabled. Level 3 is then queried with x = level-1 key and y = level-2 key,
    ''' and the result is stored at cascadeDataSets(2).
    ''' </summary>
    Public Sub FilterCascadeCombobox(ByVal currentControl As ComboBox, Optional ByVal FillDataSet As Boolean = True)
        Dim cascadeIndex As Integer = -1
        Dim cascadeCollection As New List(Of ComboBox)
        Dim nxtComboBox As ComboBox
        Dim FilterParam As String
        Dim ds As DataSet
        Dim x, y, z, a As String

        Try
            ' If reading a tag throws, the catch ends the scan, and cascadeCollection keeps only
            ' the combos found before that control.
            For Each ctrl As Control In tlpFields.Controls
                If Not ctrl.Tag Is Nothing AndAlso TypeOf ctrl.Tag.Fields() Is Field Then
                    Dim cascadeField As Field = ctrl.Tag.Fields()

                    If cascadeField.Type = FBEnumerations.FieldType.Cascade Then
                        cascadeCollection.Add(ctrl)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        nxtComboBox = Nothing
        ' A currentControl that is not in the list gives IndexOf -1, so the first cascade combo
        ' becomes the next one.
        If cascadeCollection.IndexOf(currentControl) + 1 < cascadeCollection.Count Then
            nxtComboBox = cascadeCollection(cascadeCollection.IndexOf(currentControl) + 1)
        Else
            nxtComboBox = currentControl
        End If

        Dim startIndex As Integer = cascadeCollection.IndexOf(nxtComboBox)
        ' When the next combo is the last cascade, the check inside skips the clearing, and that
        ' combo is simply rebound in the fill step below.
        For j As Integer = startIndex To cascadeCollection.Count - 1
            Dim c = cascadeCollection(j)
            If c.Items.Count > 0 Then
                If Not cascadeCollection.IndexOf(nxtComboBox) = cascadeCollection.Count - 1 Then
                    cascadeCollection(j).DataSource = Nothing
                    cascadeCollection(j).Items.Clear()
                    Dim Field As JalneVan.Viewers.FieldKeyValue
                    Field = TryCast(c.Tag, JalneVan.Viewers.FieldKeyValue)

                    ' The stored key is blanked as well as the items, so PreviouseKeyFieldValue
                    ' returns empty for every cleared level.
                    Field.KeyValue = String.Empty
                    cascadeCollection(j).Enabled = False
                End If
            End If
        Next

        ds = Nothing

        x = String.Empty
        y = String.Empty
        z = String.Empty
        a = String.Empty

        If FillDataSet Then


            ' The fill runs only when there is a distinct next level. When currentControl is the
            ' last cascade, no query is made.
            If Not cascadeCollection.IndexOf(nxtComboBox) = cascadeCollection.IndexOf(currentControl) Then
                Dim CascadeField As Field = TryCast(nxtComboBox.Tag.Fields, Field)
                ' Only levels 1 to 5 are handled. Any other level leaves ds as Nothing, so the
                ' combo just gets a new binding context and nothing is bound.
                Select Case nxtComboBox.Tag.Fields.CascadeLevel
                    Case 1
                        ds = CascadeField.GetCascadeFieldDataSet(Business, CascadeField.ProjectID, CascadeField.Number, String.Empty, String.Empty, String.Empty, String.Empty)

                        'assign dataset to the module scope list
                        'basically replacing the existing dataset at index 0 with a new one

                        cascadeDataSets.RemoveAt(0)
                        ' cascadeDataSets is indexed by level minus one. RemoveAt followed by
                        ' Insert keeps its count the same, and it needs an entry to already exist
                        ' at that index.
                        cascadeDataSets.Insert(0, ds)
                    Case 2
                        'get the previous cascades key value from the first combobox
                        x = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 1))
                        ' A level-2 query is filtered only by the level-1 key, read from whichever
                        ' combo has CascadeLevel 1.
                        ds = CascadeField.GetCascadeFieldDataSet(Business, CascadeField.ProjectID, CascadeField.Number, x, String.Empty, String.Empty, String.Empty)

                        'assign dataset to the module scope list
                        'basically replacing the existing dataset at index 1 with a new one

                        cascadeDataSets.RemoveAt(1)
                        cascadeDataSets.Insert(1, ds)
                    Case 3
                        'get the previous cascades key value from the first combobox
                        x = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 1))
                        'get the previous cascades key value from the second combobox
                        y = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 2))

                        ' A level-3 query is filtered by the level-1 and level-2 keys, in that
                        ' order.
                        ds = CascadeField.GetCascadeFieldDataSet(Business, CascadeField.ProjectID, CascadeField.Number, x, y, String.Empty, String.Empty)

                        'assign dataset to the module scope list
                        'basically replacing the existing dataset at index 2 with a new one

                        cascadeDataSets.RemoveAt(2)
                        cascadeDataSets.Insert(2, ds)
                    Case 4
                        'get the previous cascades key value from the first combobox
                        x = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 1))

                        'get the previous cascades key value from the second combobox
                        y = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 2))

                        'get the previous cascades key value from the third combobox
                        z = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 3))
                        ' A level-4 query passes the keys of levels 1, 2 and 3. The fourth parent
                        ' argument stays empty.
                        ds = CascadeField.GetCascadeFieldDataSet(Business, CascadeField.ProjectID, CascadeField.Number, x, y, z, String.Empty)

                        'assign dataset to the module scope list
                        'basically replacing the existing dataset at index 3 with a new one

                        cascadeDataSets.RemoveAt(3)
                        cascadeDataSets.Insert(3, ds)
                    Case 5
                        'get the previous cascades key value from the first combobox
                        x = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 1))

                        'get the previous cascades key value from the second combobox
                        y = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 2))

                        'get the previous cascades key value from the third combobox
                        z = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 3))

                        'get the previous cascades key value from the fourth combobox
                        a = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValue(cascadeCollection, 4))
                        ' A level-5 query passes all four parent keys, so five is the deepest
                        ' level this method can fill.
                        ds = CascadeField.GetCascadeFieldDataSet(Business, CascadeField.ProjectID, CascadeField.Number, x, y, z, a)

                        'assign dataset to the module scope list
                        'basically replacing the existing dataset at index 4 with a new one

                        cascadeDataSets.RemoveAt(4)
                        cascadeDataSets.Insert(4, ds)
                End Select

                ' A fresh BindingContext gives this combo its own currency manager for the table,
                ' so its position does not follow other controls bound through the form's context.
                nxtComboBox.BindingContext = New BindingContext()

                If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                    If ds.Tables("Table") IsNot Nothing AndAlso ds.Tables("Table").Rows.Count > 0 Then
                        Dim dr As DataRow
                        ' The blank row is inserted into the same table that was just cached in
                        ' cascadeDataSets. CascadeTimer_Tick checks for this leading blank row
                        ' before adding another.
                        dr = ds.Tables("Table").NewRow

                        ds.Tables("Table").Rows.InsertAt(dr, 0)

                        nxtComboBox.DisplayMember = "Visual"
                        nxtComboBox.ValueMember = "Key"

                        nxtComboBox.DataSource = Nothing
                        nxtComboBox.Items.Clear()

                        nxtComboBox.DataSource = ds.Tables("Table")
                        nxtComboBox.DisplayMember = "Visual"
                        nxtComboBox.ValueMember = "Key"

                        ' The next level is enabled only when the query returned rows.
                        nxtComboBox.Enabled = True
                    Else
                        ' With no rows, the combo is emptied but its Enabled state is not changed
                        ' here. A level cleared above therefore stays disabled.
                        nxtComboBox.DisplayMember = "Visual"
                        nxtComboBox.ValueMember = "Key"

                        nxtComboBox.DataSource = Nothing
                        nxtComboBox.Items.Clear()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans the combos in order and returns the KeyValue of the first one whose field's
    ''' CascadeLevel equals Index. It returns empty when no combo has that level. Example: Index 1
    ''' returns the key stored in the level-1 combo's tag.
    ''' </summary>
    Public Function PreviouseKeyFieldValue(ByVal comboboxes As List(Of ComboBox), ByVal Index As Integer) As String
        Dim KeyValue As String = String.Empty
        For i As Integer = 0 To comboboxes.Count - 1
            Dim Field As JalneVan.Viewers.FieldKeyValue
            Field = comboboxes(i).Tag

            Dim cField As Field = Field.Fields

            If cField.CascadeLevel = Index Then
                KeyValue = Field.KeyValue
                Exit For
            End If
        Next
        Return KeyValue
    End Function

    ''' <summary>
    ''' cascadeFields maps a cascade level to a field number, and the key returned is that field's
    ''' stored value in File. The result is empty when the map is Nothing or empty, when the level
    ''' is absent, or when File is Nothing.
    ''' </summary>
    Public Function PreviouseKeyFieldValueFromFile(ByVal cascadeFields As Dictionary(Of Integer, Integer), ByVal Index As Integer, ByVal File As File) As String
        Dim KeyValue As String = String.Empty

        If Not cascadeFields Is Nothing AndAlso cascadeFields.Count > 0 Then
            If cascadeFields.ContainsKey(Index) AndAlso Not File Is Nothing Then
                'table should only have 1 field with the specific cascade level
                Dim key As Integer = cascadeFields(Index)
                KeyValue = File.Field(key)
            End If
        End If

        Return KeyValue
    End Function

    ''' <summary>
    ''' Commits what the user typed when focus leaves a cascade combo. Empty text is left alone. If
    ''' the combo has items and nothing is selected, the first item is selected and committed. If
    ''' something is already selected, it is committed only when its key differs from the stored
    ''' one, ignoring case. The placeholder "--No Results Found--" is stored as an empty key. Each
    ''' commit calls FilterCascadeCombobox so the next level is reloaded.
    ''' </summary>
    Public Sub AutoComplete_CascadeComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmb As ComboBox = TryCast(sender, ComboBox)

        Dim cascadeCollection As New List(Of ComboBox)
        Dim cascadefield As Field = Nothing
        For Each ctrl As Control In tlpFields.Controls
            ' Unlike FilterCascadeCombobox, this scan first checks that the tag is a FieldKeyValue
            ' before reading Fields.
            If Not ctrl.Tag Is Nothing AndAlso TypeOf ctrl.Tag Is JalneVan.Viewers.FieldKeyValue Then
                cascadefield = ctrl.Tag.Fields()
                If cascadefield.Type = FBEnumerations.FieldType.Cascade Then
                    cascadeCollection.Add(ctrl)
                End If
            End If
        Next

        If Not cmb Is Nothing Then
            Try
                Dim cmbField As JalneVan.Viewers.FieldKeyValue
                cmbField = cmb.Tag

                If Not String.IsNullOrEmpty(cmb.Text) Then
                    If cmb.Items.Count > 0 AndAlso cascadeCollection.Count > 0 Then
                        If cmb.SelectedIndex = -1 Then
                            ' With typed text and no selection, the first item in the list is
                            ' taken as the choice.
                            cmb.SelectedIndex = 0

                            If Not IsDBNull(cmb.SelectedValue) AndAlso cmb.SelectedValue IsNot Nothing Then
                                Dim value As String = cmb.SelectedValue.ToString()

                                If value = "--No Results Found--" OrElse cmb.Text = "--No Results Found--" Then
                                    value = String.Empty
                                End If

                                cmbField.KeyValue = value
                            End If

                            FilterCascadeCombobox(cmb, True)

                        Else
                            Dim keyValue As String = cmbField.KeyValue

                            ' The case-insensitive comparison avoids clearing and reloading the
                            ' later levels when the selection has not actually changed.
                            If Not IsDBNull(cmb.SelectedValue) AndAlso cmb.SelectedValue IsNot Nothing AndAlso keyValue.ToUpper() <> cmb.SelectedValue.ToString.ToUpper Then

                                Dim value As String = cmb.SelectedValue.ToString()

                                If value = "--No Results Found--" OrElse cmb.Text = "--No Results Found--" Then
                                    value = String.Empty
                                End If

                                cmbField.KeyValue = value

                                FilterCascadeCombobox(cmb, True)
                            End If


                        End If
                    Else
                        ' Text typed into a combo with no items has nothing to match, so it is
                        ' discarded.
                        cmb.Text = String.Empty
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)

            End Try


            ' Stopping the search timer here means a pending tick cannot refill the combo after
            ' focus has moved on.
            If tmrCascadeAutoComplete.Enabled Then
                tmrCascadeAutoComplete.Stop()
                tmrCascadeAutoComplete.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles key releases in a cascade combo. Empty text refills the combo from the cached
    ''' datasets. Text with characters other than letters, digits or apostrophes ends the handler
    ''' early. Otherwise the next level is enabled and the key decides what follows. Example: typing
    ''' "a" arms the 3-second search. Pressing Enter or a plain Tab selects the placeholder in
    ''' combos that contain it.
    ''' </summary>
    Private Sub AutoComplete_CascadeComboBox_Search_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)

        Dim cmb As ComboBox = TryCast(sender, ComboBox)
        ' The pattern allows only letters, digits and apostrophes, so spaces or punctuation in the
        ' text stop the handler before it enables anything or arms the timer.
        Dim filterRegEx As New Text.RegularExpressions.Regex("^[A-Za-z0-9']*$")

        Dim cascadeCollection As New List(Of ComboBox)
        Dim cascadefield As Field = Nothing
        For Each ctrl As Control In tlpFields.Controls
            If Not ctrl.Tag Is Nothing AndAlso TypeOf ctrl.Tag Is JalneVan.Viewers.FieldKeyValue Then
                cascadefield = ctrl.Tag.Fields()
                If cascadefield.Type = FBEnumerations.FieldType.Cascade Then
                    cascadeCollection.Add(ctrl)
                End If
            End If
        Next

        ' Cleared text restores the combo's full list from the cached datasets instead of running
        ' a filtered search.
        If cmb.Text = String.Empty Then
            Call FBFunctions.FillCascadeData(cmb, cascadeCollection, cascadeDataSets, False)

        Else
            If Not filterRegEx.IsMatch(cmb.Text) Then
                Exit Sub
            End If
        End If

        'Make sure the next cascade combo box is enabled
        Dim nxtCtrl As ComboBox = Nothing

        ' The next level is enabled as soon as this one has text. The last cascade enables only
        ' itself.
        If cascadeCollection.Count > 0 AndAlso Not String.IsNullOrEmpty(cmb.Text) Then
            If cascadeCollection.IndexOf(cmb) + 1 < cascadeCollection.Count Then
                nxtCtrl = cascadeCollection(cascadeCollection.IndexOf(cmb) + 1)
            Else
                nxtCtrl = cmb
            End If

            nxtCtrl.Enabled = True
        End If


        ' The first branch is taken for Up, Down, Enter or Tab without Shift. The ElseIf is
        ' reached by every other key, including Shift+Tab and ordinary characters.
        If Not (((e.Shift = True AndAlso e.KeyCode.Equals(Keys.Tab)) OrElse
            Not e.KeyCode = Keys.Tab AndAlso
            Not e.KeyCode = Keys.Enter) AndAlso
            Not e.KeyCode = Keys.Up AndAlso
            Not e.KeyCode = Keys.Down) Then

            'if 'No Results Found' occurs once that means user is trying to search for something in the datasource
            'and we must prefil all combobox to No Results Found
            'Do this until you perform a SHIFT+TAB operations
            For Each c In cascadeCollection
                If c.Items.Count > 0 Then
                    Dim idx As Integer = c.FindString("--No Results Found--")
                    If idx > -1 Then
                        c.SelectedIndex = idx
                    End If
                End If
            Next
        ElseIf Not e.KeyCode = Keys.Up AndAlso Not e.KeyCode = Keys.Down Then


            Dim currentIndex As Integer

            'before returning the focus to the user code, there are multiple initial steps that need to be taken
            'if cmb is not nothing and reserved key event is SHIFT+TAB then preform the initial search only on the cmb control
            If cmb IsNot Nothing Then

                currentIndex = cascadeCollection.IndexOf(cmb)

                ' Emptying a combo that has later levels disables them and clears their bindings,
                ' because their lists depended on this level's key.
                If cmb.Text = String.Empty AndAlso currentIndex + 1 < cascadeCollection.Count Then
                    For i As Integer = currentIndex + 1 To cascadeCollection.Count - 1
                        cascadeCollection(i).Enabled = False
                        FBFunctions.ClearAndBindCombobox(cascadeCollection(i))
                    Next
                End If

                ' Arms the delayed search for this combo rather than filtering on every keystroke.
                startTimer(cmb)
            End If
        End If
    End Sub

    Private Sub startTimer(ByVal currentControl As ComboBox)
        ' FocusedCascadeCombo belongs to this form, so only the combo on this form that most
        ' recently armed the timer is searched.
        FocusedCascadeCombo = currentControl
        ' The search runs 3000 ms after being armed.
        tmrCascadeAutoComplete.Interval = 3000
        tmrCascadeAutoComplete.Enabled = True
        tmrCascadeAutoComplete.Start()
    End Sub

    ''' <summary>
    ''' Runs the delayed search on the combo recorded by startTimer, and stops the timer first so it
    ''' fires only once per arming. Non-empty text filters the cached dataset for the combo's level
    ''' through IterateOverComboboxItems. Empty text uses the cached dataset as it is. Example: a
    ''' level-3 combo reads cascadeDataSets(2). The combo is then cleared and refilled with the
    ''' typed text passed along.
    ''' </summary>
    Public Sub CascadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim c As ComboBox = FocusedCascadeCombo

        Dim cascadeField As Field = c.Tag.Fields

        'assign dataset to the module scope list
        'basically replacing the existing dataset at index 0 with a new one
        Dim pv As String = String.Empty
        Try
            If Not cascadeField Is Nothing AndAlso cascadeField.Type = FBEnumerations.FieldType.Cascade Then
                tmrCascadeAutoComplete.Stop()
                tmrCascadeAutoComplete.Enabled = False

                Dim ds As DataSet = Nothing
                pv = c.Text
                If cascadeDataSets.Count > 0 Then
                    'overwrite the existing structure without destroying the cascade datasets of the previous 
                    'levels that are needed for traversing search
                    'get the updated dataset at the current level

                    If Not String.IsNullOrEmpty(c.Text) Then
                        ' cascadeDataSets must already hold an entry at CascadeLevel - 1 for this
                        ' index to exist.
                        ds = FBFunctions.IterateOverComboboxItems(c, cascadeDataSets(cascadeField.CascadeLevel - 1), pv)
                    Else
                        ds = cascadeDataSets(cascadeField.CascadeLevel - 1)
                    End If

                    If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
                        If ds.Tables("Table") IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                            If ds.Tables("Table").Rows.Count > 0 Then
                                'need to add an empty row
                                If pv = String.Empty Then
                                    ' A blank row is added only when the first row still has a
                                    ' value in one of its first two columns. This stops repeated
                                    ' ticks from stacking blank rows in the cached table.
                                    If Not IsDBNull(ds.Tables("Table").Rows(0)(0)) OrElse Not IsDBNull(ds.Tables("Table").Rows(0)(1)) Then
                                        Dim dr As DataRow
                                        dr = ds.Tables("Table").NewRow
                                        ds.Tables("Table").Rows.InsertAt(dr, 0)
                                    End If
                                End If
                            End If

                            'If value specified in combo is Empty Nullable then the combo should also get empty or nullable
                            FBFunctions.ClearAndBindCombobox(c)

                            c.DisplayMember = "Visual"
                            c.ValueMember = "Key"

                            FBFunctions.FillCombobox(c, pv, cascadeField.Type, ds.Tables("Table"), False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Arms a one-shot 2-second delay before the lookup combo is loaded. Clearing the flag keeps
    ''' later calls from creating extra timers.
    ''' </summary>
    Private Sub InitializeReloading()
        If reloadLookupCombo1 Then
            tmrReloadCombo = New System.Windows.Forms.Timer()
            tmrReloadCombo.Interval = 2000
            AddHandler tmrReloadCombo.Tick, AddressOf ReloadLookupCombo_1
            tmrReloadCombo.Start()

            reloadLookupCombo1 = False
        End If

    End Sub

    ''' <summary>
    ''' Stops the reload timer so the load runs once. A "Loading..." item is shown and painted
    ''' through DoEvents before the blocking fill. The method then looks for the Project field named
    ''' by RelatedLookupFields(0). If that field is allowed and LookupProject is set, each distinct
    ''' lookup value becomes an item. Finally the placeholder at index 0 is replaced by a blank item
    ''' with no file.
    ''' </summary>
    Private Sub ReloadLookupCombo_1()


        tmrReloadCombo.Stop()

        m_CmbLookup1.Items.Clear()

        Dim l As New LookupItem
        l.File = Nothing
        l.Description = "Loading..."
        m_CmbLookup1.SelectedText = l.Description
        m_CmbLookup1.Items.Add(l)

        m_CmbLookup1.Refresh()

        Application.DoEvents()

        Dim group = Project.GetAppliedGroup(Business.LoggedInUser.UserID)
        Dim allowed As Boolean = True

        For Each f As Field In Project.Fields
            allowed = True
            ' The group's field securities are filled on first use only, guarded by the Filled
            ' flag.
            If Not group.FieldSecurities.Filled Then
                group.FieldSecurities.Fill()
            End If

            For Each fs As FieldSecurity In group.FieldSecurities
                If fs.FieldNumber = f.Number Then
                    ' Any security entry for this field with AccessRights equal to 2 excludes the
                    ' field from loading the lookup.
                    If fs.AccessRights = 2 Then
                        allowed = False
                    End If
                End If
            Next

            If f.Number = RelatedLookupFields(0).RelatedProjectField AndAlso Not LookupProject Is Nothing AndAlso allowed Then
                Dim field = LookupProject.Fields.FindField(RelatedLookupFields(0).LookupProjectField)

                LookupProject.Files.Filter.Sort = ("Field" & field.Number.ToString())
                LookupProject.Files.Filter.Tag = ("NoSecurityCheck")

                LookupProject.Files.Filter.RangeBegin = 1

                LookupProject.Files.Fill()


                For Each f1 As File In LookupProject.Files
                    Dim exist As Boolean = False

                    For Each li As LookupItem In m_CmbLookup1.Items
                        ' Duplicates are matched on trimmed, upper-cased text. Values that differ
                        ' only in case or surrounding spaces become a single item, and the first
                        ' file found is kept.
                        If li.Description.Trim.ToUpper = f1.Field(RelatedLookupFields(0).LookupProjectField).Trim.ToUpper() Then
                            exist = True
                            Exit For
                        End If
                    Next

                    If exist = False Then
                        Dim l1 As New LookupItem
                        l1.File = f1
                        l1.Description = f1.Field(RelatedLookupFields(0).LookupProjectField)
                        m_CmbLookup1.Items.Add(l1)
                    End If
                Next

                ' The same placeholder object is reused with an empty description, so index 0
                ' becomes a blank choice with no file.
                l.Description = ""

                m_CmbLookup1.SelectedText = ""
                m_CmbLookup1.Items.RemoveAt(0)
                m_CmbLookup1.Items.Insert(0, l)
                m_CmbLookup1.Refresh()
                ' Only the first matching project field is processed.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the GL search modally. On OK, it writes the chosen code into the text box for
    ''' m_FileRelation.GLKeyField and the description into the text box for GLKeyVisualField. Only
    ''' TextBox controls are updated, and the dialog is disposed whether or not OK was pressed.
    ''' </summary>
    Private Sub GLCodeLookup_Click(sender As Object, e As EventArgs)

        Dim GLForm As New frmGLSearch(GLProject)
        If GLForm.ShowDialog() = DialogResult.OK Then
            For Each ctrl As Control In tlpFields.Controls
                If Not ctrl.Tag Is Nothing AndAlso TypeOf ctrl.Tag.Fields() Is Field AndAlso TypeOf ctrl Is TextBox Then
                    If m_FileRelation.GLKeyField = ctrl.Tag.Fields.Number Then
                        ctrl.Text = GLForm.GLCode
                    ElseIf m_FileRelation.GLKeyVisualField = ctrl.Tag.Fields.Number Then
                        ctrl.Text = GLForm.GLDescription
                    End If
                End If
            Next
        End If

        GLForm.Dispose()
    End Sub

#Region "Line Item Methods"

    ''' <summary>
    ''' Rebuilds the list view with one column per displayed field and stores the Field in the
    ''' column's Tag. The other line item methods map a column index to its field through that Tag.
    ''' It returns False only when clearing the view throws.
    ''' </summary>
    Private Function AddColumns() As Boolean
        Try
            lvLineItems.Items.Clear()
            lvLineItems.Columns.Clear()
        Catch ex As Exception
            Return False
        End Try

        For Each Field As Field In Project.Fields
            If Field.Display Then
                Dim lvColumn As ColumnHeader = lvLineItems.Columns.Add(Field.Name)
                lvColumn.Tag = Field
            End If
        Next
        Return True
    End Function

    Public Sub FillLineItemGrid()

        lvLineItems.Items.Clear()

        ' A new filter replaces any earlier one, so only files whose RemoteID equals ParentFile.ID
        ' are loaded.
        Project.Files.Filter = New JalneVan.Filter.FileFilter
        Project.Files.Filter.RemoteID = ParentFile.ID

        Project.Files.Fill()

        'All columns have already been created.  AddColumns method is called
        'followed by the AddIndexFields method

        For Each file As File In Project.Files
            ' The first cell is tagged "VIEW FILE", which sets it apart from the field cells.
            Dim lvItem As ListViewItem = lvLineItems.Items.Add("")
            lvItem.SubItems(0).Tag = "VIEW FILE"

            ' Padding starts at 1 because the item's own text is SubItems(0). Every column needs a
            ' cell before the Assign methods write into SubItems(i).
            For t = 1 To lvLineItems.Columns.Count - 1
                lvItem.SubItems.Add("")
                lvItem.ImageIndex = 0
            Next

            ' Link and cascade visual values are written before FillRow receives the item.
            AssignProjectKeyVisualValue(lvItem, file)
            AssignCascadeKeyVisualValue(lvItem, file)

            FillRow(lvItem, file, False)
        Next
    End Sub

    ''' <summary>
    ''' For each displayed ProjectLink column, looks up the linked file by the key stored in File,
    ''' requesting one record from the first page, and shows its key-visual mask value. The cell is
    ''' empty when the stored key is empty or no linked file is found. Non-link columns are not
    ''' touched.
    ''' </summary>
    Public Sub AssignProjectKeyVisualValue(ByVal LVi As ListViewItem, ByVal File As File)
        LVi.Tag = File

        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim field As Field = lvLineItems.Columns(i).Tag

            'the only fields assigned in this function are ProjectLinks
            'Cascade is special because of the way the cascade field value is stored in the database 
            If field IsNot Nothing AndAlso field.Type = FBEnumerations.FieldType.ProjectLink AndAlso field.Display Then

                Dim keyVisualValue As String = String.Empty
                Dim keyValue As String = File.Field(field.Number)

                If Not String.IsNullOrEmpty(keyValue) Then
                    Dim files As FileCollection = field.GetProjectLinkFiles(Business,
                        field.ProjectLinkID,
                        String.Empty,
                        False, 1, 1, keyValue, False)

                    If files IsNot Nothing AndAlso files.Count > 0 Then
                        keyVisualValue = files(0).GetKeyVisualMaskValue
                    End If
                End If

                LVi.SubItems(i).Text = keyVisualValue

            End If
        Next

    End Sub

    'we also have to assign cascade key visual values to the listview
    'when it's easy to access to the cascade fields like other listview fields. For example any type of field that stores
    'KEY and VISUAL JSON representation inside a field in FileData of project
    'AssignProjectLinkKeyVisualValues assign values to field of type ProjectLink. In ProjectLink fields, KEY and VISUAL values
    'are saved outside of main FileData of project so they have to be obtained in advance
    Public Sub AssignCascadeKeyVisualValue(ByVal LVi As ListViewItem, ByVal File As File)
        ' For each displayed Cascade column, rebuilds the level dataset using the parent keys
        ' stored in the same file, then finds the row whose Key equals the stored value. The row's
        ' Visual text is shown, and a FieldKeyValue holding the key, or an empty key when there
        ' was no match, goes into the cell's Tag.
        LVi.Tag = File

        ' The map goes from cascade level to field number. Two cascade columns with the same level
        ' make Add throw.
        Dim cascadeFields As New Dictionary(Of Integer, Integer)
        'find the columns that are type of cascaded and get Field ID's
        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim field As Field = lvLineItems.Columns(i).Tag
            If field IsNot Nothing AndAlso field.Type = FBEnumerations.FieldType.Cascade Then
                cascadeFields.Add(field.CascadeLevel, field.Number)
            End If
        Next

        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim field As Field = lvLineItems.Columns(i).Tag

            'Cascade is special because of the way the cascade field value is stored in the database 
            If field IsNot Nothing AndAlso field.Type = FBEnumerations.FieldType.Cascade AndAlso field.Display Then

                Dim keyVisualValue As String = String.Empty
                Dim keyValue As String = File.Field(field.Number)
                Dim keyValueFound As Boolean = False
                If Not String.IsNullOrEmpty(keyValue) Then

                    Dim level As Integer = field.CascadeLevel

                    Dim cascadeField1 As String = String.Empty
                    Dim cascadeField2 As String = String.Empty
                    Dim cascadeField3 As String = String.Empty
                    Dim cascadeField4 As String = String.Empty

                    Dim ds As DataSet = Nothing

                    ' The same level-by-level argument pattern as FilterCascadeCombobox is used,
                    ' but the parent keys come from the file's stored values instead of the
                    ' combos.
                    Select Case level
                        Case 1
                            ds = field.GetCascadeFieldDataSet(Business, field.ProjectID, field.Number, String.Empty, String.Empty, String.Empty, String.Empty)
                        Case 2
                            cascadeField1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 1, File))
                            ds = field.GetCascadeFieldDataSet(Business, field.ProjectID, field.Number, cascadeField1, String.Empty, String.Empty, String.Empty)
                        Case 3
                            cascadeField1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 1, File))
                            cascadeField2 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 2, File))
                            ds = field.GetCascadeFieldDataSet(Business, field.ProjectID, field.Number, cascadeField1, cascadeField2, String.Empty, String.Empty)
                        Case 4
                            cascadeField1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 1, File))
                            cascadeField2 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 2, File))
                            cascadeField3 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 3, File))
                            ds = field.GetCascadeFieldDataSet(Business, field.ProjectID, field.Number, cascadeField1, cascadeField2, cascadeField3, String.Empty)
                        Case 5
                            cascadeField1 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 1, File))
                            cascadeField2 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 2, File))
                            cascadeField3 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 3, File))
                            cascadeField4 = FBFunctions.ReplaceCharacters(PreviouseKeyFieldValueFromFile(cascadeFields, 4, File))
                            ds = field.GetCascadeFieldDataSet(Business, field.ProjectID, field.Number, cascadeField1, cascadeField2, cascadeField3, cascadeField4)
                    End Select

                    Dim fieldValueExp As String = ""
                    ' Apostrophes are doubled for the DataTable.Select expression. Example: O'Neil
                    ' becomes Key = 'O''Neil'.
                    fieldValueExp = "Key = '" & Replace(keyValue, "'", "''") & "'"

                    Dim myResult As DataRow = ds.Tables(0).Select(fieldValueExp).FirstOrDefault()
                    If Not myResult Is Nothing Then
                        keyVisualValue = myResult("Visual")
                        keyValueFound = True
                    End If
                End If

                LVi.SubItems(i).Text = keyVisualValue

                ' This Tag is what AssignProjectLinkCascadeKeyValue reads back. A stored key with
                ' no matching row becomes an empty key there.
                If keyValueFound Then
                    LVi.SubItems(i).Tag = New JalneVan.Viewers.FieldKeyValue(field, keyValue, String.Empty)
                Else
                    LVi.SubItems(i).Tag = New JalneVan.Viewers.FieldKeyValue(field, String.Empty, String.Empty)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' WARNING: File cannot be used later in this same context without calling File.Load(). This function changes only the File values to
    ''' the newly retrieved keys from the database.
    ''' </summary>
    ''' <param name="LVi"></param>
    ''' <param name="File"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AssignProjectLinkCascadeKeyValue(ByVal LVi As ListViewItem, ByVal File As File) As File
        ' Reverses the display mapping, writing keys into File for each displayed ProjectLink and
        ' Cascade column. A link column gets the first matching linked file's KeyValue, or empty.
        ' A cascade column gets the key from the cell's FieldKeyValue Tag, or empty when there is
        ' no such tag. The same File object is returned.
        LVi.Tag = File

        For i As Integer = 0 To lvLineItems.Columns.Count - 1
            Dim field As Field = lvLineItems.Columns(i).Tag

            If field IsNot Nothing AndAlso field.Type = FBEnumerations.FieldType.ProjectLink AndAlso field.Display Then

                Dim keyValue As String = String.Empty
                Dim keyFieldValue As String = File.Field(field.Number)

                If Not String.IsNullOrEmpty(keyFieldValue) Then
                    Dim files As FileCollection = field.GetProjectLinkFiles(Business,
                        field.ProjectLinkID,
                        String.Empty,
                        False, 1, 1, keyFieldValue, False)

                    If files IsNot Nothing AndAlso files.Count > 0 Then
                        keyValue = files(0).KeyValue
                    End If
                End If

                File.Field(field.Number) = keyValue
            ElseIf field IsNot Nothing AndAlso field.Type = FBEnumerations.FieldType.Cascade AndAlso field.Display Then
                Dim keyValue As String = String.Empty
                ' Cascade keys come from the cell tags that AssignCascadeKeyVisualValue set, so
                ' that method must have run for this row first.
                If Not LVi.SubItems(i).Tag Is Nothing AndAlso TypeOf LVi.SubItems(i).Tag Is JalneVan.Viewers.FieldKeyValue Then
                    Dim cascadeObj As JalneVan.Viewers.FieldKeyValue = DirectCast(LVi.SubItems(i).Tag, JalneVan.Viewers.FieldKeyValue)
                    keyValue = cascadeObj.KeyValue
                End If

                File.Field(field.Number) = keyValue
            End If
        Next

        Return File
    End Function

    'changing the listview state to smallicon would make the control in a form field view
    'instead of table view
    Private Sub SetupListViewMode()
        ' Runs only when the relation opens a file viewer. Each call adds another copy of the
        ' document icon, and rows use the image at index 0.
        If m_FileRelation.OpenFileViewer Then
            imgList.Images.Add(My.Resources.FB_Documents_16)

            lvLineItems.SmallImageList = imgList
            lvLineItems.SmallImageList.ImageSize = imgList.ImageSize
            lvLineItems.FullRowSelect = True
        End If
    End Sub

#End Region

#Region "TLPFields Control"

#End Region

#Region "ListView Control"

#End Region

#Region "Dynamic Controls"

    ''' <summary>
    ''' Loaded by ReloadLookupCombo_1. Its items are LookupItem objects whose File is Nothing for
    ''' the placeholder at index 0.
    ''' </summary>
    Private WithEvents m_CmbLookup1 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Armed by startTimer, and stopped by CascadeTimer_Tick and by the combo's Leave handler.
    ''' </summary>
    Private WithEvents tmrCascadeAutoComplete As System.Windows.Forms.Timer

#End Region
End Class
End Namespace
