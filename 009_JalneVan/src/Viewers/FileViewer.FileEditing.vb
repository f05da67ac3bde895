' Lets the user edit a file and its documents inside the viewer: replace a document's content from
' disk, paste copied documents, switch the file, edit and notes panels, save notes and index
' fields, create documents from eforms, and reach the scanner. The page-replace handler works on
' m_Document. It saves twice, first as a revision with the new content and then full-text-only
' after the annotations are re-synced. ShowPanels fills the cascade combos in level order, so each
' level's value filters the next. SaveFile copies the index panel into m_File, checks every
' editable field, and then saves. MergeEform subscribes to m_FBBusiness progress events for the
' length of a merge and removes them in its Finally block.
Imports JalneVan.Business
Imports JalneVan.Interfaces.Print
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Utility
Imports JalneVan.Interfaces
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions
Imports HelloSign
Imports JalneVan.UI.Extensions
Imports Core.Extensions
Imports JalneVan.Messaging
Imports Newtonsoft.Json
Imports JalneVan.UI.Viewers
Imports System.Net

Namespace Viewers
    Partial Public Class FileViewer
        Inherits BaseViewer

#Region "Events"

        ''' <summary>
        ''' Replaces the current document's content with a file picked from disk. It checks the
        ''' lock, the annotations warning, the record declaration and multipage TIFFs before
        ''' changing anything, so a refusal leaves the document as it was.
        ''' </summary>
        Private Sub mnuPageReplace_Click(sender As System.Object, e As System.EventArgs) Handles mnuPageReplace.Click
            Try
                ' A cancelled lock event stops the handler before any prompt is shown.
                If LockEventRaiser(m_Document).Cancel Then
                    Exit Sub
                End If

                If m_Document.Annotations.Count > 0 Then
                    If MessageBox.Show("Annotations will be removed if the document is replaced. " & Environment.NewLine & "Do you want to continue?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then Exit Sub
                End If

                ' GetDocNames returns Nothing when nothing was picked; only the first name is used
                ' even if several come back.
                Dim DocNames() As String = GetDocNames(False)
                If DocNames IsNot Nothing Then
                    Cursor.Current = Cursors.WaitCursor
                    Application.DoEvents()

                    ' The wait cursor is already set at this point, so each early exit below
                    ' resets it itself.
                    If m_Document.IsRecordDeclared = 1 Then
                        MessageBox.Show("Cannot replace document as it is currently declared a record", "Error")
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If

                    ' Listeners are told there is no selected document while the content is
                    ' swapped; DocSelected at the end shows the document again.
                    RaiseEvent FB_DocSelected(Nothing, False)

                    ' The extension is upper-cased, trimmed and stripped of its dot, so
                    ' "scan.tiff" becomes "TIFF", and that text is then looked for as a substring
                    ' of the list.
                    If "TIF,TIFF".Contains(Path.GetExtension(DocNames(0)).ToUpper.Trim.Replace(".", String.Empty)) Then
                        Dim img As Bitmap = Nothing
                        Try
                            ' If GDI+ cannot open the file, FBImageUtility.GetBitmap is tried
                            ' instead.
                            img = Image.FromFile(DocNames(0))
                        Catch ex As Exception
                            img = FBImageUtility.GetBitmap(DocNames(0))
                        End Try

                        ' A single page cannot take a multipage image. The current document is
                        ' shown again, and the bitmap is disposed so the file on disk is no longer
                        ' held open.
                        If img.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page) > 1 Then
                            MessageBox.Show("Cannot replace a page with multipage image.")
                            DocSelected(m_Document, False)
                            img.Dispose()
                            img = Nothing
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If

                        ' The image is released before LoadFromDisk reads the same path.
                        img.Dispose()
                        img = Nothing
                    End If

                    ' The description is asked for only when both revision flags are on. VB's
                    ' InputBox returns an empty string on Cancel, and that empty string is stored
                    ' as the description.
                    If m_Project.EnableInteractiveRevisions AndAlso m_Project.EnableRevisions Then
                        Dim objDocumentDescription As String = InputBox("Enter the description for this Document", "Document Description", m_Document.Description)
                        m_Document.Description = objDocumentDescription
                    End If

                    ' With CreateRevision the save below stores the new content as a revision. The
                    ' old full text and word entries belong to the replaced content, so they are
                    ' cleared first.
                    m_Document.SaveStyle = FBEnumerations.DocumentSaveStyle.CreateRevision
                    m_Document.LoadFromDisk(DocNames(0), True)
                    m_Document.FullText = String.Empty
                    For Each w As Word In m_Document.Words
                        w.Delete()
                    Next

                    m_Document.Save()

                    ' The second save uses FullTextOnly and follows the annotation sync.
                    m_Document.FullText = ""
                    m_Document.SaveStyle = FBEnumerations.DocumentSaveStyle.FullTextOnly

                    ' Annotations are reloaded and each is marked for update, so Sync writes them
                    ' all back against the new content.
                    Document.Annotations.Fill()
                    For Each Ann As Annotation In Document.Annotations
                        Ann.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Update
                    Next

                    If Document.Annotations.Count > 0 Then
                        Document.Annotations.Sync()
                    End If

                    m_Document.Save()
                    DocSelected(m_Document, False) 'show edits

                    Cursor.Current = Cursors.Default
                End If
            Catch ex As Exception
                ' Any failure is reported through the shared handler, and the wait cursor may stay
                ' set.
                FBFunctions.HandleError(ex, "Error replacing document", FBBusiness)
            End Try
        End Sub

#End Region

#Region "Private Methods"

#End Region

#Region "Public Methods"


        ''' <summary>
        ''' Pastes the documents whose IDs sit in the copy buffer as pipe-separated text, for
        ''' example "12|34|" gives 12 and 34. Each source is cloned into File; with LinkOnly the
        ''' clone only points back at the source through DocPtr. A failure shows a message and stops
        ''' the loop, and documents pasted before it stay in the file.
        ''' </summary>
        Private Sub PasteDocuments(ByVal File As File, ByVal Separator As String, ByVal Divider As String, ByVal LinkOnly As Boolean)
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
            Dim CopyBuffer As String = GetCopyBuffer()
            Dim DocIDs As String() = CopyBuffer.Split("|".ToCharArray)
            For Each Id As String In DocIDs
                Application.DoEvents()
                ' Empty or non-numeric pieces, such as the empty piece after a trailing "|", are
                ' skipped.
                If IsNumeric(Id) Then
                    Try
                        Dim doc As Document = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, CLng(Id))
                        If doc IsNot Nothing Then
                            ' Content is loaded only for real copies. Web eforms and link-only
                            ' pastes keep whatever the source already holds.
                            If doc.IsWebEform = False And LinkOnly = False Then
                                doc.PopulateDocument(True)
                            End If

                            Dim newDoc As Document = doc.Clone
                            ' The clone's ID and sort order are zeroed before it is added and
                            ' saved, the same way copied annotations get ID 0 below.
                            newDoc.ID = 0
                            newDoc.SortOrder = 0
                            If LinkOnly Then newDoc.DocPtr = doc.ID
                            ' "~" means keep the clone's own separator or divider; any other
                            ' value, even an empty one, overrides it.
                            If Separator <> "~" Then newDoc.Separator = Separator
                            If Divider <> "~" Then newDoc.Divider = Divider

                            ' The clone joins File's collection before Save is called, and the
                            ' annotations are added to it only after that save.
                            File.Documents.Add(newDoc)
                            newDoc.Save()

                            ' Link-only pastes carry no annotations of their own.
                            If Not LinkOnly Then
                                'copy annotations
                                For Each Ann As Annotation In doc.Annotations
                                    Dim newAnn As Annotation = Ann.Clone
                                    newAnn.ID = 0
                                    newDoc.Annotations.Add(newAnn)
                                    newAnn.Save()
                                Next
                            End If

                            m_FileViewerPanel.AddDocument(File, newDoc, True)
                        End If
                    Catch ex As Exception
                        ' The first failing ID ends the whole paste.
                        MessageBox.Show(String.Format(My.Resources.File_Viewer_String53(), ex.Message), My.Resources.File_Viewer_String54(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit For
                    End Try
                End If
            Next
            Cursor.Current = Cursors.Default
        End Sub

#End Region

#Region "File Editing/Saving/Documentation Screen Methods"
        ''' <summary>
        ''' Rebuilds the cascade and project-link combos when the edit panel is on, then sets panel
        ''' visibility from the three toggle buttons.
        ''' </summary>
        Private Sub ShowPanels()
            If btnPanelEdit.Checked Then
                Try
                    Cursor = Cursors.WaitCursor

                    ' Cascade fields are sorted by level. A field's position in this list is its
                    ' slot in cascadeDataSets.
                    Dim fields As List(Of Field) = (From [field] In Project.Fields.Cast(Of Field)
                                                    Where [field].Type = FBEnumerations.FieldType.Cascade
                                                    Order By [field].CascadeLevel
                                                    Select [field]).ToList()

                    ' Each level's current value filters the next level's query. This relies on
                    ' the panel's controls coming in level order. For example, level 1 set to "A"
                    ' gives a level 2 list filtered by "A". If level 1 is empty, level 2 stays an
                    ' empty DataSet with no tables, so its combo is cleared.
                    Dim keyField1, keyField2, keyField3, keyField4 As String
                    keyField1 = String.Empty
                    keyField2 = String.Empty
                    keyField3 = String.Empty
                    keyField4 = String.Empty
                    For Each ctrl As Windows.Forms.Control In FlowLayoutPanel1.Controls
                        ' Project-link combos are filled by FillProjectLinkCombo. Plain combos
                        ' tagged with a ProjectLinkUtilClass are handled here only when their
                        ' field is a cascade field.
                        If TypeOf ctrl Is ProjectLinkComboBox.CustomComboBox Then
                            FillProjectLinkCombo(ctrl, m_File)
                        ElseIf ctrl.Tag IsNot Nothing AndAlso TypeOf ctrl Is ComboBox AndAlso TypeOf ctrl.Tag Is ProjectLinkUtilClass Then
                            Dim pro As ProjectLinkUtilClass = ctrl.Tag
                            Dim fld As Field = pro.Fld
                            If fld.Type = FBEnumerations.FieldType.Cascade Then
                                Dim CurrentProDS As New DataSet
                                Select Case fld.CascadeLevel
                                    Case 1
                                        CurrentProDS = pro.Fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number)
                                        keyField1 = pro.FldValue.ToString
                                    Case 2
                                        If keyField1 <> String.Empty Then
                                            CurrentProDS = pro.Fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, keyField1)
                                        End If
                                        keyField2 = pro.FldValue.ToString
                                    Case 3
                                        If keyField2 <> String.Empty Then
                                            CurrentProDS = pro.Fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, keyField1, keyField2)
                                        End If
                                        keyField3 = pro.FldValue.ToString
                                    Case 4
                                        If keyField3 <> String.Empty Then
                                            CurrentProDS = pro.Fld.GetCascadeFieldDataSet(m_FBBusiness, fld.ProjectID, fld.Number, keyField1, keyField2, keyField3)
                                        End If
                                        keyField4 = pro.FldValue.ToString
                                End Select
                                Dim c As ComboBox = ctrl
                                ' A fresh BindingContext gives each combo its own currency
                                ' manager, so combos bound to tables cannot move each other's
                                ' selection.
                                c.BindingContext = New BindingContext()
                                If CurrentProDS IsNot Nothing AndAlso CurrentProDS.Tables.Count > 0 Then
                                    If CurrentProDS.Tables("Table") IsNot Nothing AndAlso
                                            CurrentProDS.Tables("Table").Rows.Count > 0 Then
                                        cascadeDataSets(fields.FindIndex(Function([field]) [field].Number = fld.Number)) = CurrentProDS
                                        ' A blank row at index 0 gives the user an empty choice at
                                        ' the top of the list.
                                        Dim nRow As DataRow = CurrentProDS.Tables("Table").NewRow
                                        CurrentProDS.Tables("Table").Rows.InsertAt(nRow, 0)
                                        c.DisplayMember = "Visual"
                                        c.ValueMember = "Key"
                                        c.DataSource = CurrentProDS.Tables("Table")
                                        ' Single quotes in the stored key are doubled for the
                                        ' filter, so O'Brien becomes 'O''Brien'. The first column
                                        ' of the matching row is then looked up as display text by
                                        ' FindStringExact.
                                        Dim rows As DataRow() = c.DataSource.Select("Key = '" & pro.FldValue.Trim().Replace("'", "''") & "'")
                                        Dim selectedValue As String = ""
                                        If rows.Count > 0 Then
                                            selectedValue = CType(rows(0).Item(0), String)
                                        End If
                                        c.SelectedIndex = c.FindStringExact(selectedValue)
                                    End If
                                Else
                                    ' A level whose query ran but returned no tables has its data
                                    ' source removed.
                                    c.DataSource = Nothing
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "Error filling edit panel", FBBusiness)
                Finally
                    Cursor = Cursors.Default
                End Try

            End If

            ' SplitContainer2 splits edit from notes inside Panel2 of SplitContainer1. Panel2
            ' stays open while either of those buttons is checked.
            pnlDetails.Dock = DockStyle.Fill
            pnlDetails.Visible = btnPanelFile.Checked
            SplitContainer1.Panel1Collapsed = Not btnPanelFile.Checked
            SplitContainer1.Panel2Collapsed = Not (btnPanelEdit.Checked Or btnPanelNotes.Checked)
            SplitContainer2.Panel1Collapsed = Not btnPanelEdit.Checked
            SplitContainer2.Panel2Collapsed = Not btnPanelNotes.Checked

            ' WinForms will not collapse both panels of a SplitContainer, so unchecking all three
            ' buttons re-expands Panel1. The file button is checked again to match what is on
            ' screen.
            If SplitContainer1.Panel1Collapsed = False And btnPanelFile.Checked = False Then btnPanelFile.Checked = True

        End Sub

        ''' <summary>
        ''' Closing returns the viewer to the file-only view.
        ''' </summary>
        Private Sub btnPanelClose_Click(sender As System.Object, e As System.EventArgs) Handles btnPanelClose.Click
            btnPanelEdit.Checked = False
            btnPanelNotes.Checked = False
            btnPanelFile.Checked = True
            ShowPanels()
        End Sub

        Private Sub btnPanelFile_Click(sender As System.Object, e As System.EventArgs) Handles btnPanelFile.Click
            ShowPanels()
        End Sub

        Private Sub btnPanelEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnPanelEdit.Click
            ShowPanels()
        End Sub

        Private Sub btnPanelNotes_Click(sender As System.Object, e As System.EventArgs) Handles btnPanelNotes.Click
            ShowPanels()
        End Sub

        ''' <summary>
        ''' Saves the file's notes. While the file is locked, the text box is reset to the stored
        ''' notes.
        ''' </summary>
        Private Sub picSaveNotes_Click(sender As System.Object, e As System.EventArgs) Handles picSaveNotes.Click
            If LockEventRaiser(m_File).Cancel Then
                txtFileNotes.Text = m_File.Notes
            Else
                Dim canEditFile As Boolean = False

                ' Admins can always edit; other users need FileEdit on their applied group.
                If Not FBBusiness.LoggedInUser.Admin Then
                    canEditFile = AppliedGroup.FileEdit
                Else
                    canEditFile = True
                End If

                If Not canEditFile Then
                    MessageBox.Show(
                            "You do not have file edit rights.", "Insufficient Permissions", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                Else
                    ' DoEvents lets the wait cursor appear before the save blocks.
                    UseWaitCursor = True
                    Application.DoEvents()

                    If m_File IsNot Nothing Then
                        m_File.Notes = txtFileNotes.Text
                        Try
                            ' The confirmation appears only when SaveNotes reports a positive
                            ' count and prompts are not disabled.
                            If m_File.SaveNotes() > 0 AndAlso Not DisableConfirmationPrompt Then
                                MessageBox.Show(My.Resources.File_Viewer_String55(),
                                                My.Resources.File_Viewer_String56(), MessageBoxButtons.OK,
                                                MessageBoxIcon.Information)
                            End If
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, My.Resources.File_Viewer_String58, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If

                    ' Reached after either outcome of the save, because the exception is caught
                    ' above.
                    UseWaitCursor = False
                End If
            End If

        End Sub

        Private Sub picSaveFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picSaveFile.Click
            ' Moving focus off the control being edited runs its leave and validation handlers
            ' before the values are read.
            picSaveFile.Focus()
            SaveFile()
        End Sub

        ''' <summary>
        ''' Saves with the confirmation message turned on.
        ''' </summary>
        Public Sub SaveFile() Implements Interfaces.Viewers.iFileViewer.SaveFile
            SaveFile(True)
        End Sub

        ''' <summary>
        ''' Copies the index panel into m_File, checks each editable field, and saves only when
        ''' every check passes. All errors are gathered into one message, and focus goes to the
        ''' first failing control.
        ''' </summary>
        Public Sub SaveFile(ByVal ShowSaveNotification As Boolean) Implements Interfaces.Viewers.iFileViewer.SaveFile
            ' Users with neither FileEdit nor FileEntry leave here without any message.
            If Not (m_AppliedGroup.FileEdit Or m_AppliedGroup.FileEntry) AndAlso m_File IsNot Nothing Then
                Exit Sub
            End If

            UseWaitCursor = True
            Application.DoEvents()

            UpdateFileInfoWithIndexPanel()

            ' UpdateFileInfoWithIndexPanel sets m_DoubleEntryFails when the double-entry
            ' comparison fails, so nothing is checked or saved.
            If m_DoubleEntryFails Then
                UseWaitCursor = False
                Exit Sub
            End If

            Dim i As Integer = 1

            ' The fields are loaded first when they are not yet filled.
            If Not m_Project.Fields.Filled Then
                m_Project.Fields.Fill()
            End If

            Dim errorMsg As String = String.Empty
            Dim firstInvalidFieldInx As Integer = 0

            ' FileDetailEditableFields is 1-based here, and the loop runs from 1 to its count.
            Dim collLength = FileDetailEditableFields.Count

            For i = 1 To collLength
                Dim fld As Field = Nothing

                ' A control's tag holds either the Field itself or a ProjectLinkUtilClass that
                ' wraps it.
                If TypeOf (Me.FileDetailEditableFields(i).tag) Is Field Then
                    fld = Me.FileDetailEditableFields(i).tag
                ElseIf TypeOf (Me.FileDetailEditableFields(i).tag) Is ProjectLinkUtilClass Then
                    Dim utilClass As ProjectLinkUtilClass =
                            (Me.FileDetailEditableFields(i).tag)
                    fld = utilClass.Fld
                End If

                Dim fieldValue As String = m_File.Field(fld.Number)

                'check required
                If fld.Required AndAlso String.IsNullOrWhiteSpace(fieldValue) = True Then
                    errorMsg &=
                        String.Format(My.Resources.FileViewer_ValidationMsg_Required(), fld.Name) &
                        Environment.NewLine

                    ' Only the first failing index is kept. If fields 3 and 5 fail, focus goes to
                    ' 3.
                    firstInvalidFieldInx = CInt(IIf(firstInvalidFieldInx = 0, i, firstInvalidFieldInx))
                End If

                'check date
                If String.IsNullOrWhiteSpace(fieldValue) = False AndAlso fld.Type = FBEnumerations.FieldType.DateField Then
                    Dim isValid As Boolean = True

                    Dim dtField As Date
                    ' A date must parse and fall between the years 1753 and 9999. For example,
                    ' "01/01/1700" parses but is rejected.
                    If Date.TryParse(fieldValue, dtField) AndAlso
                       dtField.Year >= 1753 AndAlso
                       dtField.Year <= 9999 Then
                        ' Valid dates are written back in database format, so the saved value may
                        ' differ from what was typed.
                        m_File.Field(fld.Number) = FBBusiness.ConvertToDBDate(fieldValue)
                    Else
                        errorMsg &=
                               String.Format(My.Resources.FileViewer_ValidationMsg_InvalidDate(), fld.Name) &
                               Environment.NewLine

                        firstInvalidFieldInx = CInt(IIf(firstInvalidFieldInx = 0, i, firstInvalidFieldInx))
                    End If
                End If

                'check number
                If fld.Type = FBEnumerations.FieldType.Number AndAlso
                   String.IsNullOrEmpty(fieldValue) = False Then
                    ' Accepts an optional minus sign followed by digits, with an optional
                    ' fractional part. "-12.5" matches and "1,000" does not. Strings such as "-"
                    ' or "." also match and are left to IsNumeric.
                    Dim validNumberRegex As New Regex("^-?(?:\d+|\d*(?:\.\d*)?)$")
                    Dim match As Match = validNumberRegex.Match(fieldValue)
                    If match.Success = True Then
                        If String.IsNullOrEmpty(fieldValue) = False AndAlso
                            IsNumeric(fieldValue) = False Then
                            errorMsg &=
                                   String.Format(My.Resources.FileViewer_ValidationMsg_InvalidNumber(), fld.Name) &
                                   Environment.NewLine
                            firstInvalidFieldInx = CInt(IIf(firstInvalidFieldInx = 0, i, firstInvalidFieldInx))
                        End If
                    Else
                        errorMsg &=
                                   String.Format(My.Resources.FileViewer_ValidationMsg_InvalidNumber(), fld.Name) &
                                   Environment.NewLine

                        firstInvalidFieldInx = CInt(IIf(firstInvalidFieldInx = 0, i, firstInvalidFieldInx))
                    End If
                End If

                'check min/max length
                Dim fieldLen = 0
                If String.IsNullOrWhiteSpace(fieldValue) = False Then
                    If fld.Type = FBEnumerations.FieldType.Number Then
                        ' For number fields a trailing ".00" is not counted, so "123.00" has
                        ' length 3 while "123.50" has length 6.
                        fieldLen = Regex.Replace(fieldValue, "\.00$", "").Length
                    Else
                        fieldLen = fieldValue.Length
                    End If
                End If

                ' A MinLen of 0 can never fail, since an empty value skips the check.
                If fld.MinLen >= 0 AndAlso String.IsNullOrEmpty(fieldValue) = False AndAlso
                   fieldLen < fld.MinLen Then
                    errorMsg &=
                           String.Format(My.Resources.FileViewer_ValidationMsg_MinimumLength(), fld.Name,
                                         fld.MinLen.ToString(), fld.Name) &
                           Environment.NewLine

                    firstInvalidFieldInx = CInt(IIf(firstInvalidFieldInx = 0, i, firstInvalidFieldInx))
                End If

                ' A MaxLen of 0 means there is no upper limit. With MaxLen 5, "123456" fails.
                If fld.MaxLen > 0 AndAlso String.IsNullOrEmpty(fieldValue) = False AndAlso
                    fieldLen > fld.MaxLen Then
                    errorMsg &=
                           String.Format(My.Resources.FileViewer_ValidationMsg_MaximumLength(), fld.Name,
                                         fld.MaxLen.ToString()) &
                           Environment.NewLine

                    firstInvalidFieldInx = CInt(IIf(firstInvalidFieldInx = 0, i, firstInvalidFieldInx))
                End If
            Next

            If String.IsNullOrEmpty(errorMsg) = False Then
                UseWaitCursor = False

                MessageBox.Show(
                    errorMsg, My.Resources.FileViewer_ValidationMsg_Caption(), MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)

                ' firstInvalidFieldInx is always at least 1 here, because every message added
                ' above also sets it.
                FileDetailEditableFields(firstInvalidFieldInx).[focus]()
                Exit Sub
            End If

            Try
                ' Save returns a count. The confirmation and tag refresh happen only when it is
                ' positive.
                If m_File.Save() > 0 Then
                    If ShowSaveNotification = True AndAlso Not DisableConfirmationPrompt Then
                        MessageBox.Show(My.Resources.File_Viewer_String61(),
                                        My.Resources.File_Viewer_String56(), MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    End If

                    ' Project-link combos now hold the saved values in their tags.
                    UpdateProjectLinkTag(m_File)
                End If
            Catch ex As Exception
                MessageBox.Show(My.Resources.File_Viewer_String62() & " " & ex.Message, My.Resources.File_Viewer_String58, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            UseWaitCursor = False
        End Sub

        ''' <summary>
        ''' Copies each saved field value into the tag of its project-link combo, and makes the
        ''' combo clear its filter box the next time it opens.
        ''' </summary>
        Private Sub UpdateProjectLinkTag(ByVal file As File)
            For Each ctrl As Control In FlowLayoutPanel1.Controls
                If TypeOf ctrl Is ProjectLinkComboBox.CustomComboBox Then
                    If TypeOf ctrl.Tag Is ProjectLinkUtilClass Then
                        CType(ctrl, ProjectLinkComboBox.CustomComboBox).ClearFilterBoxOnOpen = True
                        Dim util As ProjectLinkUtilClass = ctrl.Tag
                        Dim fld As Field = util.Fld
                        util.FldValue = file.Field(fld.Number)
                        ctrl.Tag = util
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Creates the eform document without the download step.
        ''' </summary>
        Private Function MergeEform(ByRef MergeOver As Eform) As Document
            Return MergeEform(MergeOver, False)
        End Function

        ''' <summary>
        ''' Creates a new document in m_File from MergeOver. A PDF eform copies the template bytes
        ''' and can be downloaded back when requestFromProcess is set. Other non-HTML formats are
        ''' merged with the file's data by m_FBBusiness. HTM, HTML and MHT are only named and saved.
        ''' The viewer is disabled for the whole run. eDoc is returned even after an error, and
        ''' Nothing when there is no file.
        ''' </summary>
        Private Function MergeEform(ByRef MergeOver As Eform, ByVal requestFromProcess As Boolean) As Document
            If m_File Is Nothing Then
                Exit Function
            End If

            Me.Enabled = False
            Dim eDoc As New Document

            Try
                UseWaitCursor = True

                ShowStatus(My.Resources.File_Viewer_String63)

                ' These handlers are removed in Finally; without that, each merge would add
                ' another set of status updates.
                AddHandler m_FBBusiness.MergeProgress, AddressOf MergeProgress
                AddHandler m_FBBusiness.Status, AddressOf ShowStatus

                ' The "$$DATE$$" token is matched after trimming and upper-casing, so " $$date$$ "
                ' becomes today's date in database format.
                Dim today As String = FBBusiness.ConvertToDBDate(Date.Today)

                eDoc.EformID = MergeOver.EformID
                eDoc.Extension = MergeOver.Extension
                eDoc.Separator = IIf(MergeOver.Separator.ToUpper.Trim = "$$DATE$$", today, MergeOver.Separator)
                eDoc.Divider = IIf(MergeOver.Divider.ToUpper.Trim = "$$DATE$$", today, MergeOver.Divider)

                ' The document joins the file before any save; an error after this leaves it in
                ' the collection.
                m_File.Documents.Add(eDoc)
                ' The extension must be exactly "PDF" with a nonzero EformID; the HTML test below
                ' upper-cases its value first.
                If (eDoc.Extension.Equals("PDF") AndAlso eDoc.EformID <> 0) Then 'this is eForm
                    If String.IsNullOrEmpty(eDoc.Name) AndAlso Not String.IsNullOrEmpty(MergeOver.Name) Then eDoc.Name = "e. " & MergeOver.Name
                    ' Template bytes are loaded on demand the first time they are needed.
                    If MergeOver.BinaryData Is Nothing Then MergeOver.PopulateEform()
                    eDoc.BinaryData = MergeOver.BinaryData

                    eDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting
                    eDoc.Save()

                    'download the file
                    If requestFromProcess = True Then
                        ' The document was saved just above, so it has a DocumentID to put in the
                        ' download URL. The inner return URL is encoded as a single query value.
                        Dim returnUrl As String = m_SiteURL & "LogOn.aspx?FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID.ToString() & "&ReturnUrl=" & System.Web.HttpUtility.UrlEncode("Output/InlineImages.ashx?DocumentID=" & eDoc.DocumentID & "&Viewer=0&FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID.ToString())
                        Dim localFolder As String = JalneVan.UI.Viewers.UIFunctions.GetTempFolder()

                        ' Downloads go into a per-user subfolder of the temp folder, named after
                        ' the user's GUID, and the file is named from ID and extension, such as
                        ' "4711.PDF".
                        localFolder = localFolder & m_FBBusiness.LoggedInUser.FBGUID.ToString() & "\"
                        If Not Directory.Exists(localFolder) Then
                            Directory.CreateDirectory(localFolder)
                        End If

                        Dim tempFileName As String = localFolder & eDoc.DocumentID & "." & eDoc.Extension

                        eDoc.PhysicalLocation = tempFileName

                        Using wClient As New WebClient()
                            wClient.DownloadFile(returnUrl, tempFileName)
                        End Using

                        ' The downloaded copy replaces the content in eDoc.
                        eDoc.LoadFromDisk(tempFileName, True)
                    End If

                    ShowStatus(My.Resources.File_Viewer_String65)

                ElseIf MergeOver.Extension.ToUpper <> "HTM" And MergeOver.Extension.ToUpper <> "HTML" And MergeOver.Extension.ToUpper <> "MHT" Then
                    If MergeOver.BinaryData Is Nothing Then MergeOver.PopulateEform()
                    eDoc.BinaryData = MergeOver.BinaryData

                    ' The merge returns the document to keep, which replaces eDoc; MergeProgress
                    ' reports its steps as it runs.
                    eDoc = m_FBBusiness.MergeEform(m_File, eDoc, MergeOver)

                    ShowStatus(My.Resources.File_Viewer_String64)

                    eDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting
                    eDoc.Save(True)
                    ShowStatus(My.Resources.File_Viewer_String65)
                Else
                    ' Web eforms get the "e. " name only when UseEformName is set; otherwise the
                    ' name is cleared.
                    If MergeOver.Type = FBEnumerations.EformType.Web Then
                        If MergeOver.UseEformName AndAlso String.IsNullOrEmpty(eDoc.Name) AndAlso Not String.IsNullOrEmpty(MergeOver.Name) Then
                            eDoc.Name = "e. " & MergeOver.Name
                        Else
                            eDoc.Name = String.Empty
                        End If
                    Else
                        If String.IsNullOrEmpty(eDoc.Name) AndAlso Not String.IsNullOrEmpty(MergeOver.Name) Then eDoc.Name = "e. " & MergeOver.Name
                    End If
                    eDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting
                    eDoc.Save()
                End If

                ' Reached only on success; after an exception the new document is not added to the
                ' panel.
                m_FileViewerPanel.AddDocument(m_File, eDoc, True)

                ShowStatus(String.Empty)
            Catch ex1 As FBException
                ' FBException messages go to the user directly; other exceptions go through the
                ' shared handler.
                MessageBox.Show(ex1.Message, My.Resources.File_Viewer_String49(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex2 As Exception
                FBFunctions.HandleError(ex2, "Error generating Form")
            Finally
                RemoveHandler m_FBBusiness.MergeProgress, AddressOf MergeProgress
                RemoveHandler m_FBBusiness.Status, AddressOf ShowStatus
                UseWaitCursor = False
                Enabled = True
            End Try

            Return eDoc
        End Function

#End Region


#Region "Scanning Functions"

        ''' <summary>
        ''' Shows each merge step as lower-cased "name=value", for example "Client" and "ACME"
        ''' become "client=acme".
        ''' </summary>
        Private Sub MergeProgress(ByVal Status As String, ByVal ElementName As String, ByVal ElementValue As String)
            ShowStatus(ElementName.ToLower & "=" & ElementValue.ToLower)
        End Sub
        ''' <summary>
        ''' The scanner is given this window's handle before each call.
        ''' </summary>
        Public Sub SelectScanner() Implements Interfaces.Viewers.iFileViewer.SelectScanner
            FBScanner.Init(Handle)
            FBScanner.SelectScanner()
        End Sub

        Public Sub ScannerSettings() Implements Interfaces.Viewers.iFileViewer.ScannerSettings
            FBScanner.Init(Handle)
            FBScanner.ScannerSettings()
        End Sub

        ''' <summary>
        ''' Scans with the dialog shown.
        ''' </summary>
        Public Sub ScanPages() Implements Interfaces.Viewers.iFileViewer.ScanPages
            ScanPages(True)
        End Sub

        Public Sub ScanPages(ByVal ShowDialog As Boolean) Implements Interfaces.Viewers.iFileViewer.ScanPages
            ' Calls the next overload with -1 as the page count.
            ScanPages(ShowDialog, -1)
        End Sub

        Public Sub ScanPages(ByVal ShowDialog As Boolean, ByVal PageCount As Integer) Implements Interfaces.Viewers.iFileViewer.ScanPages
            ' The fuller overload is given the viewer's current barcode settings.
            ScanPages(ShowDialog, PageCount, m_Barcodes)
        End Sub

#End Region

    End Class
End Namespace
