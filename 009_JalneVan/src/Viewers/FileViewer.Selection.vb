' Fills the file viewer's field controls from the selected file, keeps the linked-project combo
' boxes and cascading dropdowns in step with it, and gathers or imports documents for that file.
' SetCurrentFileInfo walks every control in FlowLayoutPanel1 in order and uses each control's Tag,
' a Field or a ProjectLinkUtilClass, to choose the value and its formatting; link combos go
' through FillProjectLinkCombo, which then calls SelectProjectLinkCombo. The cascade values
' collected during that walk are shared local state, so a lower cascade level depends on its
' parent's combo having been visited earlier in the walk. The GetSelectedDocuments_Int overloads
' all forward to the six-argument version, which reads the selection from m_FileViewerPanel and
' can populate, merge and download document content. AddDocuments imports disk files into the
' current file, saves each one and adds it to the panel.
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Core.Models
Imports System.Runtime.InteropServices
Imports System.IO
Imports JalneVan.Library
Imports JalneVan.Interfaces
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports JalneVan.Core.Models.Enumerations
Imports JalneVan.Core.Models.Interfaces
Imports JalneVan.Business
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Extensions
Imports System.Net
Imports System.Threading

Namespace Viewers
Partial Public Class FileViewer
    Inherits BaseViewer
    Implements iFileViewer

#Region "Event and Delegates"
    ' New event to notify any that want to know of a new file being added to the viewer.
    ' The main use disabled most of the toolbar until a file has been added to the viewer
#End Region

#Region " Windows Form Designer generated code "

#Region " Public Data Members"
#End Region

#End Region

