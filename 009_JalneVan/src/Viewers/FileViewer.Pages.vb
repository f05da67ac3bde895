' Builds and manages the page tree of a file viewer, covering loading a file's documents, setting
' toolbar and menu rights, showing record-management menus, and deleting, renaming, importing and
' grouping pages. GetDocuments fills a file's document collection and can download page data in
' advance. It also sorts the pages before the viewer panel checks their separators and dividers.
' SetRights layers its settings: defaults first, then the applied group's rights, then the show
' flags and licences, so later steps override earlier ones. DeletePages and ChangePages act on the
' current selection taken from the panel, and stop on the first page that is read-only, locked,
' declared or fails. The helper dialogs return Nothing or an empty string when cancelled, which
' the callers treat as "do nothing".
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms.Application
Imports JalneVan.Business
Imports JalneVan.Core.Models
Imports JalneVan.Core.Models.Enums
Imports JalneVan.Filter
Imports JalneVan.Interfaces.Database
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.UI.Controls
Imports JalneVan.UI.Viewers.FileViewerPanel
Imports Core.Logging
Imports Core.Models.File.Enums

Namespace Viewers
Partial Public Class FileViewer
    Inherits BaseViewer
    Implements iFileViewer

#Region "Private Methods"

    ''' <summary>
    ''' Fills the file's documents and, when download-all is on, fetches every page's data once per
    ''' file, then re-sorts by custom order when the pages use more than one separator or divider. A
    ''' file whose FileID is 0 is skipped entirely, so nothing is loaded or sorted for it.
    ''' </summary>
    Friend Sub GetDocuments(ByVal containingFile As File) Implements iFileViewer.GetDocuments
        If Not containingFile.FileID = 0 Then
            ShowStatus(My.Resources.File_Viewer_String26)
            LogPoint_Int("Get Documents - Start")
            ' A positive RevDocumentID switches the load to that one document's revision rows
            ' instead of the file's active and archived pages.
            If RevDocumentID > 0 Then
                containingFile.Documents.Filter.DocumentID = RevDocumentID
                containingFile.Documents.Filter.Status = FBEnumerations.DocumentStatus.Revision
                containingFile.Documents.Fill()
            Else
                containingFile.Documents.Filter.Status = FBEnumerations.DocumentStatus.ActiveOrArchived
                containingFile.Documents.Fill()
                ' Only the active/archived load is sorted here. The revision branch keeps whatever
                ' order Fill returns.
                containingFile.Documents.Sort("SortOrder,DocumentID, Name")
            End If
            LogPoint_Int("Get Documents - End")
            ' m_downloadedFiles records which FileIDs were already fully downloaded, so reopening
            ' the same file does not fetch all page data again.
            If m_DownloadAllPages AndAlso (m_downloadedFiles.Contains(containingFile.FileID) = False) Then
                Try
                    ' The panel's documents-requested event is detached for the whole loop, so
                    ' that fetching pages cannot re-enter this method. The Finally block
                    ' reattaches it even when a download throws.
                    RemoveHandler m_FileViewerPanel.FB_DocumentsRequested, AddressOf GetDocuments
                    LogPoint_Int("Downloading All Documents - Begin")
                    LogPoint_Int("   Document Count - " & containingFile.Documents.Count.ToString())
                    Dim index As Integer = 0
                    For Each docItem As Document In containingFile.Documents
                        ' Only pages with no binary data yet, which are neither web eforms nor
                        ' eform-linked (EformID 0), are fetched. index counts fetched pages only,
                        ' so the status can read "3 of 10" even when 7 pages already had data.
                        If docItem.BinaryData Is Nothing AndAlso Not docItem.IsWebEform AndAlso docItem.EformID = 0 Then
                            index += 1
                            LogPoint_Int("  Downloading Document - " & index.ToString())
                            ShowStatus(String.Format(My.Resources.File_Viewer_String27, index.ToString(), containingFile.Documents.Count.ToString()))
                            docItem.PopulateDocument(True)
                        End If
                    Next
                    LogPoint_Int("Downloading All Documents - End")
                    ' The FileID is added only after every page was fetched. If an exception
                    ' occurs, the ID is not added and the next call tries the whole download
                    ' again.
                    m_downloadedFiles.Add(containingFile.FileID)
                Catch ex As Exception
                    ' Download errors are only logged. Loading continues to the sort below with
                    ' whatever pages were populated.
                    LogPoint_Int("GetDocuments - Error when downloading document when Download all pages turned ON" + ex.Message + ex.StackTrace)
                Finally
                    AddHandler m_FileViewerPanel.FB_DocumentsRequested, AddressOf GetDocuments
                End Try
            End If
            ' An empty status hides the status strip (see ShowStatus).
            ShowStatus(String.Empty)
            'sort according to Custom sort order of document and if new separator is added and then separator is there than after sorting
            'all the documents according to custom sort order then again sort documents according to seperator  
            Dim seperatorTable As DataTable = containingFile.Documents.Dataset.Tables(0).DefaultView.ToTable(True, "Separator")
            Dim dividerTable As DataTable = containingFile.Documents.Dataset.Tables(0).DefaultView.ToTable(True, "Divider")
            ' A custom sort is applied only when there are at least two distinct separators or two
            ' distinct dividers. With a single group, the earlier sort stands.
            If (Not seperatorTable Is Nothing AndAlso seperatorTable.Rows.Count > 1) OrElse (Not dividerTable Is Nothing AndAlso dividerTable.Rows.Count > 1) Then
                ' Page wise Sort
                containingFile.Documents.Sort("CustomSort")
            End If
            ' Runs after the final sort, so the panel checks the separators and dividers in the
            ' order the pages will be shown.
            m_FileViewerPanel.CheckForRequiredSepDiv(containingFile)
        End If

    End Sub

    ''' <summary>
    ''' Set grayed menus.
    ''' </summary>
    Private Sub SetMenus()
        ' Passes the six context and top menus to whatever handles FB_SetMenus. The handlers
        ' decide which items are grayed.
        RaiseEvent FB_SetMenus(mnuTop, mnuFile, mnuSep, mnuDiv, mnuPage, mnuMasterSheet)
    End Sub

    ''' <summary>
    ''' Sets the security rights based upon the users assigned group.
    ''' </summary>
    Private Sub SetRights()
        ' Check for Display of controls.
        RaiseEvent FB_SetRights(m_AppliedGroup)
        ' This block sets baseline values whenever tmrShowData exists. The group-based block below
        ' may then change each of them again.
        If Not Me.tmrShowData Is Nothing Then
            picSaveFile.Enabled = True
            FlowLayoutPanel1.Enabled = True
            splitPanelUnindexed.Visible = False
        End If

        ' Group rights are applied only when a group is assigned and tmrShowData exists. Otherwise
        ' the baseline values above stay in place.
        If Not m_AppliedGroup Is Nothing _
                AndAlso Not Me.tmrShowData Is Nothing Then
            'Enable/disable save icon for File details
            picSaveFile.Enabled = IsFileEditAllowed()
            btnSearch.Visible = m_AppliedGroup.FileSearch
            ' The unindexed panel is only ever switched on here. The baseline above already hid
            ' it.
            If m_AppliedGroup.DocManageUnindexed Then
                splitPanelUnindexed.Visible = True
            End If
            btnImport.Enabled = m_AppliedGroup.DocEdit
            btnEforms.Enabled = m_AppliedGroup.DocEdit
            ' Without edit rights, the shortcut keys are removed as well as disabling the buttons,
            ' so that the keyboard cannot open the eform or scan commands.
            If Not m_AppliedGroup.DocEdit Then
                btnEformsEform.ShortcutKeys = Keys.None
                btnEformsProcess.ShortcutKeys = Keys.None
                ScanWithDialogToolStripMenuItem.ShortcutKeys = Keys.None
                ScanWithoutDialogToolStripMenuItem.ShortcutKeys = Keys.None
                ScanForDocIDBarcodesToolStripMenuItem.ShortcutKeys = Keys.None
                SelectScannerToolStripMenuItem.ShortcutKeys = Keys.None
            End If
            btnScan.Enabled = m_AppliedGroup.DocEdit
            btnDelete.Enabled = m_AppliedGroup.DocDelete
            btnWorkflow.Enabled = m_AppliedGroup.WorkFlowInit
            If Not m_AppliedGroup.WorkFlowInit Then
                btnWorkflowRoute.ShortcutKeys = Keys.None
                btnWorkflowUser.ShortcutKeys = Keys.None
            End If
            ' The input separator is enabled when any input or action button is enabled. It is
            ' computed before the eform-count check below, so it reflects btnEforms' rights-based
            ' state.
            SepInput.Enabled = btnImport.Enabled Or btnEforms.Enabled Or btnScan.Enabled Or btnDelete.Enabled Or btnWorkflow.Enabled

            'Chcek for existence of eforms
            m_Project.Eforms.Filter = New EformFilter
            m_Project.Eforms.Filter.Hidden = FBEnumerations.TriState.False
            m_Project.Eforms.Fill()
            m_Project.EformProcesses.Fill()
            If m_Project.Eforms.Count = 0 AndAlso m_Project.EformProcesses.Count = 0 Then
                btnEforms.Enabled = False
            End If

            If Not m_Project.EnableAdhocRouting Then
                btnWorkflowUser.Enabled = False
            End If

            btnPrint.Enabled = m_AppliedGroup.DocPrint
            btnEMail.Enabled = m_AppliedGroup.DocSend

            If Not m_AppliedGroup.DocSend Then
                btnEmailNormal.ShortcutKeys = Keys.None
                btnEmailZipped.ShortcutKeys = Keys.None
                btnEmailLink.ShortcutKeys = Keys.None
            End If
            btnExport.Enabled = m_AppliedGroup.DocExport
            If Not m_AppliedGroup.DocExport Then
                btnExportNormal.ShortcutKeys = Keys.None
                btnExportZipped.ShortcutKeys = Keys.None
            End If
            ' The output separator stays enabled as long as at least one of print, e-mail or
            ' export is enabled.
            SepOutput.Enabled = btnPrint.Enabled Or btnEMail.Enabled Or btnExport.Enabled

            ' Items marked as inputs need both the group right and m_ShowInputs. Paste and change
            ' items depend on the rights alone.
            mnuTopAddFile.Visible = m_AppliedGroup.FileEntry And m_ShowInputs
            mnuTopSearch.Visible = m_AppliedGroup.FileSearch And m_ShowInputs
            mnuFileOCR.Visible = m_AppliedGroup.DocEdit And m_Project.EnableFullText
            mnuFileScan.Visible = m_AppliedGroup.DocEdit And m_ShowInputs
            mnuFilePaste.Visible = m_AppliedGroup.DocEdit
            mnuFileChangeBar.Visible = (m_AppliedGroup.FileEdit Or m_AppliedGroup.DocEdit)

            mnuFileWorkflowBar.Enabled = m_AppliedGroup.WorkFlowReporting
            mnuFileWorkflow.Enabled = m_AppliedGroup.WorkFlowReporting
            ' The activity report is shown to system administrators regardless of the group's
            ' Reporting right.
            mnuFileActivityReport.Visible = m_FBBusiness.LoggedInUser.Admin Or m_AppliedGroup.Reporting
            mnuSepChange.Visible = m_AppliedGroup.DocEdit
            mnuSepOCR.Visible = m_AppliedGroup.DocEdit And m_Project.EnableFullText
            mnuSepChangeBar.Visible = m_AppliedGroup.DocEdit
            mnuSepAddDiv.Visible = m_AppliedGroup.DocEdit And m_ShowInputs
            mnuSepAddDocument.Visible = m_AppliedGroup.DocEdit And m_ShowInputs
            mnuSepScan.Visible = m_AppliedGroup.DocEdit And m_ShowInputs
            mnuSepPaste.Visible = m_AppliedGroup.DocEdit
            mnuSepDelBar.Visible = m_AppliedGroup.DocDelete
            mnuSepDelete.Visible = m_AppliedGroup.DocDelete
            mnuDivChange.Visible = m_AppliedGroup.DocEdit
            mnuDivOCR.Visible = m_AppliedGroup.DocEdit And m_Project.EnableFullText
            mnuDivChangeBar.Visible = m_AppliedGroup.DocEdit
            mnuDivAddDocument.Visible = m_AppliedGroup.DocEdit And m_ShowInputs
            mnuDivScan.Visible = m_AppliedGroup.DocEdit And m_ShowInputs
            mnuDivPaste.Visible = m_AppliedGroup.DocEdit
            mnuDivDelBar.Visible = m_AppliedGroup.DocDelete
            mnuDivDelete.Visible = m_AppliedGroup.DocDelete
            mnuPageWorkflow.Enabled = m_AppliedGroup.WorkFlowReporting OrElse m_AppliedGroup.Reporting
            mnuPageDocumentActivityReport.Enabled = m_AppliedGroup.Reporting
            ' All record-management items start hidden. They reappear only under a
            ' records-management licence, and ShowHideLegalHoldMenu then decides which of the
            ' declare and hold items to show.
            mnuDeclareRecords.Visible = False
            mnuUnDeclareRecords.Visible = False
            mnuApplyHold.Visible = False
            mnuRemoveHold.Visible = False
            mnuComplianceDetails.Visible = False ' New in 8.0.3.X
            RMBar.Visible = False
            If FBBusiness.LicenseRecordsManagement Then
                RMBar.Visible = True
                mnuComplianceDetails.Visible = True ' New in 8.0.3.X
                ShowHideLegalHoldMenu()
            End If
        End If
        ' Without a business object, both save icons are disabled. picSaveNotes is set again
        ' further down from IsFileEditAllowed.
        If m_FBBusiness Is Nothing Then
            picSaveNotes.Enabled = False
            picSaveFile.Enabled = False
        End If

        ' The show flags run after the rights, so a hidden panel or button stays hidden whatever
        ' the group allows. Unchecking the toggle keeps a hidden panel from being treated as open.
        splitPanelNotes.Visible = m_ShowNotes
        btnPanelNotes.Visible = m_ShowNotes
        If Not m_ShowNotes Then
            btnPanelNotes.Checked = False
        End If
        splitPanelEdit.Visible = m_ShowDetails
        btnPanelEdit.Visible = m_ShowDetails
        If Not m_ShowDetails Then
            btnPanelEdit.Checked = False
        End If
        ' IsFileEditAllowed reads m_File.LockedBy, so this line needs m_File to be set.
        picSaveNotes.Enabled = IsFileEditAllowed()
        txtFileNotes.Enabled = IsFileEditAllowed()
        btnScan.Visible = m_ShowInputs
        btnImport.Visible = m_ShowInputs
        btnEforms.Visible = m_ShowInputs
        SepInput.Visible = m_ShowInputs

        btnPrint.Visible = m_ShowOutputs
        btnEMail.Visible = m_ShowOutputs
        btnExport.Visible = m_ShowOutputs
        SepOutput.Visible = m_ShowOutputs

        btnWorkflow.Visible = m_ShowWorkflow
        mnuFileWorkflow.Visible = m_ShowWorkflow
        mnuFileWorkflowBar.Visible = m_ShowWorkflow
        mnuPageWorkflow.Visible = m_ShowWorkflow
        mnuPageWorkflowBar.Visible = m_ShowWorkflow

        ' Licence checks run last, so they override both the rights and the show flags.
        If Not FBBusiness.LicenseWorkFlow Then
            btnWorkflow.Visible = False
        End If

        'Monkey with workflow and eforms if licensing is not applied
        If Not FBBusiness.LicenseEForms Then
            btnEforms.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shows the declare, undeclare, apply-hold and remove-hold items for the current document's
    ''' record. The choice depends on the record's status and the logged-in user's record-management
    ''' rights.
    ''' </summary>
    Public Sub ShowHideLegalHoldMenu()
        LogPoint_Int("ShowHide Legal Hold Menu - Start")
        ' All four items start hidden. Every exit path below leaves any item hidden unless it is
        ' explicitly shown.
        mnuDeclareRecords.Visible = False
        mnuUnDeclareRecords.Visible = False
        mnuApplyHold.Visible = False
        mnuRemoveHold.Visible = False
        ' DisplayContainer is cast to TreeView, so this method expects the display container to be
        ' a tree view.
        Dim nodeText As TreeNode = CType(DisplayContainer, TreeView).SelectedNode
        If nodeText IsNot Nothing Then
            ' When a node is selected and its tag is not a Document (for example a separator), the
            ' method returns with all four items hidden. When no node is selected, it carries on
            ' with m_Document.
            If Not TypeOf nodeText.Tag Is Document Then
                Exit Sub
            End If
        End If
        ''Record Management - Begin
        If FBBusiness.LicenseRecordsManagement = True Then

            Dim selectDocumentRecord As Record = Nothing
            ' A record is looked up only for a saved document, meaning a DocumentID above 0.
            ' Otherwise selectDocumentRecord stays Nothing and the "no record" branch below
            ' applies.
            If m_Document IsNot Nothing AndAlso m_Document.DocumentID > 0 Then
                ' recordOfCurrentDoc is created once and kept across calls. Each miss adds the
                ' current DocumentID to its MultiDocumentID filter, so later fills reload records
                ' for every document looked up so far.
                If recordOfCurrentDoc Is Nothing Then
                    recordOfCurrentDoc = New RecordCollection
                    FBBusiness.WireCollection(recordOfCurrentDoc)
                    recordOfCurrentDoc.Filter.MultiDocumentID.Add(m_Document.DocumentID)
                    recordOfCurrentDoc.Fill()
                    selectDocumentRecord = recordOfCurrentDoc.Item(0)
                Else
                    ' The first fill of a collection takes its first item as the current
                    ' document's record. After that, a lookup by DocumentID is used.
                    If recordOfCurrentDoc.Filled = False Then
                        recordOfCurrentDoc.Filter.MultiDocumentID.Add(m_Document.DocumentID)
                        recordOfCurrentDoc.Fill()
                        selectDocumentRecord = recordOfCurrentDoc.Item(0)
                    Else
                        ' When the cached collection has no record for this document, its ID is
                        ' added to the filter and the collection is refilled. For example, after
                        ' viewing documents 5 and then 9, the refill queries both IDs.
                        selectDocumentRecord = recordOfCurrentDoc.FindRecordByDocumentID(m_Document.DocumentID)
                        If selectDocumentRecord Is Nothing Then
                            recordOfCurrentDoc.Filter.MultiDocumentID.Add(m_Document.DocumentID)
                            recordOfCurrentDoc.Fill()
                            selectDocumentRecord = recordOfCurrentDoc.FindRecordByDocumentID(m_Document.DocumentID)
                        End If
                    End If
                End If
            End If
            ' A record exists, so the node is tinted for a declared record and the declare and
            ' hold items are chosen from its status.
            If selectDocumentRecord IsNot Nothing Then
                If nodeText IsNot Nothing Then
                If selectDocumentRecord.Status <> FBEnumerations.RecordStatus.UnDeclare Then
                    nodeText.BackColor = Color.FromArgb(1, 204, 159, 224)
                Else
                    ' An Orange background set elsewhere is kept when the record is undeclared.
                    ' Any other color is cleared to Transparent.
                    If nodeText.BackColor <> Color.Orange Then
                        nodeText.BackColor = Color.Transparent
                    End If
                End If
                End If

                If ((FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordAdministrator _
                           Or FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordManager)) Then
                    ' Declare is offered only for an undeclared record and only when the project
                    ' allows manual declaration (value 1); Undeclare for any other status
                    ' but InActive.
                    If selectDocumentRecord.Status = FBEnumerations.RecordStatus.UnDeclare Then
                        mnuDeclareRecords.Visible = (m_Project.AllowManualDeclaration = 1)
                    ElseIf selectDocumentRecord.Status <> FBEnumerations.RecordStatus.InActive _
                    Then
                        mnuUnDeclareRecords.Visible = True
                    End If
                End If
                ' The hold items are open to legal hold managers as well. The declare and
                ' undeclare items above are not.
                If (FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordAdministrator _
                         Or FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordManager Or FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.LegalHoldManager) Then

                    ' Apply Hold is offered for the five listed statuses and Remove Hold only for
                    ' OnHold. Any other status shows neither item.
                    If selectDocumentRecord.Status = FBEnumerations.RecordStatus.Active _
                        OrElse selectDocumentRecord.Status = FBEnumerations.RecordStatus.UnHold _
                        OrElse selectDocumentRecord.Status = FBEnumerations.RecordStatus.DismmisedToDestroy _
                         OrElse selectDocumentRecord.Status = FBEnumerations.RecordStatus.NotificationSend _
                        OrElse selectDocumentRecord.Status = FBEnumerations.RecordStatus.ApprovedToDestroy Then
                        mnuApplyHold.Visible = True
                    ElseIf selectDocumentRecord.Status = FBEnumerations.RecordStatus.OnHold Then
                        mnuRemoveHold.Visible = True
                    End If
                End If

            Else
                ' When the document has no record yet, only record administrators and managers can
                ' declare it, and only when the project allows manual declaration.
                If FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordAdministrator OrElse FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordManager Then

                    mnuDeclareRecords.Visible = (m_Project.AllowManualDeclaration = 1)
                End If
            End If
        End If
        LogPoint_Int("ShowHide Legal Hold Menu - End")
        ''Record Management - End

    End Sub

    ''' <summary>
    ''' Set the status text in the app.
    ''' </summary>
    ''' <param name="StatusText">The text to be displayed.  A blank string clears the status.</param>
    Public Sub ShowStatus(StatusText As String) Implements Interfaces.Viewers.iFileViewer.ShowStatus
        ' An empty string hides the whole status strip, and any other text shows it.
        If StatusText <> String.Empty Then
            StatusStrip1.Visible = True
        Else
            StatusStrip1.Visible = False
        End If
        lblStatus.Text = StatusText
        ' DoEvents repaints the label during long synchronous work. It also lets other queued UI
        ' events run before this call returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Deletes the selected documents.
    ''' </summary>
    Private Sub DeletePages()
        ' If the object returned by LockEventRaiser for the current document reports Cancel,
        ' nothing is prompted or deleted.
        If LockEventRaiser(m_Document).Cancel Then Exit Sub
        Dim items As DocumentCollection = GetSelectedDocuments_Int()

        ' If the selection contains even one master sheet, the whole delete is refused, and the
        ' user is not asked to confirm.
        Dim masterCount As Integer
        For Each f As Document In items
            If f.IsMasterSheet Then
                masterCount += 1
            End If
        Next
        If masterCount > 0 Then
            MessageBox.Show(My.Resources.FileViewer_DeleteDocs_Msg_CannotDeleteMasterSheet,
                            My.Resources.FileViewer_DeleteDocs_TitleMsg_CannotDeleteMasterSheet,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The user must confirm with Yes before anything is removed.
        If MessageBox.Show(My.Resources.File_Viewer_String28, My.Resources.File_Viewer_String29, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub

        UseWaitCursor = True
        ' The status text gets an "s" suffix when multi-select is on.
        ShowStatus(String.Format(My.Resources.File_Viewer_String30, IIf(m_MultiSelect, "s", String.Empty)))
        ' The current document is deselected before the loop. DocSelected is then called with
        ' individual pages to point the user at the page that stopped or was skipped.
        DocSelected(Nothing, False)
        Application.DoEvents()
        If items.Count > 0 AndAlso masterCount = 0 Then
            Dim docFile As File = Nothing
            For Each docItem As Document In items
                ' A page whose file is not found in Files is skipped silently.
                docFile = Files.FindFile(docItem.FileID)
                If Not docFile Is Nothing Then
                    '  WE TEST FOR ROD #1, REPORT ERROR MESSAGE
                    If FBFunctions.IsReadOnlyDocument(m_Project, docItem, m_AppliedGroup) Then
                        MessageBox.Show(My.Resources.ReadOnlyDocument_EditDelete_ErrorMsg, My.Resources.File_Viewer_String32, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit For
                    End If
                    '  WE TEST FOR LOCKING OF DOCUMENT, REPORT ERROR MESSAGE
                    If docItem.LockedBy <> 0 AndAlso docItem.LockedBy <> m_FBBusiness.LoggedInUser.ID Then
                        MessageBox.Show(My.Resources.File_Viewer_String123, My.Resources.File_Viewer_String32, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit For
                    End If
                    ' A page declared as a record is selected to show which one it is, and the
                    ' loop stops there.
                    If docItem.IsRecordDeclared = 1 Then
                        DocSelected(docItem, False)
                        MessageBox.Show("Document has been declared as a record and cannot be deleted", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit For
                    End If
                    Try
                        ' Only active signatures of the JalneVan type are loaded, and only once per
                        ' page.
                        If Not docItem.DocumentSigs.Filled Then
                            docItem.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                            docItem.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                            docItem.DocumentSigs.Fill()
                        End If
                        '  WE TEST FOR SIGNATURES
                        If docItem.DocumentSigs.Count > 0 Then
                            DocSelected(docItem, False)
                        Else
                            ' The page is deleted only when it is unlocked or locked by the
                            ' current user. Delete returning False stops the loop with an error.
                            If docItem.LockedBy = 0 _
                            Or docItem.LockedBy = m_FBBusiness.LoggedInUser.ID Then
                                If Not docItem.Delete Then
                                    MessageBox.Show(My.Resources.File_Viewer_String31, My.Resources.File_Viewer_String32, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit For
                                Else
                                    ' After a successful delete, the page is removed from both the
                                    ' file's collection and the panel. The separators and dividers
                                    ' are then re-checked, since the page may have been the last
                                    ' one in its group.
                                    docFile.Documents.Remove(docItem)
                                    m_FileViewerPanel.RemoveDocument(docFile, docItem)
                                    m_FileViewerPanel.CheckForRequiredSepDiv(m_File)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' An exception shows its message and resets the UI. The loop then
                        ' continues with the next page.
                        If Not docItem Is Nothing Then
                            DocSelected(docItem, False)
                        End If
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        MultiSelectChange_Int(False)
                        ShowStatus(String.Empty)
                        UseWaitCursor = False
                    End Try
                End If
            Next

        End If

        ' Multi-select is turned off and the status and wait cursor are cleared, whether the loop
        ' completed or stopped early.
        MultiSelectChange_Int(False)
        ShowStatus(String.Empty)
        UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Changes the page name or separator or divider depending upon the value of the booleans passed in.
    ''' </summary>
    ''' <param name="SepOnly">Displays only the separator</param>
    ''' <param name="PageOnly">Displays only the page name</param>
    Private Sub ChangePages(SepOnly As Boolean, PageOnly As Boolean)
        ' Edits the selected pages' fields, or a selected separator or divider, through the
        ' document dialog, then saves each page and refreshes the panel.
        If LockEventRaiser(m_Document).Cancel Then Exit Sub
        Dim items As DocumentCollection = GetSelectedDocuments_Int()
        Dim fakeItem As Object = Nothing
        ' With no pages selected, a selected separator or divider is wrapped in a FakeDocument.
        ' The dialog and the save loop can then treat it like a page.
        If items.Count = 0 Then
            'Might be separator or divider
            fakeItem = m_FileViewerPanel.GetSelectedItem()
            If TypeOf fakeItem Is Separator_Int Then
                Dim newfake As New FakeDocument
                newfake.FileID = m_File.ID
                newfake.Divider = String.Empty
                ' For a separator, the divider is empty. For a divider, both its text and its
                ' parent separator are carried.
                newfake.Separator = CType(fakeItem, Separator_Int).Text
                items.Add(newfake)
            ElseIf TypeOf fakeItem Is Divider_Int Then
                Dim newfake As New FakeDocument
                newfake.FileID = m_File.ID
                newfake.Divider = CType(fakeItem, Divider_Int).Text
                newfake.Separator = CType(fakeItem, Divider_Int).Separator
                items.Add(newfake)
            End If
        End If

        If items.Count > 0 Then
            ' A new Document is pre-filled from the first selected item only. Whatever the dialog
            ' returns is then applied to every selected item.
            Dim doc As New Document
            doc.FileID = m_File.ID
            doc.Name = items.Item(0).Name
            doc.Separator = items.Item(0).Separator
            doc.Divider = items.Item(0).Divider
            doc.Notes = items.Item(0).Notes
            doc.DateFiled = items.Item(0).DateFiled
            doc.DocumentDate = items.Item(0).DocumentDate
            m_FBBusiness.WireObject(doc)
            Using frmChange As New JalneVan.UI.Forms.Document
                ' PageOnly puts the form in extended mode. The page name is copied back only in
                ' that mode.
                frmChange.ExtendedMode = PageOnly
                frmChange.Project = m_Project
                frmChange.ShowDivider = Not SepOnly
                frmChange.FBObject = doc
                If frmChange.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    Dim strDocValid As String = JalneVan.UI.Viewers.UIFunctions.ValidDocName(doc.Name)
                    ' Name validation is used only when m_PreserveDocName is True. Otherwise the
                    ' message is cleared and any name is accepted.
                    If m_PreserveDocName = False Then
                        strDocValid = ""
                    End If
                    If strDocValid.Length > 0 Then
                        MessageBox.Show(strDocValid)
                        Exit Sub
                    End If
                    UseWaitCursor = True
                    ShowStatus(My.Resources.File_Viewer_String34)
                    ' The first read-only page, lock conflict, exception or failed save stops the
                    ' loop. Pages saved before it keep their changes.
                    For Each docItem As Document In items
                        '  WE TEST FOR ROD #1, REPORT ERROR MESSAGE
                        If FBFunctions.IsReadOnlyDocument(m_Project, docItem, m_AppliedGroup) Then
                            MessageBox.Show(My.Resources.ReadOnlyDocument_EditDelete_ErrorMsg, My.Resources.File_Viewer_String36, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit For
                        End If
                        If Not m_File Is Nothing Then
                            ' Under partial document locking, pages locked by other users are
                            ' edited too. Under the other locking modes, such pages are skipped
                            ' without a message.
                            If docItem.LockedBy = 0 Or docItem.LockedBy = m_FBBusiness.LoggedInUser.ID Or m_Project.LockingRights = FBEnumerations.LockingRights.PartialDocumentLock Then
                                If PageOnly Then
                                    docItem.Name = doc.Name.Trim
                                    ' A name that trims to empty is still assigned to the page,
                                    ' but the tree text is not changed.
                                    If docItem.Name <> String.Empty Then
                                        m_FileViewerPanel.SetSelectedItemText(docItem.Name)
                                    End If
                                End If
                                ' The separator is always copied. The divider is copied only when
                                ' the dialog showed it, that is, when SepOnly is False.
                                docItem.Separator = doc.Separator
                                If SepOnly = False Then
                                    docItem.Divider = doc.Divider
                                End If
                                docItem.DocumentDate = doc.DocumentDate
                                docItem.Notes = doc.Notes
                                ' SkipRevision is set so that these field edits are saved without
                                ' creating a new revision.
                                docItem.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                                Dim result As Long = 0
                                Try
                                    result = docItem.Save(False)
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit For
                                End Try

                                ' A save result of 0 or below counts as a failure.
                                If result <= 0 Then
                                    MessageBox.Show(My.Resources.File_Viewer_String35, My.Resources.File_Viewer_String36, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit For
                                End If
                                ' For a fake item, the tree node text is set to the new name in
                                ' upper case. For a real page, the panel updates the document's
                                ' node.
                                If TypeOf docItem Is FakeDocument Then
                                    If TypeOf fakeItem Is Separator_Int Then
                                        m_FileViewerPanel.SetSelectedItemText(docItem.Separator.ToUpper())
                                    Else
                                        m_FileViewerPanel.SetSelectedItemText(docItem.Divider.ToUpper())
                                    End If
                                Else
                                    m_FileViewerPanel.ChangeDocument(m_File, docItem)
                                End If
                            End If
                        End If
                    Next
                    ' The refresh event and ShowFile run only after the dialog returned OK. They
                    ' run even if the loop stopped early.
                    RaiseEvent FileView_Refresh_Viewer()
                    m_FileViewerPanel.ShowFile(m_File)
                End If
            End Using
            MultiSelectChange_Int(False)
            ShowStatus(String.Empty)
            UseWaitCursor = False
        End If
    End Sub

    ''' <summary>
    ''' Imports a document into the selected page within the jalnevan system.
    ''' </summary>
    Public Sub ImportDocuments() Implements Interfaces.Viewers.iFileViewer.ImportDocuments
        ' Importing needs an open file. Without one, an information message is shown and nothing
        ' happens.
        If m_File Is Nothing Then
            MessageBox.Show(My.Resources.File_Viewer_String37, My.Resources.File_Viewer_String38, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If LockEventRaiser(m_File).Cancel Then Exit Sub
        ' GetDocNames returns Nothing on cancel, and then nothing is imported. Chosen files go
        ' under the current m_Separator and m_Divider.
        Dim strDoc() As String = GetDocNames()
        If Not strDoc Is Nothing Then
            AddDocuments(m_File, m_Separator, m_Divider, strDoc, True)
        End If
    End Sub


    ''' <summary>
    ''' Adds a separator to send to JalneVan from within the application.
    ''' </summary>
    Private Sub AddSeparator()
        ' Adding a separator needs an open file, and the lock check can cancel it.
        If m_File Is Nothing Then
            MessageBox.Show(My.Resources.File_Viewer_String37, My.Resources.File_Viewer_String38, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If LockEventRaiser(m_File).Cancel Then Exit Sub
        Dim strSep As String = GetSepName()
        ' An empty name means either the dialog was cancelled or the name was left blank, and both
        ' abort.
        If strSep = String.Empty Then Exit Sub
        m_FileViewerPanel.AddSeparator(m_File, strSep)
    End Sub

    ''' <summary>
    ''' Adds a divider to send to JalneVan
    ''' </summary>
    ''' <param name="Separator">String to pass into a divider</param>
    Private Sub AddDivider(Separator As String)
        ' Same checks as AddSeparator. The new divider is placed under the Separator passed in by
        ' the caller.
        If m_File Is Nothing Then
            MessageBox.Show(My.Resources.File_Viewer_String37, My.Resources.File_Viewer_String38, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If LockEventRaiser(m_File).Cancel Then Exit Sub
        Dim strDiv As String = GetDivName()
        If strDiv = String.Empty Then Exit Sub
        ' An empty divider name from GetDivName aborts.
        m_FileViewerPanel.AddDivider(m_File, Separator, strDiv)
    End Sub

    ''' <summary>
    ''' Get the file name(s) from which to import.
    ''' </summary>
    Private Function GetDocNames(
        Optional Multiselect As Boolean = True) As String()
        ' strDoc stays Nothing unless the user presses OK, which tells the caller the dialog was
        ' cancelled.
        Dim strDoc() As String = Nothing
        Dim openFS As New OpenFileDialog
        openFS.DefaultExt = "tif"
        openFS.Filter = "All Files (*.*)|*.*|Image Files (*.tif;*.tiff;*.bmp;*.gif;*.jpg;*.png)|*.tif;*.tiff;*.bmp;*.gif;*.jpg;*.png|Office Documents (*.doc;*.docx;*.xls;*.xlsx;*.ppt;*.pptx)|*.doc;*.docx;*.xls;*.xlsx;*.ppt;*.pptx"
        ' FilterIndex is 1-based, so 1 selects the first entry, "All Files".
        openFS.FilterIndex = 1
        openFS.Multiselect = Multiselect
        openFS.ShowHelp = False
        openFS.Title = My.Resources.File_Viewer_String39
        If openFS.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strDoc = openFS.FileNames
        End If
        Return strDoc
    End Function

    ''' <summary>
    ''' Retrieves the separator name to be passed into JalneVan.
    ''' </summary>
    ''' <returns>String to be passed into the JalneVan database</returns>
    Private Function GetSepName() As String
        ' The temporary Document only carries the blank separator and divider into the dialog.
        ' Only its Separator is read back.
        Dim doc As New Document
        doc.Separator = String.Empty
        doc.Divider = String.Empty
        Using frmSep As New JalneVan.UI.Forms.Document
            frmSep.Project = m_Project
            frmSep.ExtendedMode = False
            frmSep.ShowDivider = False
            frmSep.FBObject = doc
            If frmSep.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Return doc.Separator
            End If
        End Using
        ' Cancel returns an empty string, which AddSeparator treats as abort.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Retrieves the divider name to be passed into JalneVan.
    ''' </summary>
    ''' <returns>String to be passed into the JalneVan database</returns>
    Private Function GetDivName() As String
        Dim doc As New Document
        ' The dialog is pre-filled from the selected separator or divider. If the selection is
        ' neither, the Document keeps its defaults.
        Dim fakeItem As Object = m_FileViewerPanel.GetSelectedItem()
        If TypeOf fakeItem Is Separator_Int Then
            doc.Divider = String.Empty
            doc.Separator = CType(fakeItem, Separator_Int).Text
        ElseIf TypeOf fakeItem Is Divider_Int Then
            doc.Divider = CType(fakeItem, Divider_Int).Text
            doc.Separator = CType(fakeItem, Divider_Int).Separator
        End If
        Using frmDiv As New JalneVan.UI.Forms.Document
            frmDiv.Project = m_Project
            frmDiv.ExtendedMode = False
            frmDiv.ShowDivider = True
            frmDiv.FBObject = doc
            If frmDiv.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Only the divider text is returned. The separator used by AddDivider comes from
                ' its caller.
                Return doc.Divider
            End If
        End Using
        Return String.Empty
    End Function

    ''' <summary>
    ''' Determines if file/document locking is allowed or not and flag raised
    ''' </summary>
    ''' <remarks>Require File status field</remarks>
    Private Overloads Function IsLockingAllowed(obj As Object) As Boolean

        ' Returns whether the current user may lock the given File or Document. A Nothing argument
        ' throws, and any other type returns False.
        If obj Is Nothing Then Throw New ArgumentNullException(NameOf(obj))
        Dim bLockingAllowed As Boolean = False
        ' Without the group's locking right, nothing can be locked.
        If AppliedGroup.LockingRights = False Then
            Return False
        End If

        If TypeOf obj Is File Then
            Dim fileObj As File = DirectCast(obj, File)
            ' File locking applies only under the FileLock mode. It is allowed when the object is
            ' unlocked, or when the current file's lock is held by this user, a project admin or a
            ' system admin.
            If m_Project.LockingRights = FBEnumerations.LockingRights.FileLock _
                    AndAlso (Not (m_File.LockedBy <> m_FBBusiness.LoggedInUser.ID AndAlso m_AppliedGroup.ProjectAdmin = False AndAlso m_FBBusiness.LoggedInUser.Admin = False) OrElse fileObj.LockedBy = 0) Then
                bLockingAllowed = True
            End If
        ElseIf TypeOf obj Is Document Then
            Dim docObj As Document = DirectCast(obj, Document)
            ' Document locking works the same way under either document-lock mode, except that it
            ' checks the document's own LockedBy.
            If (m_Project.LockingRights = FBEnumerations.LockingRights.FullDocumentLock OrElse m_Project.LockingRights = FBEnumerations.LockingRights.PartialDocumentLock) _
                AndAlso (Not (docObj.LockedBy <> m_FBBusiness.LoggedInUser.ID AndAlso m_AppliedGroup.ProjectAdmin = False AndAlso m_FBBusiness.LoggedInUser.Admin = False) OrElse docObj.LockedBy = 0) Then
                bLockingAllowed = True
            End If
        End If
        Return bLockingAllowed
    End Function

    ''' <summary>
    ''' Determines if the current file is one that can be edited and returns a boolean
    ''' </summary>
    Private Function IsFileEditAllowed() As Boolean
        ' Needs m_File to be set. Editing is allowed only when the group has FileEdit and the file
        ' is not locked by anyone, including the current user.
        Return m_AppliedGroup.FileEdit AndAlso m_File.LockedBy = 0
    End Function


#End Region

    ''' <summary>
    ''' Printing is delegated to Print. This handler adds no rights check of its own.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Print()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click

    End Sub

    Private Sub btnEMail_Click(sender As Object, e As EventArgs) Handles btnEMail.Click

    End Sub

    ''' <summary>
    ''' DeletePages does its own lock, master-sheet and confirmation checks before deleting
    ''' anything.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeletePages()
    End Sub
End Class
End Namespace
