' Locks and unlocks files, documents, separators, dividers and sub-dividers, rebuilds the page
' context menu from group rights and lock state, extracts full text for selected documents, keeps
' a per-project copy buffer in the current user's registry, opens the file checklist and routes
' selected documents to a workflow route. LockEntities collects its targets either from the
' current file and document or from checked tree nodes, writes LockedBy, saves, and then calls
' UpdatePageMenu so the menus match the new lock state. OCRDocuments and RouteDocumentRoute both
' take documents from selection helpers and process them one at a time. For each failure they let
' the user stop the loop, and afterwards they reselect the current document so the view reloads.
' m_Document, m_File, m_Project and m_AppliedGroup are the shared state that every method here
' reads.
Imports JalneVan.Core.BLL
Imports JalneVan.Core.DAL
Imports System.Windows.Forms
Imports JalneVan.Viewers.UserControls
Imports JalneVan.Viewers.Forms
Imports System.Linq
Imports System.Web
Imports System.Web.Script.Serialization
Imports JalneVan.Core.Models
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Win32
Imports Core.DAL
Imports Core.Models
Namespace Viewers
    Partial Public Class FileViewer
        Inherits BaseViewer
        Implements Interfaces.Viewers.iFileViewer

        ''' <summary>
        ''' Locking writes the logged-in user's ID into LockedBy. Unlocking writes 0, but only when
        ''' that user holds the lock, is an admin, or the applied group has ProjectAdmin; otherwise
        ''' the entity is saved with its LockedBy unchanged. The targets depend on entityType and on
        ''' whether multi-select is on.
        ''' </summary>
        Private Sub LockEntities(ByVal Lock As Boolean, ByVal entityType As FBEnumerations.ObjectType)
            Try
                LogPoint_Int("Locking Entities - Start")
                Dim entityTypeString = FBFunctions.GetEnumDescription(entityType)
                Dim entityTypeStringPlural As String = IIf(m_MultiSelect, String.Concat(entityTypeString, "s"), entityTypeString)
                If entityType = FBEnumerations.ObjectType.SubDivider AndAlso Not String.IsNullOrWhiteSpace(m_Project.SubDividerLabel) Then
                    ' Only the literal text "Sub-divider" inside the description is replaced, so
                    ' the project's own label appears in prompts and logs.
                    entityTypeStringPlural = entityTypeStringPlural.Replace("Sub-divider", m_Project.SubDividerLabel)
                End If
                LogPoint_Int(String.Concat("Locking Entities - Start parameters - Lock = ", Lock.ToString.ToLower, " - EntityType = ", entityTypeStringPlural))
                ' The resource text holds the two-character sequences \n and \r, which
                ' String.Format leaves alone; these replacements turn them into real line breaks
                ' for the dialog.
                Dim lockMessage As String = String.Format(IIf(Lock, My.Resources.File_General_Lock_DialogBody, My.Resources.File_General_Unlock_DialogBody), entityTypeStringPlural).Replace("\n", vbNewLine).Replace("\r", vbCr)
                Dim lockTitle As String = IIf(Lock, My.Resources.File_General_Lock_DialogTitle, My.Resources.File_General_Unlock_DialogTitle)
                ' Only FileLock and the two document-lock modes show a prompt; any other
                ' LockingRights value proceeds without one. Answering No exits inside the Try, so
                ' the Finally block still rebuilds the menu and turns off multi-select.
                If Not DisableConfirmationPrompt Then
                    Select Case Project.LockingRights
                        Case FBEnumerations.LockingRights.FileLock
                            If MessageBox.Show(lockMessage, lockTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                        Case FBEnumerations.LockingRights.FullDocumentLock, FBEnumerations.LockingRights.PartialDocumentLock
                            If MessageBox.Show(String.Format(My.Resources.File_Viewer_String71, IIf(Lock, My.Resources.File_Viewer_String72, My.Resources.File_Viewer_String73)), My.Resources.File_Viewer_String74, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                    End Select
                End If
                UseWaitCursor = True
                Dim documents As New DocumentCollection
                Dim files As New FileCollection
                If Not m_MultiSelect Then
                    LogPoint_Int("Locking Entities - Single Select clause")
                    If entityType = FBEnumerations.ObjectType.Document Then
                        documents = New DocumentCollection
                        documents.Add(m_Document)
                    ElseIf entityType = FBEnumerations.ObjectType.File Then
                        files.Add(m_File)
                    ElseIf entityType = FBEnumerations.ObjectType.Separator Or entityType = FBEnumerations.ObjectType.Divider Or entityType = FBEnumerations.ObjectType.SubDivider Then
                        FBBusiness.WireCollection(documents)
                        documents.Filter.FileID = m_File.FileID
                        documents.Filter.Status = FBEnumerations.DocumentStatus.Active
                        If entityType = FBEnumerations.ObjectType.Separator Then
                            LogPoint_Int(String.Concat("Locking Entities - Separator filter = ", m_Separator.ToString))
                            documents.Filter.Separator = m_Separator
                        ElseIf entityType = FBEnumerations.ObjectType.Divider Then
                            LogPoint_Int(String.Concat("Locking Entities - Divider filter = ", m_Divider.ToString))
                            documents.Filter.Divider = m_Divider
                        ElseIf entityType = FBEnumerations.ObjectType.SubDivider Then
                            documents.Filter.SubDividerID = m_SubDivider.SubDividerId
                        End If
                        documents.Fill()
                    End If
                ElseIf m_MultiSelect Then
                    LogPoint_Int("Multiselect clause")
                    If entityType = FBEnumerations.ObjectType.Document Then
                        documents = GetSelectedDocuments_Int()
                    Else
                        ' The root is looked up by its resource key, and the string indexer of a
                        ' TreeNodeCollection returns Nothing when no node has that key, which
                        ' happens while the viewer is still loading.
                        Dim nodeRoot As TreeNode = CType(DisplayContainer, TreeView).Nodes(My.Resources.FileViewer_TreeView_String1)
                        If nodeRoot Is Nothing Then
                            'File Viewer is still loading.  User clicked on lock menu item, which threw null reference
                            LogPoint_Int("Locking Entities - Did not find Node Root - Exit subroutine")
                            Exit Sub
                        End If
                        ' The query admits checked or selected nodes, but only checked nodes are
                        ' added, so a node that is merely selected is skipped; each added Tag is
                        ' treated as a File.
                        For Each node As TreeNode In nodeRoot.Nodes.Cast(Of TreeNode).Where(Function(x) x.Checked Or x.IsSelected)
                            If node.Checked Then
                                If entityType = FBEnumerations.ObjectType.File Then
                                    files.Add(node.Tag)
                                End If
                            End If
                        Next
                    End If
                End If

                ' Each file is saved with OverrideLock, and its sub-dividers are filled first so
                ' the same LockedBy value cascades to every sub-divider of the file.
                If entityType = FBEnumerations.ObjectType.File Then
                    FBBusiness.WireCollection(files)
                    LogPoint_Int(String.Concat("Locking Entities - File count = ", files.TotalCount.ToString))
                    For Each currentFile As File In files
                        currentFile.SaveStyle = FBEnumerations.FileSaveStyle.OverrideLock
                        currentFile.SubDividers.Fill()
                        ' Fields come from the file's own project, looked up by its ProjectID,
                        ' rather than from m_Project, so the date conversion below follows that
                        ' file's field definitions.
                        Dim fileProject As Project = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, currentFile.ProjectID)
                        fileProject.Fields.Fill()
                        If Lock Then
                            currentFile.LockedBy = m_FBBusiness.LoggedInUser.ID
                            For i As Integer = 0 To (currentFile.SubDividers.Count - 1)
                                currentFile.SubDividers(i).LockedBy = m_FBBusiness.LoggedInUser.ID
                            Next
                        ElseIf currentFile.LockedBy = m_FBBusiness.LoggedInUser.ID Or FBBusiness.LoggedInUser.Admin Or m_AppliedGroup.ProjectAdmin Then
                            currentFile.LockedBy = 0
                            For i As Integer = 0 To (currentFile.SubDividers.Count - 1)
                                currentFile.SubDividers(i).LockedBy = 0
                            Next
                        End If
                        'convert date field to database format before saving record
                        Dim fieldValue As String = String.Empty
                        ' Only non-empty date fields that parse and fall in years 1753 to 9999 are
                        ' rewritten in database format. For example, a value that parses to year
                        ' 1700, or one that does not parse, is saved as it was.
                        For Each fld As Field In fileProject.Fields
                            fieldValue = currentFile.Field(fld.Number)
                            If Not String.IsNullOrWhiteSpace(fieldValue) AndAlso fld.Type = FBEnumerations.FieldType.DateField Then
                                Dim dt As Date
                                If Date.TryParse(fieldValue, dt) AndAlso (dt.Year >= 1753 AndAlso dt.Year <= 9999) Then
                                    fieldValue = FBBusiness.ConvertToDBDate(fieldValue)
                                    currentFile.Field(fld.Number) = fieldValue
                                End If
                            End If
                        Next
                        ' The file is saved before its sub-dividers are synced, so the lock values
                        ' set above are written for both.
                        currentFile.Save()
                        currentFile.SubDividers.Sync()
                    Next
                    ' Reloading the current file and raising the refresh event make the tree and
                    ' menus show the new LockedBy values.
                    SetCurrentFile(True)
                    RaiseEvent FileView_Refresh_Viewer()
                Else
                    ' For a sub-divider, the sub-divider record itself is locked or unlocked and
                    ' saved first; execution then continues below to apply the same change to its
                    ' documents.
                    If entityType = FBEnumerations.ObjectType.SubDivider Then
                        LogPoint_Int(String.Concat("Locking Entities - Document count (including master sheets) = ", documents.TotalCount.ToString))
                        If Lock Then
                            m_SubDivider.LockedBy = m_FBBusiness.LoggedInUser.ID
                        ElseIf m_SubDivider.LockedBy = m_FBBusiness.LoggedInUser.ID Or FBBusiness.LoggedInUser.Admin Or m_AppliedGroup.ProjectAdmin Then
                            m_SubDivider.LockedBy = 0
                        End If
                        m_SubDivider.Save()
                        RaiseEvent FileView_Refresh_Viewer()
                    End If
                    FBBusiness.WireCollection(documents)
                    LogPoint_Int(String.Concat("Locking Entities - Document count (including master sheets) = ", documents.TotalCount.ToString))
                    'check if document is contained in a read only subdivider
                    Dim readonlyDocumentCount As Integer = 0
                    ' Master sheets are excluded altogether. Read-only documents are counted and
                    ' left unsaved, and the rest are saved with OverrideLock. For example, 5
                    ' non-master documents of which 2 are read-only gives 3 saves and one message
                    ' reporting 2.
                    For Each doc As Document In (From x As Document In documents
                                                 Where x.IsMasterSheet = False)
                        If FBFunctions.IsReadOnlyDocument(Project, doc, AppliedGroup) Then
                            readonlyDocumentCount += 1
                            'User does not need an error for every document
                        Else
                            doc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
                            If Lock Then
                                doc.LockedBy = m_FBBusiness.LoggedInUser.ID
                            ElseIf doc.LockedBy = m_FBBusiness.LoggedInUser.ID Or FBBusiness.LoggedInUser.Admin Or m_AppliedGroup.ProjectAdmin Then
                                doc.LockedBy = 0
                            End If
                            doc.Save()
                        End If
                    Next
                    If readonlyDocumentCount > 0 Then
                        MessageBox.Show(String.Format(My.Resources.LockDocuments_ReadOnly_ErrorMsg, readonlyDocumentCount), lockTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                ' The success message uses the same plural text as the prompt, for example "Files
                ' are" in multi-select mode or "File is" for a single entity.
                If Not DisableConfirmationPrompt Then
                    entityTypeStringPlural = String.Concat(entityTypeStringPlural, IIf(m_MultiSelect, " are", " is"))
                    Dim msg As String = String.Format(IIf(Lock, My.Resources.File_Viewer_LockedFilesSuccessfully, My.Resources.File_Viewer_UnLockedFilesSuccessfully), entityTypeStringPlural)
                    MessageBox.Show(msg, lockTitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
                'The screen isn't refreshing because a reload was not issued
                DocSelected(Document, False)
            Catch ex As Exception
                ' Only the exception message reaches the error handler. The Finally block below
                ' runs on every path, including the early Exit Sub calls, so the wait cursor,
                ' status text and multi-select mode are always reset.
                FBFunctions.HandleError(ex.Message)
            Finally
                UpdatePageMenu()
                MultiSelectChange_Int(False)
                ShowStatus(String.Empty)
                UseWaitCursor = False
                LogPoint_Int("Locking Entities - End")
            End Try
        End Sub

        ''' <summary>
        ''' Visibility is decided in layers. The group's rights set the baseline, the lock state of
        ''' the document and file adjusts it, and the read-only check at the end hides the editing
        ''' items again. A later layer overrides an earlier one, so reordering the blocks changes
        ''' what users can do.
        ''' </summary>
        Private Sub UpdatePageMenu()

            If m_Document Is Nothing Then
                'This function throws an error when a user attempts to select a different tab during latent loading.
                Exit Sub
            End If
            LogPoint_Int("Update Page Menu - Start")

            mnuPageProperties.Visible = m_AppliedGroup.DocEdit
            mnuPageRename.Visible = m_AppliedGroup.DocEdit
            mnuPageRescan.Visible = m_AppliedGroup.DocEdit
            mnuPageReplace.Visible = m_AppliedGroup.DocEdit
            ' Full-text extraction needs both document edit rights and full text enabled on the
            ' project.
            mnuPageOCR.Visible = m_AppliedGroup.DocEdit And m_Project.EnableFullText
            mnuPageBar1.Visible = m_AppliedGroup.DocEdit
            mnuPageCopy.Visible = m_AppliedGroup.DocEdit
            ' Copy URL appears when a site URL is configured or when the connection string starts
            ' with HTTP in any letter case, since it is upper-cased before the comparison.
            mnuPageCopyURL.Visible = m_SiteURL <> String.Empty Or m_Connection.ToUpper.StartsWith("HTTP")
            mnuPageDelete.Visible = m_AppliedGroup.DocDelete
            mnuPageMove.Visible = m_AppliedGroup.DocEdit And m_AppliedGroup.FileEntry
            ' All four lock items start hidden and are shown only when IsLockingAllowed passes. A
            ' non-zero LockedBy then shows Unlock; zero shows Lock.
            mnuPageLock.Visible = False
            mnuPageUnlock.Visible = False
            mnuFileLock.Visible = False
            mnuFileUnlock.Visible = False

            If m_Document IsNot Nothing Then
                If IsLockingAllowed(m_Document) Then
                    If m_Document.LockedBy <> 0 Then
                        mnuPageLock.Visible = False
                        mnuPageUnlock.Visible = True
                    Else
                        mnuPageLock.Visible = True
                        mnuPageUnlock.Visible = False
                    End If
                End If
            End If

            If m_File IsNot Nothing Then
                If IsLockingAllowed(m_File) Then
                    If m_File.LockedBy <> 0 Then
                        mnuFileLock.Visible = False
                        mnuFileUnlock.Visible = True
                    Else
                        mnuFileLock.Visible = True
                        mnuFileUnlock.Visible = False
                    End If
                End If
            End If

            ' A locked document always hides replace, rescan and delete. LockingRights values
            ' above FileLock in the enum also hide properties, rename and move.
            If m_Document.LockedBy <> 0 Then
                mnuPageReplace.Visible = False
                mnuPageRescan.Visible = False
                mnuPageDelete.Visible = False

                If m_Project.LockingRights > FBEnumerations.LockingRights.FileLock Then
                    mnuPageProperties.Visible = False
                    mnuPageRename.Visible = False
                    mnuPageMove.Visible = False
                End If
            End If

            ' The records and hold items are reset to hidden on every call, and only the licensed
            ' path through ShowHideLegalHoldMenu can show them again.
            mnuDeclareRecords.Visible = False
            mnuUnDeclareRecords.Visible = False
            mnuApplyHold.Visible = False
            mnuRemoveHold.Visible = False

            If FBBusiness.LicenseRecordsManagement Then ShowHideLegalHoldMenu()
            'prevent users from modifying file/document if they don't have rights
            If _
                FBFunctions.IsReadOnlyDocument(Project, m_Document, m_AppliedGroup) _
                OrElse (m_File.LockedBy <> 0 AndAlso m_Project.LockingRights = FBEnumerations.LockingRights.FileLock) _
            Then
                ' This branch is reached when the document is read-only for the group, or when the
                ' file is locked under FileLock rights. It hides every editing and lock item along
                ' with the workflow bar, whatever the earlier blocks decided.
                mnuPageProperties.Visible = False
                mnuPageRename.Visible = False
                mnuPageRescan.Visible = False
                mnuPageReplace.Visible = False
                mnuPageDelete.Visible = False
                mnuPageMove.Visible = False
                mnuPageLock.Visible = False
                mnuPageUnlock.Visible = False
                mnuPageWorkflowBar.Visible = False
            Else
                mnuPageWorkflowBar.Visible = True
            End If

            LogPoint_Int("Update Page Menu - End")

        End Sub

        '(DOC) OCR FULL TEXT
        Private Sub mnuFileOCR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileOCR.Click
            ' All four OCR menu items call the same routine; which documents are processed depends
            ' only on the current selection.
            OCRDocuments()
        End Sub

        Private Sub mnuSepOCR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSepOCR.Click
            OCRDocuments()
        End Sub

        Private Sub mnuDivOCR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDivOCR.Click
            OCRDocuments()
        End Sub

        Private Sub mnuPageOCR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageOCR.Click
            OCRDocuments()
        End Sub

        ''' <summary>
        ''' A cancel from the lock event stops the routine before anything else happens. More than
        ''' one selected document needs a Yes before extraction starts, and an empty selection only
        ''' shows a warning.
        ''' </summary>
        Public Sub OCRDocuments() Implements Interfaces.Viewers.iFileViewer.OCRDocuments
            Dim lockEvent As JalneVan.FBEventArgs.LockingRightArgs = LockEventRaiser(m_Document)
            If lockEvent.Cancel Then Exit Sub

            Dim docs As DocumentCollection = GetSelectedDocuments()
            Dim successcount As Integer = 0
            Dim errorcount As Integer = 0

            If docs.Count > 0 Then

                If docs.Count > 1 Then

                    If MessageBox.Show(My.Resources.File_Viewer_String84, My.Resources.File_Viewer_String85, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        Exit Sub
                    End If

                End If

                ShowStatus(My.Resources.Extract_Full_Text_Processing)
                Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()
                RaiseEvent FB_DocSelected(Nothing, False)

                For Each doc As Document In docs
                    ' The existing text is kept so that the routine can tell below whether the
                    ' extraction changed anything.
                    Dim fulltext As String = doc.FullText
                    Dim hasError As Boolean = False
                    Try
                        doc.FullText = FBFunctions.GetFullText(doc)
                    Catch ex As Exception
                        ' With one document an extraction failure only shows its message. With
                        ' several, answering No ends the loop, and documents not yet reached are
                        ' counted neither as successes nor as errors.
                        hasError = True
                        errorcount += 1
                        If docs.Count = 1 Then
                            MessageBox.Show(String.Format(My.Resources.File_Viewer_String86, ex.Message), My.Resources.File_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            If MessageBox.Show(String.Format(My.Resources.File_Viewer_String87, ex.Message), My.Resources.File_Viewer_String85, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                                Exit For
                            End If
                        End If
                    End Try
                    If Not hasError Then
                        ' Only changed text is cleaned and saved, with the FullTextOnly save
                        ' style. Words are synced before the save and refilled after it. Unchanged
                        ' text counts as a success without a save. For example, for 3 documents
                        ' where one extraction fails and the user continues, one result is
                        ' unchanged and one is saved, the summary reports 2 successes and 1 error.
                        If Not doc.FullText = fulltext Then

                            Try
                                doc.SaveStyle = FBEnumerations.DocumentSaveStyle.FullTextOnly
                                doc.FullText = FBFunctions.CleanText(doc.FullText)
                                doc.Words.Sync()
                                doc.Save()
                                doc.Words.Fill()
                                successcount += 1
                            Catch ex As Exception
                                errorcount += 1
                                ' A save failure is reported only when a single document was
                                ' processed; with several documents it just increases the error
                                ' count shown in the summary.
                                If docs.Count = 1 Then
                                    MessageBox.Show(String.Format(My.Resources.File_Viewer_String88, ex.Message), My.Resources.File_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            End Try

                        Else
                            successcount += 1
                        End If
                    End If

                Next

                DocSelected(m_Document, False)

                Cursor.Current = Cursors.Default
                'added showing number of successful and failed ocrs
                MessageBox.Show(My.Resources.File_Viewer_String89 & " " & String.Format(My.Resources.File_Viewer_String90, successcount.ToString, IIf(docs.Count > 1, "s'", "'s")) & "  " & _
                                String.Format(My.Resources.File_Viewer_String91, errorcount.ToString, IIf(docs.Count > 1, "s'", "'s")), My.Resources.File_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else

                MessageBox.Show(My.Resources.File_Viewer_String92, My.Resources.File_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
            ShowStatus(String.Empty)

        End Sub

        ''' <summary>
        ''' The copy buffer lives under the current user's registry hive, in a key built from
        ''' GetRegistryPath and the project ID, so each project keeps its own buffer. Any exception
        ''' is swallowed and the result is an empty string.
        ''' </summary>
        Private Function GetCopyBuffer() As String
            Try
                ' GetValue returns Nothing when the key is missing and the empty-string default
                ' when only the value name is missing.
                Return Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer\CopyBuffer\" & GetRegistryPath() & "\" & m_Project.ID.ToString, "CopyBuffer", String.Empty)
            Catch ex As Exception

            End Try
            Return String.Empty
        End Function

        Private Sub SetCopyBuffer(ByVal Pages As String)
            Try
                ' SetValue creates the key when it does not exist; any failure is ignored, so the
                ' buffer can silently stay unchanged.
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer\CopyBuffer\" & GetRegistryPath() & "\" & m_Project.ID.ToString, "CopyBuffer", Pages)
            Catch ex As Exception

            End Try
        End Sub


        'Open a checklist sheet for a File
        Private Sub mnuFileChecklist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileChecklist.Click
            ' The checklist changes are synced only when the dialog returns OK, and the form is
            ' disposed after it closes in either case.
            Dim frmChecklistFile As New Forms.frmChecklist
            frmChecklistFile.StartPosition = FormStartPosition.CenterParent
            frmChecklistFile.Project = m_Project
            frmChecklistFile.File = m_File

            If frmChecklistFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                'after the form closes, check to see if the file has any checklists that should be deleted
                m_File.Checklist.Sync()
            End If
            frmChecklistFile.Dispose()
        End Sub

        Private Sub btnWorkflowRoute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWorkflowRoute.Click
            RouteDocumentRoute()
        End Sub

        ''' <summary>
        ''' One master sheet in the selection blocks routing for every selected document. An empty
        ''' selection shows an error, and more than one document needs a Yes that quotes the count.
        ''' </summary>
        Public Sub RouteDocumentRoute() Implements Interfaces.Viewers.iFileViewer.RouteDocumentRoute
            Dim docs As DocumentCollection = GetSelectedDocuments_Int()
            Dim masterSheetCount As Integer
            For Each doc As Document In docs
                If doc.IsMasterSheet Then masterSheetCount += 1
            Next
            If masterSheetCount > 0 Then
                MessageBox.Show(My.Resources.FileViewer_RouteDocs_Msg_CannotRouteMasterSheet, _
                                My.Resources.FileViewer_RouteDocs_TitleMsg_CannotRouteMasterSheet, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                If docs.Count = 0 Then
                    MessageBox.Show(My.Resources.File_Viewer_String93, My.Resources.File_Viewer_String94, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else

                    If docs.Count > 1 Then
                        If MessageBox.Show(String.Format(My.Resources.File_Viewer_String95, docs.Count.ToString), My.Resources.File_Viewer_String96, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    ' Routes are fetched once, limited to visible routes; the Filled flag stops
                    ' later calls from querying again. They are sorted before being listed in the
                    ' prompt.
                    If Not m_Project.Routes.Filled Then
                        LogPoint_Int("Get Project Routes - Start")
                        m_Project.Routes.Filter.Hidden = FBEnumerations.RouteHidden.Visible
                        m_Project.Routes.Fill()
                        LogPoint_Int("Get Project Routes - End")
                    End If

                    If m_Project.Routes.Count = 0 Then
                        MessageBox.Show(My.Resources.File_Viewer_String97, My.Resources.File_Viewer_String98, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        m_Project.Routes.Sort()
                        ' selectedRoute is seeded with a new Route before the list prompt.
                        ' Cancelling either the route prompt or the notes prompt exits with
                        ' nothing routed, and each prompt form is disposed on both paths.
                        Dim selectedRoute As Base = New Route
                        Dim prompt As New frmPrompt
                        If prompt.GetListOption(m_Project.Routes, selectedRoute, My.Resources.File_Viewer_String99) = Windows.Forms.DialogResult.Cancel Then
                            prompt.Dispose()
                            Exit Sub
                        End If
                        prompt.Dispose()

                        Dim Notes As String = String.Empty
                        prompt = New frmPrompt
                        If prompt.GetNotes(Notes, My.Resources.Workflow_RouteStep_TaskConnection_DefaultPromptTitle) = Windows.Forms.DialogResult.Cancel Then
                            prompt.Dispose()
                            Exit Sub
                        End If
                        prompt.Dispose()

                        Cursor.Current = Cursors.WaitCursor

                        If Not selectedRoute Is Nothing Then
                            Dim errorcount As Integer = 0
                            ' Each document is routed with the same route and notes. On a failure
                            ' the user can answer No to stop the remaining documents. Any failure
                            ' ends with a notice; otherwise a success message is shown unless
                            ' confirmation prompts are disabled.
                            For Each doc As Document In docs
                                Try
                                    doc.Route(selectedRoute, Notes)
                                Catch ex As Exception
                                    errorcount += 1
                                    If MessageBox.Show(
                                        String.Format(My.Resources.File_Viewer_String101, ex.Message,
                                                      Environment.NewLine, Environment.NewLine),
                                        My.Resources.File_Viewer_String102, MessageBoxButtons.YesNo, MessageBoxIcon.Error
                                    ) = DialogResult.No Then
                                        Exit For
                                    End If
                                End Try
                            Next
                            If errorcount > 0 Then
                                MessageBox.Show(My.Resources.File_Viewer_String104, My.Resources.File_Viewer_String103, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                If Not DisableConfirmationPrompt Then
                                    MessageBox.Show(My.Resources.File_Viewer_String105, My.Resources.File_Viewer_String103, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                        End If
                        ' Reselecting the current document with the refresh flag set reloads the
                        ' view after routing, whether or not anything failed.
                        RaiseEvent FB_DocSelected(m_Document, True)
                        Cursor.Current = Cursors.Default
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' The user button sends documents through RouteDocumentAdhoc instead of the route list
        ''' used by RouteDocumentRoute.
        ''' </summary>
        Private Sub btnWorkflowUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWorkflowUser.Click
            RouteDocumentAdhoc()
        End Sub
    End Class
End Namespace