#Region " Methods and Properties "
    ''' <summary>
    ''' Refreshes every field control for a file. It first raises FB_FileSelected with Me.File and
    ''' records the file as recent, and only then touches any control.
    ''' </summary>
    Private Sub SetCurrentFileInfo(F As File, IgnoreBlanks As Boolean)
        RaiseEvent FB_FileSelected(Me.File)

        FBFunctions.AddRecentFile(m_FBBusiness, Me.Project.ProjectID, m_File.FileID)

        'Using selected file fields data even if opened file in document details viewer.
        If (m_FileViewerPanel Is Nothing) OrElse (m_FileViewerPanel.File Is Nothing) OrElse (m_FileViewerPanel.File.FileID <> F.FileID) Then
            ' Reached when there is no panel, the panel has no file, or the panel's file ID
            ' differs from F's. Only a panel showing the same file ID keeps the passed F as the
            ' value source.
            F = Me.File
        End If

        txtFileNotes.Text = F.Notes

        ' The save buttons and the notes box follow IsFileEditAllowed directly, whatever state
        ' they were in before.
        picSaveFile.Enabled = IsFileEditAllowed()
        picSaveNotes.Enabled = IsFileEditAllowed()
        txtFileNotes.Enabled = IsFileEditAllowed()

        Dim dateCulture As System.Globalization.CultureInfo
        Dim threadCulture As System.Globalization.CultureInfo

        dateCulture = FBFunctions.GetDatabaseCulture(FBBusiness)
        ' Text-box dates are parsed in this thread culture, and ToString("d") then writes the
        ' short date pattern of the same culture.
        threadCulture = System.Threading.Thread.CurrentThread.CurrentCulture

        ' These are the project's cascade fields sorted by Order. A cascade combo's position in
        ' this list is the slot its data set is stored under in cascadeDataSets.
        Dim fields = (From [field] As [Field] In Me.Project.Fields Select [field]).Where(Function(fi) fi.Type = FBEnumerations.FieldType.Cascade).OrderBy(Function(fi) fi.Order).Select(Function(fi) fi).ToList()
        ' These hold the values of cascade levels 1 to 5 seen so far in this pass. Level N+1 is
        ' only queried when level N's value here is non-empty, so a level's combo must come after
        ' its parent's combo in FlowLayoutPanel1.
        Dim cascadeField1 As String = String.Empty
        Dim cascadeField2 As String = String.Empty
        Dim cascadeField3 As String = String.Empty
        Dim cascadeField4 As String = String.Empty
        Dim cascadeField5 As String = String.Empty
        ' cascadeDataSets is cleared and refilled with empty DataSets on every call. There is one
        ' for each index from 0 through fields.Count inclusive, so three cascade fields give four
        ' slots.
        cascadeDataSets.Clear()
        If fields.Count > 0 Then
            For index = 0 To fields.Count
                cascadeDataSets.Add(New DataSet)
            Next
        End If

        For Each abstractControl As System.Windows.Forms.Control In Me.FlowLayoutPanel1.Controls
            ' LinkLabel derives from Label, so it has to be tested first. This empty branch leaves
            ' link labels untouched instead of treating them as field labels.
            If TypeOf abstractControl Is System.Windows.Forms.LinkLabel Then
            ElseIf TypeOf abstractControl Is System.Windows.Forms.Label Then
                Dim label As System.Windows.Forms.Label


                label = CType(abstractControl, System.Windows.Forms.Label)

                ' Labels without a Field in their Tag, such as captions, are left unchanged.
                If Not label.Tag Is Nothing AndAlso TypeOf label.Tag Is [Field] Then
                    Dim fld As [Field] = CType(label.Tag, [Field])

                    Dim strFldValue As String = F.Field(fld.Number)

                    If fld.Mask <> String.Empty Then
                        strFldValue = FBFunctions.MaskValue(strFldValue, fld.Mask)
                    End If

                    'Removed the skipping of ignoringblanks since label must show the value and not the nothing value, a space
                    'If not ignoringblanks then add a space so cannot skip setting the control if there is a mask
                    If (Not IgnoreBlanks OrElse F.Field(fld.Number) <> String.Empty) AndAlso F.Field(fld.Number) <> "~" Then
                        ' The blank test uses the raw field value, not the masked one. "~" is
                        ' always shown as empty, and when IgnoreBlanks is set an empty value also
                        ' clears the label.
                        label.Text = strFldValue
                    Else
                        label.Text = String.Empty

                    End If

                End If
            ElseIf TypeOf abstractControl Is ProjectLinkComboBox.CustomComboBox Then
                ' A link combo's Tag holds a ProjectLinkUtilClass. Its FldValue is synced with the
                ' file's current value before the list is rebuilt, because FillProjectLinkCombo
                ' matches entries against FldValue.
                Dim comboBox As ProjectLinkComboBox.CustomComboBox = abstractControl

                'set project link fld value
                Dim plUC As ProjectLinkUtilClass = DirectCast(abstractControl.Tag, ProjectLinkUtilClass)
                Dim oldVal As String = plUC.FldValue
                If oldVal <> F.Field(plUC.Fld.Number) Then
                    plUC.FldValue = F.Field(plUC.Fld.Number)
                    abstractControl.Tag = plUC
                End If

                ' filling combobox with new values
                FillProjectLinkCombo(abstractControl, F)
            ElseIf TypeOf abstractControl Is System.Windows.Forms.ComboBox Then

                Dim cmb As System.Windows.Forms.ComboBox


                cmb = CType(abstractControl, System.Windows.Forms.ComboBox)

                Dim fld As [Field]

                If TypeOf cmb.Tag Is [Field] Then
                    fld = CType(cmb.Tag, [Field])
                Else
                    fld = CType(cmb.Tag, [Field])
                End If

                Dim strFldValue As String = F.Field(fld.Number)
                Dim strFld As String
                Dim cmbValue As ComboBox

                cmbValue = cmb

                ' Option lists are rebuilt from scratch: a leading blank item when the field is
                ' not required, then the options. When IgnoreBlanks is set and the value is empty,
                ' only that blank item, if any, is left.
                If fld.Type = FBEnumerations.FieldType.OptionList Then
                    cmbValue.Items.Clear()
                    If Not fld.Required Then cmbValue.Items.Add(String.Empty)
                    'Added the check for the field having a value
                    If Not IgnoreBlanks OrElse strFldValue <> String.Empty Then
                        For Each strFld In fld.FieldOptions
                            cmbValue.Items.Add(strFld)
                        Next
                        ' FindStringExact returns -1 when the stored value is not one of the
                        ' options, which leaves nothing selected.
                        cmbValue.SelectedIndex = cmbValue.FindStringExact(strFldValue)
                    End If
                ElseIf fld.Type = FBEnumerations.FieldType.Cascade Then
                    ' ds starts as an empty DataSet with no tables. It stays that way when the
                    ' parent level is blank or the level is outside 1 to 5, and the combo's
                    ' DataSource is then cleared below.
                    Dim ds As DataSet = New DataSet
                    Select Case fld.CascadeLevel
                        Case 1
                            ds = fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, "", "", "", "")
                            ' Each level stores its own value, passed through ReplaceCharacters,
                            ' for the next level's query; the value is read from Me.File, not F.
                            ' Example: a level-1 value of North is stored here, so the level-2
                            ' combo calls GetCascadeFieldDataSet with North as the first parent
                            ' value.
                            cascadeField1 = FBFunctions.ReplaceCharacters(Me.File.Field(fld.Number))
                            Exit Select
                        Case 2
                            ' Level 2 needs level 1's value. If level 1 was blank, no query is
                            ' made and this combo's source is cleared.
                            If cascadeField1 <> String.Empty Then
                                ds = fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, cascadeField1, "", "", "")
                            End If
                            cascadeField2 = FBFunctions.ReplaceCharacters(Me.File.Field(fld.Number))
                            Exit Select
                        Case 3
                            If cascadeField2 <> String.Empty Then
                                ds = fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, cascadeField1, cascadeField2, "", "")
                            End If
                            cascadeField3 = FBFunctions.ReplaceCharacters(Me.File.Field(fld.Number))
                            Exit Select
                        Case 4
                            If cascadeField3 <> String.Empty Then
                                ds = fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, cascadeField1, cascadeField2, cascadeField3, "")
                            End If
                            cascadeField4 = FBFunctions.ReplaceCharacters(Me.File.Field(fld.Number))
                            Exit Select
                        Case 5
                            If cascadeField4 <> String.Empty Then
                                ds = fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, cascadeField1, cascadeField2, cascadeField3, cascadeField4)
                            End If
                            cascadeField5 = FBFunctions.ReplaceCharacters(Me.File.Field(fld.Number))
                            Exit Select
                    End Select
                    'Cascading Dropdowns
                    cmb.BindingContext = New System.Windows.Forms.BindingContext
                    If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
                        ' Only a table named "Table" that has rows gets bound. If the table exists
                        ' but is empty, the combo keeps its previous source and selection.
                        If Not ds.Tables("Table") Is Nothing AndAlso ds.Tables("Table").Rows.Count > 0 Then
                            ' Stores the data set under this field's index in the sorted cascade
                            ' list, which keeps each level's rows in the slot matching its Order.
                            cascadeDataSets(fields.FindIndex(Function(fi) fi Is fld)) = ds


                            ' A blank row is inserted at position 0 so the first dropdown entry is
                            ' empty.
                            Dim newrow As DataRow = ds.Tables("Table").NewRow()
                            Dim displayName As String = ""
                            ds.Tables("Table").Rows.InsertAt(newrow, 0)
                            cmb.DisplayMember = "Visual"
                            cmb.ValueMember = "Key"
                            cmb.DataSource = ds.Tables("Table")
                            ' Looks up the row whose Key equals the stored value, doubling single
                            ' quotes to fit DataTable.Select syntax; for example O'Brien becomes
                            ' 'O''Brien'. The first column of the matched row is then used as the
                            ' display text to select.
                            Dim rows As DataRow() = CType(cmb.DataSource, DataTable).[Select]("Key = '" & Me.File.Field(fld.Number).Trim().Replace("'", "''") & "'")

                            If rows.Count > 0 Then
                                displayName = rows(0)(0).ToString()
                            End If
                            cmb.Enabled = True
                            ' When no row matched, displayName stays empty and FindStringExact
                            ' searches for an empty display text.
                            cmb.SelectedIndex = cmb.FindStringExact(displayName)
                        End If
                    Else
                        cmb.DataSource = Nothing
                    End If
                    'End Cascading Dropdowns
                End If
            ElseIf TypeOf abstractControl Is System.Windows.Forms.TextBox Then
                Dim txt As System.Windows.Forms.TextBox = CType(abstractControl, System.Windows.Forms.TextBox)
                Dim fld As Field = CType(txt.Tag, Field)

                ' Text boxes read from, and for dates write back to, Me.File rather than F.
                Dim fldValue As String = File.Field(fld.Number)
                ' Any parse or format error is caught and ignored, so the text box keeps its
                ' current text.
                Try
                    ' A null or empty value skips the whole block, so the text box keeps whatever
                    ' text it already had.
                    If Not String.IsNullOrEmpty(fldValue) Then
                        If fld.Type = FBEnumerations.FieldType.DateField Then
                            ' The date is normalized to the short date pattern and written back
                            ' into the file's field before masking, so the file holds the unmasked
                            ' short date.
                            fldValue = Date.Parse(fldValue, threadCulture).ToString("d")
                            File.Field(fld.Number) = fldValue
                            If fld.Mask.Trim().Length > 0 Then
                                fldValue = FBFunctions.MaskValue(fldValue, fld.Mask.Trim())
                            End If
                            txt.Text = fldValue
                        ElseIf fld.Type = FBEnumerations.FieldType.Number Then
                            ' Number fields show the file's FormattedField instead of the raw
                            ' value and are not masked here.
                            fldValue = File.FormattedField(fld.Number)
                            txt.Text = fldValue
                        ElseIf Not IgnoreBlanks OrElse Not fldValue = String.Empty Then
                            'Else not ignoringblanks then add a space so cannot skip setting the control if there is a mask
                            If (fldValue <> "~") Then
                                txt.Text = fldValue
                            Else
                                txt.Text = String.Empty
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Else
                ' Any other control is expected to carry a Field in its Tag. Here the mask is
                ' applied first and the blank and "~" tests use the masked value; with
                ' IgnoreBlanks set and an empty result, the control keeps its text.
                Dim baseFld As Field = CType(abstractControl.Tag, Field)
                Dim strFldValue As String = F.Field(baseFld.Number)

                If baseFld.Mask <> String.Empty Then
                    strFldValue = FBFunctions.MaskValue(strFldValue, baseFld.Mask)
                End If
                'Removed the skipping of ignoringblanks since label must show the value and not the nothing value, a space
                'If not ignoringblanks then add a space so cannot skip setting the control if there is a mask
                If (Not IgnoreBlanks OrElse strFldValue <> String.Empty) Then
                    If (strFldValue <> "~") Then
                        abstractControl.Text = strFldValue
                    Else
                        abstractControl.Text = String.Empty
                    End If
                End If
            End If

            ' Controls that are already disabled stay disabled. Only enabled ones follow
            ' IsFileEditAllowed, so this pass can lock controls but never unlock them.
            If abstractControl.Enabled Then  'Only change if it is enabled
                abstractControl.Enabled = IsFileEditAllowed()
            End If

        Next

        ' The page menu is refreshed only after every control reflects the new file.
        UpdatePageMenu()
    End Sub

    ''' <summary>
    ''' Rebuilds a link combo's dropdown from files of the linked project, keeps a leading blank
    ''' entry and marks the entry whose key field equals the stored FldValue. It finally narrows the
    ''' displayed Items through SelectProjectLinkCombo.
    ''' </summary>
    Private Sub FillProjectLinkCombo(ByRef control As System.Windows.Forms.Control, currentFile As File)
        Try
            Dim CustomComboBox1 As ProjectLinkComboBox.CustomComboBox = DirectCast(control, ProjectLinkComboBox.CustomComboBox)
            Dim plUC As ProjectLinkUtilClass = DirectCast(control.Tag, ProjectLinkUtilClass)
            Dim projectFrom As Project = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, plUC.Fld.ProjectLinkID)
            ' Fields are filled so that KeyField and the visual mask are available, both for
            ' matching and for ApplyVisualMaskToFiles.
            projectFrom.Fields.Fill()
            Dim files As FileCollection = plUC.Fld.GetProjectLinkFiles(m_FBBusiness, 0, "", True, 1, 50, "", True)
            ' has a zero length entry so you can enter or leave as blank/empty. When user selects this dropdown it sets the value to blank. 
            CustomComboBox1.CustomDropDownItems.Clear()
            ' Entry 0 is always the blank item, so real files start at index 1.
            Dim ddI0 As New ProjectLinkComboBox.DropDownItem()
            ddI0.KeyValue = String.Empty
            ddI0.KeyVisualValue = String.Empty
            CustomComboBox1.CustomDropDownItems.Add(ddI0)
            Dim selected As Boolean = False
            CustomComboBox1.SelectedItem = Nothing
            FBFunctions.ApplyVisualMaskToFiles(files, projectFrom)
            For Each F As File In files
                Dim ddI As New ProjectLinkComboBox.DropDownItem()
                ddI.KeyValue = F.KeyValue
                ddI.KeyVisualValue = F.KeyVisualValue
                CustomComboBox1.CustomDropDownItems.Add(ddI)
                ' The stored value is compared with the linked file's key field, and
                ' SelectedIndexInList is set to the position of the entry just added. Example:
                ' blank plus files A, B and C, with B matching, gives index 2. A blank or
                ' whitespace value never matches.
                If Not String.IsNullOrWhiteSpace(plUC.FldValue) AndAlso plUC.FldValue = F.Field(projectFrom.KeyField) Then
                    CustomComboBox1.SelectedItem = ddI
                    CustomComboBox1.SelectedIndexInList = CustomComboBox1.CustomDropDownItems.Count - 1
                    selected = True
                End If
            Next
            ' When the stored value is not in the fetched list, a second query passes that value.
            ' If it returns a file, the file is appended and selected so the current value stays
            ' visible.
            If Not String.IsNullOrWhiteSpace(plUC.FldValue) AndAlso CustomComboBox1.SelectedItem Is Nothing Then
                If Not selected Then
                    files = plUC.Fld.GetProjectLinkFiles(m_FBBusiness, plUC.Fld.ProjectLinkID, String.Empty, False, 1, 1, plUC.FldValue, False)
                    If files IsNot Nothing AndAlso files.Count > 0 Then
                        Dim ddI As New ProjectLinkComboBox.DropDownItem()
                        ddI.KeyValue = files(0).KeyValue
                        ddI.KeyVisualValue = files(0).KeyVisualValue
                        CustomComboBox1.CustomDropDownItems.Add(ddI)
                        CustomComboBox1.SelectedIndexInList = CustomComboBox1.CustomDropDownItems.Count - 1
                    End If
                End If

            End If
            ' This runs last, so the combo's Items end up holding only the entry that matches the
            ' file's value, when one exists.
            SelectProjectLinkCombo(control, currentFile)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Finds the dropdown entry for the file's stored value, first by KeyValue and then by
    ''' KeyVisualValue, and makes it the only item in Items, selected at index 0. When nothing
    ''' matches, Items is left as it was; exceptions during the search are ignored.
    ''' </summary>
    Private Sub SelectProjectLinkCombo(ByRef control As System.Windows.Forms.Control, file As File)
        Dim plUC As ProjectLinkUtilClass = DirectCast(control.Tag, ProjectLinkUtilClass)
        ' A control whose Tag is Nothing is left alone.
        If plUC Is Nothing Then
            Return
        End If

        Dim fld As Field = plUC.Fld
        Dim val = file.Field(fld.Number)

        Dim CustomComboBox1 As ProjectLinkComboBox.CustomComboBox = DirectCast(control, ProjectLinkComboBox.CustomComboBox)

        Try
            Dim ddi = (From d In CustomComboBox1.CustomDropDownItems.Cast(Of ProjectLinkComboBox.DropDownItem)() Where d.KeyValue = val).FirstOrDefault()

            If ddi Is Nothing Then
                ddi = (From d In CustomComboBox1.CustomDropDownItems.Cast(Of ProjectLinkComboBox.DropDownItem)() Where d.KeyVisualValue = val).FirstOrDefault()
            End If

            If ddi Is Nothing = False Then
                CustomComboBox1.DisplayMember = "KeyVisualValue"
                CustomComboBox1.ValueMember = "KeyValue"
                CustomComboBox1.Items.Clear()
                CustomComboBox1.Items.Add(ddi)
                CustomComboBox1.SelectedIndex = 0
            End If

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Handles a link combo's filter request by fetching linked files again for the typed text and
    ''' rebuilding CustomDropDownItems.
    ''' </summary>
    Private Sub CustomComboBox1_FilterList1(sender As Object, e As ProjectLinkComboBox.ItemEventArgs)
        Try
            Dim CustomComboBox1 As ProjectLinkComboBox.CustomComboBox = DirectCast(sender, ProjectLinkComboBox.CustomComboBox)
            Dim plUC As ProjectLinkUtilClass = DirectCast(CustomComboBox1.Tag, ProjectLinkUtilClass)
            Dim projectFrom As Project = Me.FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, plUC.Fld.ProjectLinkID)
            projectFrom.Fields.Fill()
            Dim mainKey As Integer = projectFrom.Fields.KeyVisualField.Number
            Dim files As FileCollection
            ' With search text, the text goes in the third argument. Without it, the seventh
            ' argument receives e.SearchText, which is null or empty on that branch.
            If Not String.IsNullOrEmpty(e.SearchText) Then
                files = plUC.Fld.GetProjectLinkFiles(Me.FBBusiness, 0, e.SearchText, False, 1, 50, "", True)
            Else
                files = plUC.Fld.GetProjectLinkFiles(Me.FBBusiness, 0, "", False, 1, 50, e.SearchText, True)
            End If

            ' has a zero length entry so you can enter or leave as blank/empty. When user selects this dropdown it sets the value to blank. 
            CustomComboBox1.CustomDropDownItems.Clear()
            ' The blank entry is offered when no text is typed or when the search finds nothing. A
            ' non-empty search that has results lists only the matching files.
            If String.IsNullOrEmpty(e.SearchText) OrElse files.Count = 0 Then
                Dim ddI As New ProjectLinkComboBox.DropDownItem()
                ddI.KeyValue = String.Empty
                ddI.KeyVisualValue = String.Empty
                CustomComboBox1.CustomDropDownItems.Add(ddI)
            End If
            If files.Count > 0 Then
                FBFunctions.ApplyVisualMaskToFiles(files, projectFrom)
                For Each F As File In files
                    Dim ddI As New ProjectLinkComboBox.DropDownItem()
                    ddI.KeyValue = F.KeyValue
                    ddI.KeyVisualValue = F.KeyVisualValue
                    CustomComboBox1.CustomDropDownItems.Add(ddI)
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '+++This is the place that the BiDirectional routing sets the multi-select in the branched Quaterio viewer.
    '+++If the multi-select is not timed to the click event of the branched Quaterio viewer multi-select button 
    '+++then it is not toggled twice in a row from checked/unchecked then the BiDirectional routing code does not work.
    '+++BiDirectional routing only uses this sub as the setter for the parent BaseViewer.MultiSelect property.
    '+++BiDirectional routing: ActivateDocuments* in the JalneVan.UI.Viewers.FileViewerDockExtensions file
    Private Function MultiSelectChange_Int(MultiSelect As Boolean) As Boolean
        m_MultiSelect = MultiSelect

        btnMulti.Checked = m_MultiSelect
        m_FileViewerPanel.MultiSelectChange(m_MultiSelect)
    End Function

    Private Sub MultiSelectChange(sender As Object, e As EventArgs) Handles btnMulti.Click
        ' Toggles through the MultiSelect property rather than the field, so the change follows
        ' the property's routing.
        MultiSelect = Not m_MultiSelect
    End Sub

    ''' <summary>
    ''' Only gathers the selection; it loads no content and collects no IDs or sizes.
    ''' </summary>
    Private Function GetSelectedDocuments_Int() As DocumentCollection
        Dim D As New DocumentCollection

        FBBusiness.WireCollection(D)
        m_FileViewerPanel.GetSelectedDocuments(D)

        Return D
    End Function

    ''' <summary>
    ''' The shorter overloads fill in defaults and forward to the full version: no annotations, log
    ''' entry kept, no ID array, not for e-mail.
    ''' </summary>
    Private Function GetSelectedDocuments_Int(ByVal MergeEforms As Boolean) As DocumentCollection
        Return GetSelectedDocuments_Int(MergeEforms, False, False)
    End Function

    Private Function GetSelectedDocuments_Int(ByVal MergeEforms As Boolean, ByVal withAnnotations As Boolean, ByVal skipLogEntry As Boolean) As DocumentCollection
        Dim nullArray() As Long = Nothing
        Return GetSelectedDocuments_Int(MergeEforms, withAnnotations, skipLogEntry, nullArray, False)
    End Function

    Private Function GetSelectedDocuments_Int(ByVal MergeEforms As Boolean, ByVal withAnnotations As Boolean, ByVal skipLogEntry As Boolean, ByRef DocIDs() As Long) As DocumentCollection
        Return GetSelectedDocuments_Int(MergeEforms, withAnnotations, skipLogEntry, DocIDs, False)
    End Function

    ''' <summary>
    ''' The running size starts at 0 for callers that do not track one.
    ''' </summary>
    Private Function GetSelectedDocuments_Int(ByVal MergeEforms As Boolean, ByVal withAnnotations As Boolean, ByVal skipLogEntry As Boolean, ByRef DocIDs() As Long, ByVal ForEmail As Boolean) As DocumentCollection
        Dim totalDocumentSize = 0L
        Return GetSelectedDocuments_Int(MergeEforms, withAnnotations, skipLogEntry, DocIDs, ForEmail, totalDocumentSize)
    End Function

    ''' <summary>
    ''' Reads the selected documents from the panel. When MergeEforms is true it loads each one's
    ''' content, merges or downloads e-form output, and releases binary data according to the
    ''' EncryptionType setting; it returns Nothing when the e-mail size limit is exceeded.
    ''' </summary>
    Private Function GetSelectedDocuments_Int(
                        ByVal MergeEforms As Boolean, ByVal withAnnotations As Boolean,
                        ByVal skipLogEntry As Boolean, ByRef DocIDs() As Long, ByVal ForEmail As Boolean,
                        ByRef totalDocumentSize As Long) As DocumentCollection

        Dim D As New DocumentCollection

        FBBusiness.WireCollection(D)
        m_FileViewerPanel.GetSelectedDocuments(D)

        ' DocIDs is reallocated to D.Count + 2 elements whatever the caller passed in. Slots are
        ' filled only when MergeEforms is true, and the rest stay 0.
        ReDim DocIDs(D.Count + 1)
        Dim i As Integer = 0
        Dim docCount = D.Count


        'Added populate docs to this function.  
        'It populates the biname of the doc if not populated and then replaces the DOC info in the array with the populated doc

        If MergeEforms Then
            Try
                For Each Doc As Document In D
                    DocIDs(i) = Doc.ID
                    i = i + 1

                    ShowStatus(String.Format("Populating document {0} of {1}", i, docCount))

                    ' totalDocumentSize is ByRef and is added to, so the limit covers the caller's
                    ' starting value plus this selection, and the check runs before web e-forms
                    ' are skipped. Example: starting at 0, documents of 10,000,000 and 16,000,000
                    ' bytes reach 26,000,000 on the second, which is over 25,000,000, so the
                    ' message is shown and Nothing is returned.
                    totalDocumentSize += Doc.DocumentSize


                    If ForEmail = True AndAlso totalDocumentSize > 25000000 Then
                        System.Windows.Forms.MessageBox.Show("Cannot send. The attachments exceed the 25MB limit.", _
                                        "Attachment Size Exceeded", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Return Nothing
                    End If

                    ' Web e-forms are counted and recorded in DocIDs, but they get no content
                    ' loading, merging, download or settings check.
                    If Doc.IsWebEform Then
                        Continue For
                    End If

                    'If doc was populated already with FilePath dont repopulate it.
                    If Doc.BinaryData Is Nothing Then Doc.PopulateDocument(withAnnotations, skipLogEntry)

                    ' PopulateDocument above runs only for documents without binary data. An
                    ' e-form document still empty after that is merged through its owning business
                    ' object, then saved as Active with SkipRevision so the merge adds no
                    ' revision.
                    If Not Doc.IsWebEform AndAlso Doc.EformID <> 0 Then
                        If Doc.BinaryData Is Nothing OrElse Doc.BinaryData.Length = 0 Then
                            Dim biz As JalneVan.Business.Standard = DirectCast(Doc.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
                            If Not biz Is Nothing Then
                                Dim F As File = Doc.FindParent(FBEnumerations.ObjectType.File)
                                Dim E As Eform = biz.GetObjectItem(FBEnumerations.ObjectType.Eform, Doc.EformID)
                                Dim mergedDoc As Document = biz.MergeEform(F, Doc, E)
                                Doc.BinaryData = mergedDoc.BinaryData
                                'Adding status and save style so we don't have extra revisions of OLE doc saved when system levels are checked out.
                                Doc.Status = FBEnumerations.DocumentStatus.Active
                                Doc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                                Doc.Save(True)
                            End If
                        End If
                    End If

                    ' An OLE PDF tied to an e-form is replaced with output downloaded from the
                    ' site into a per-user folder under the temp folder, named
                    ' DocumentID.Extension. The extension test is case-sensitive, so only "PDF"
                    ' matches.
                    If Doc.IsOLE AndAlso Doc.Extension.Equals("PDF") AndAlso Doc.EformID <> 0 Then
                        Dim requestUrl = m_SiteURL & "LogOn.aspx?FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID & "&ReturnUrl=" & System.Web.HttpUtility.UrlEncode("Output/InlineImages.ashx?DocumentID=" & CStr(Doc.DocumentID) & "&Viewer=0&FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID)
                        Dim tempFolder As String = UI.Viewers.UIFunctions.GetTempFolder()
                        tempFolder = tempFolder & m_FBBusiness.LoggedInUser.FBGUID.ToString() & "\"
                        If Not Directory.Exists(tempFolder) Then
                            Directory.CreateDirectory(tempFolder)
                        End If

                        Dim destinationFile As String = tempFolder & CStr(Doc.DocumentID) & "." & Doc.Extension
                        Doc.PhysicalLocation = destinationFile

                        Using client = New WebClient()
                            Dim certificateCallback As New System.Net.Security.RemoteCertificateValidationCallback(AddressOf FBFunctions.RemoteCertificateValidate)
                            client.DownloadFile(requestUrl, destinationFile)
                        End Using

                        Doc.LoadFromDisk(destinationFile, True)
                    End If

                    ' Settings are filled on demand. When EncryptionType reads 0, the loaded
                    ' binary data is released from the document.
                    If Not Doc.Settings.Filled Then Doc.Settings.Fill()

                    If CInt(Doc.Settings.GetPropertyValue("EncryptionType")) = 0 Then
                        Doc.BinaryData = Nothing
                    End If
                Next
            Catch
            Finally
                ' The status is cleared however the loop ends. An exception stops work on the
                ' remaining documents, and the collection is still returned.
                ShowStatus("")
            End Try
        End If

        Return D   ' Don't dispose it now; must dispose later, when the document is no longer needed.
    End Function

#Region "Add Document Page Functions"

    ''' <summary>
    ''' Imports disk files as documents of File under the given separator and divider, saving each
    ''' one and adding it to the viewer panel. When ShowDoc is true, the last imported document is
    ''' shown.
    ''' </summary>
    Friend Sub AddDocuments(File As File, Separator As String, Divider As String, files() As String, ShowDoc As Boolean) _
        Implements iFileViewer.AddDocuments

        'Checking for Separator or Divider is empty in order to raise the 
        'add document form in order to get a date and maybe the name
        Dim D As Document
        ' This is the date given to imported documents unless the dialog below supplies one; CDate
        ' parses the string in the current culture.
        Dim DocDate As Date = CDate("1/1/1990")

        ' The test reads the viewer's m_Separator and m_Divider fields rather than the parameters,
        ' and And/Or evaluate both sides. When it passes, a dialog edits a temporary Document
        ' whose separator, divider and date replace the arguments; cancelling the dialog imports
        ' nothing.
        If (m_Project.EnableSeparators And m_Separator = String.Empty) Or (m_Divider = String.Empty) Then
            D = New Document
            D.FileID = m_File.ID
            D.Separator = Separator
            D.Divider = Divider
            m_FBBusiness.WireObject(D)

            Using frm As New UI.Forms.Document
                frm.UploadMode = True
                frm.Project = m_Project
                frm.ShowDivider = True
                frm.FBObject = D
                If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
            End Using

            Separator = D.Separator
            Divider = D.Divider
            DocDate = D.DocumentDate
        End If

        'Skip if sep or div is read only
        If FBFunctions.IsReadOnlySeparator(m_Project, Separator, m_AppliedGroup) _
            OrElse FBFunctions.IsReadOnlyDivider(m_Project, Separator, Divider, m_AppliedGroup) Then
            ' Nothing is imported when the chosen separator or divider is read-only for the
            ' applied group.
            MessageBox.Show(My.Resources.ReadOnlySepDiv_AddDocment_ErrorMsg, _
                            My.Resources.AddDocment_ErrorMsg_Caption, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)

            Exit Sub
        End If

        ' Settings are loaded if needed, before IsDocumentBasedSystem is asked.
        If Not FBBusiness.Settings.Filled Then FBBusiness.GetCollection(FBBusiness.Settings)

        Dim multiDocBaseSystem As Boolean = False

        ' The sub-divider question is asked only for more than one file in a document-based
        ' system.
        If files.Length > 1 AndAlso FBBusiness.IsDocumentBasedSystem() Then
            'Don't ask if folder if it is all one doc
            multiDocBaseSystem = MessageBox.Show(My.Resources.Document_String3 & "?", "Sub Divider", MessageBoxButtons.YesNo) = DialogResult.Yes
        End If

        Dim subDividerID As Integer = 0
        If multiDocBaseSystem Then
            Dim SD As New SubDivider

            FBBusiness.WireObject(SD)
            SD.FileId = m_File.FileID
            ' The ID that Save returns for the new sub-divider is given to every imported
            ' document; 0 means there is none.
            subDividerID = CInt(SD.Save) 'This doesnt add subdividers to the collection
        End If

        ShowStatus(My.Resources.File_Viewer_String22 & " - " & files(0))

        Dim i As Long = 0
        Dim infdoc As Document = Nothing
        ' Each file can yield several documents, and the status shows the 1-based file number.
        For i = 0 To files.Length - 1
            Dim newDocs As New DocumentCollection()
            newDocs.AddDocumentFromFile(files(i), Separator, Divider, True)
            Dim setOldImages As Boolean = False
            ShowStatus(String.Format(My.Resources.File_Viewer_String25, (i + 1).ToString))

            For Each iadoc As Document In newDocs
                If m_PreserveDocName Then
                    If iadoc.Name = String.Empty Then
                        iadoc.Name = Path.GetFileNameWithoutExtension(files(i))
                    End If
                End If
                iadoc.Name = FBFunctions.TruncateSpecialChar(iadoc.Name)
                File.Documents.Add(iadoc)
                setOldImages = False
                ' setOldImages is reset before each FB_PageImported. While it is still False after
                ' saving, the document's binary data is released.
                RaiseEvent FB_PageImported(iadoc, setOldImages)
                Try
                    iadoc.SubDividerID = subDividerID
                    ' The ProjectLevelRouting save style and the shared DocDate are set on each
                    ' document before Save, so every document from one call gets the same date.
                    iadoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting

                    'Sets the document date of the last document imported
                    iadoc.DocumentDate = DocDate
                    iadoc.Save()

                Catch ex As Exception
                    ' A save failure shows the error and stops the whole import. Documents already
                    ' saved stay, and the status text is not cleared.
                    MessageBox.Show(String.Format(My.Resources.File_Viewer_String23, ex.Message), _
                                    My.Resources.File_Viewer_String24, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
                    'Abort any more processing, this is a database connectivity issue
                    Exit Sub
                End Try
                If Not setOldImages Then
                    iadoc.BinaryData = Nothing
                End If

                ' infdoc ends up as the last imported document. It is reloaded from the business
                ' object by ID so the panel receives the business-owned instance.
                infdoc = iadoc
                m_DocumentID = iadoc.DocumentID

                'Add the doc to the business as the doc, so we have the doc editing capability.( Biz.Files(fileindex).Documnets- as doc context.)
                'Document was not being shown after checking in, load to viewer defaults to false and causes documents
                'that arent uploaded to the viewer not to show
                infdoc = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, m_DocumentID), Document)

                'add document in the ui controls; set page level context.
                m_FileViewerPanel.AddDocument(File, infdoc, False)

            Next
            ' Each file's temporary collection is disposed once its documents have been handed to
            ' File.Documents and the panel.
            newDocs.Dispose()
            newDocs = Nothing

        Next

        If ShowDoc Then
            m_FileViewerPanel.ShowDocument(infdoc, False)
        End If

        ShowStatus(String.Empty)
    End Sub

#End Region

#End Region

End Class
End Namespace
