' Drives the file viewer's context menus and its toolbar buttons for e-forms, import, e-mail and
' export. Each RightClick_ routine sets which items of one context menu are visible from the
' applied group's rights, the project's locking mode and lock owners, then stores the clicked
' object in the menu's Tag before showing it. The menu's Opening handler then enables or disables
' its paste items from the copy buffer. Click handlers act on the shared m_File, m_Separator,
' m_Divider and m_Document fields, and most check LockEventRaiser first. E-form selection merges
' one chosen form; process selection merges, routes and may print every step's form in order.
Imports JalneVan.Extensions
Imports JalneVan.Filter
Imports JalneVan.Interfaces.Viewers

Namespace Viewers
    Partial Public Class FileViewer
        Inherits BaseViewer

        ''' <summary>
        ''' Gets every e-form process for the project and lets the user pick one. It returns Nothing
        ''' when there are none, when the dialog is cancelled or when no item was chosen. The filter
        ''' is replaced before Fill so that an earlier filter on the shared collection is not
        ''' applied to this query.
        ''' </summary>
        Private Function FindEformProcess() As EformProcess
            Me.LogPoint_Int("Get Eform Processes - Start")
            Me.m_Project.EformProcesses.Filter = New EformProcessFilter
            Me.m_Project.EformProcesses.Fill()
            Me.LogPoint_Int("Get Eform Processes - End")

            ' With no processes the process button is disabled. Nothing in this routine enables it
            ' again, so it stays off until other code changes it.
            If Me.m_Project.EformProcesses.Count = 0 Then
                btnEformsProcess.Enabled = False
                MessageBox.Show(My.Resources.File_Viewer_String42, My.Resources.File_Viewer_String43, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return Nothing
            End If

            Me.m_Project.EformProcesses.Sort()
            ' SS starts as an empty placeholder. After the dialog closes, the chosen item is read
            ' back from SS, and a Nothing value is treated the same as a cancel.
            Dim SS As Base = New EformProcess
            Using frmPrompt As New frmPrompt
                If frmPrompt.GetListOption(Me.m_Project.EformProcesses, SS, My.Resources.File_Viewer_String44) = DialogResult.Cancel Then
                    Return Nothing
                End If
            End Using
            If SS Is Nothing Then
                Return Nothing
            End If
            Return CType(SS, EformProcess)
        End Function
        ''' <summary>
        ''' Lists the e-forms visible to this project for view/edit use and lets the user pick one.
        ''' The result comes back through S in the same way as in FindEformProcess. It returns
        ''' Nothing if the list is empty or no choice is made.
        ''' </summary>
        Private Function FindEform() As Eform
            Me.LogPoint_Int("Get Eforms - start")
            Dim eformList As New EformCollection
            eformList = FBFunctions.GetVisibleEformList(Me.FBBusiness, Me.m_Project.ProjectID, FBEnumerations.EformUsageType.ViewEdit)

            ' The collection is wired to the business layer before it is counted or handed to the
            ' prompt dialog.
            Me.FBBusiness.WireCollection(eformList)
            Me.LogPoint_Int("Get Eforms - End")

            If eformList.Count = 0 Then
                MessageBox.Show(My.Resources.File_Viewer_String45, My.Resources.File_Viewer_String46, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return Nothing
            End If

            Dim S As Base = New Eform
            Using frmPrompt As New frmPrompt
                If frmPrompt.GetListOption(eformList, S, My.Resources.File_Viewer_String47) = DialogResult.Cancel Then
                    Return Nothing
                End If
            End Using
            If S Is Nothing Then
                Return Nothing
            End If
            Return CType(S, Eform)

        End Function

        ''' <summary>
        ''' Merges one user-chosen e-form into the current file. The routine stops early when there
        ''' is no file or the lock check cancels. An error while listing forms is shown, and
        ''' UsedEform then stays Nothing, so nothing is merged.
        ''' </summary>
        Public Sub EformSelect() Implements Interfaces.Viewers.iFileViewer.EformSelect
            If Me.m_File Is Nothing Then
                MessageBox.Show(My.Resources.File_Viewer_String37, My.Resources.File_Viewer_String38, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If LockEventRaiser(Me.m_File).Cancel Then
                Exit Sub
            End If
            Dim UsedEform As Eform = Nothing
            Try
                UsedEform = Me.FindEform
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.File_Viewer_String49, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
            If UsedEform IsNot Nothing Then
                ' Only web forms swap to a published revision, and only when the chosen form is
                ' itself a root form (RevisionParentID 0). For example, a root form with a latest
                ' published revision is replaced by that revision. A root form with no published
                ' revision and Published 0 is rejected. A root form with no revision but Published
                ' nonzero is used as is. A non-web form, or one that already has a parent, is
                ' merged unchanged.
                If UsedEform.Type = FBEnumerations.EformType.Web Then
                    Dim pubRevision As Eform = Nothing
                    If UsedEform.RevisionParentID = 0 Then
                        pubRevision = FBFunctions.GetLatestPublishedRevision(Me.FBBusiness, UsedEform.EformID)
                        If pubRevision Is Nothing Then
                            If UsedEform.Published = 0 Then
                                MessageBox.Show("Form not found.", My.Resources.File_Viewer_String49, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                Return
                            End If

                        Else
                            UsedEform = pubRevision
                        End If
                    End If
                End If
                ' MergeEform returns Nothing on failure. That case is reported here as an error
                ' message only; no exception is raised.
                Dim newDoc As Document = Me.MergeEform(UsedEform)
                If newDoc Is Nothing Then
                    MessageBox.Show(My.Resources.File_Viewer_String48, My.Resources.File_Viewer_String49, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Runs an e-form process: the user picks a process, its steps are loaded and ordered by
        ''' StepNumber, and then each step's form is merged, optionally routed, and printed when the
        ''' process auto-runs. The file and lock checks match EformSelect.
        ''' </summary>
        Public Sub EformProcessSelect() Implements Interfaces.Viewers.iFileViewer.EformProcessSelect
            If Me.m_File Is Nothing Then
                MessageBox.Show(My.Resources.File_Viewer_String37, My.Resources.File_Viewer_String38, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If LockEventRaiser(Me.m_File).Cancel Then
                Exit Sub
            End If

            Dim UsedEformProcess As EformProcess = Nothing
            Try
                UsedEformProcess = Me.FindEformProcess
                Me.LogPoint_Int("Get Eform Process Steps - Start")
                ' When FindEformProcess returns Nothing (no processes, cancel, or no choice), this
                ' call throws and the Catch absorbs it. UsedEformProcess stays Nothing and
                ' the whole process is skipped.
                UsedEformProcess.Steps.Fill()
                UsedEformProcess.Steps.Sort("StepNumber")
                Me.LogPoint_Int("Get Eform Process Steps - End")
            Catch ex As Exception
                ' An error is shown only when a process was chosen and loading its steps failed.
                ' Clearing UsedEformProcess afterwards skips the rest of the routine.
                If UsedEformProcess IsNot Nothing Then
                    MessageBox.Show(ex.Message, My.Resources.File_Viewer_String43, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    UsedEformProcess = Nothing
                End If
            End Try
            If UsedEformProcess IsNot Nothing Then
                ' All step forms are fetched with one Fill. The project's Eforms collection is
                ' cleared and its filter is given every step's EformID. Each step then looks its
                ' form up locally instead of querying once per step.
                Me.m_Project.Eforms.Filter = New EformFilter
                Me.m_Project.Eforms.Clear()
                For Each FEPStep As EformProcessStep In UsedEformProcess.Steps
                    Me.m_Project.Eforms.Filter.MultiIDs.Add(FEPStep.EformID)
                Next
                Me.LogPoint_Int("Get Process Eforms - start")
                Me.m_Project.Eforms.Fill()
                Me.LogPoint_Int("Get Process Eforms - End")

                ' Steps are handled in StepNumber order. A step whose form is not found in the
                ' filled collection leaves newDoc as Nothing, so no routing happens for that step.
                For Each FEPStep As EformProcessStep In UsedEformProcess.Steps
                    Dim newDoc As Document = Nothing
                    Dim UsedEform As Eform = Me.m_Project.Eforms.FindEform(FEPStep.EformID)
                    If UsedEform IsNot Nothing Then
                        newDoc = Me.MergeEform(UsedEform, True)
                    End If
                    ' Routing needs both a nonzero RouteID and a merged document. A step with
                    ' RouteID 0 is merged but not routed.
                    If FEPStep.RouteID <> 0 AndAlso newDoc IsNot Nothing Then
                        newDoc.Route(FEPStep.RouteID)
                    End If
                    ' Printing happens only when AutoRun equals 2, and it is done step by step
                    ' right after that step's merge.
                    If UsedEformProcess.AutoRun = 2 Then
                        Dim DefaultPrinter As String = String.Empty
                        ' A printer set on the step wins. Otherwise a new PrinterSettings supplies
                        ' the system default printer name. If reading that fails, the name is
                        ' blank and printing is skipped for this step.
                        If FEPStep.DefaultPrinter <> String.Empty Then
                            DefaultPrinter = FEPStep.DefaultPrinter
                        Else
                            Try
                                DefaultPrinter = New System.Drawing.Printing.PrinterSettings().PrinterName
                            Catch ex As Exception
                                DefaultPrinter = String.Empty
                            End Try
                        End If
                        If Not String.IsNullOrEmpty(DefaultPrinter) Then
                            Dim AutoRunDocs As New DocumentCollection
                            AutoRunDocs.Add(newDoc)
                            Me.FBBusiness.WireCollection(AutoRunDocs)
                            ' The print form runs without showing a dialog or printing
                            ' annotations. It is disposed in the Finally even when PrintDocuments
                            ' throws.
                            Dim printForm As New frmPrint
                            printForm.Documents = AutoRunDocs
                            printForm.ShowPrintDialog = False
                            printForm.PrintAnnotations = False
                            printForm.PrinterName = DefaultPrinter
                            If m_File IsNot Nothing Then
                                printForm.PrintJobName = m_File.KeyVisualValue
                            Else
                                printForm.PrintJobName = String.Empty
                            End If
                            ' The job name is the file's KeyVisualValue. When that is empty, a
                            ' resource string is used instead, so the print job never has a blank
                            ' name.
                            If printForm.PrintJobName = String.Empty Then
                                printForm.PrintJobName = My.Resources.File_Viewer_String50
                            End If
                            Try
                                printForm.PrintDocuments()
                            Finally
                                printForm.Dispose()
                            End Try

                        End If
                    End If
                Next
            End If
        End Sub

        Private Sub btnEformsEform_Click(sender As System.Object, e As System.EventArgs) Handles btnEformsEform.Click
            EformSelect()
        End Sub

        Private Sub btnEformsProcess_Click(sender As System.Object, e As System.EventArgs) Handles btnEformsProcess.Click
            EformProcessSelect()
        End Sub
        Private Sub btnImport_Click(sender As Object, e As System.EventArgs) Handles btnImport.Click
            ImportDocuments()
        End Sub

        ''' <summary>
        ''' The split button's main click and its Normal item both send a plain e-mail. The Zipped
        ''' item passes two empty strings and True.
        ''' </summary>
        Private Sub btnEMail_ButtonClick(sender As Object, e As System.EventArgs) Handles btnEMail.ButtonClick
            Email()
        End Sub
        Private Sub btnEmailNormal_Click(sender As Object, e As System.EventArgs) Handles btnEmailNormal.Click
            Email()
        End Sub

        Private Sub btnEmailZipped_Click(sender As Object, e As System.EventArgs) Handles btnEmailZipped.Click
            Email(String.Empty, String.Empty, True)
        End Sub

        ''' <summary>
        ''' Export(False) is shared by the main button and the Normal item; only the Zipped item
        ''' passes True.
        ''' </summary>
        Private Sub btnExport_ButtonClick(sender As Object, e As System.EventArgs) Handles btnExport.ButtonClick
            Export(False)
        End Sub

        Private Sub btnExportNormal_Click(sender As Object, e As System.EventArgs) Handles btnExportNormal.Click
            Export(False)
        End Sub

        Private Sub btnExportZipped_Click(sender As Object, e As System.EventArgs) Handles btnExportZipped.Click
            Export(True)
        End Sub

#Region "Right-Click Menus"

        ''' <summary>
        ''' Shows the top-level menu only if at least one of its items is enabled. Exit For makes
        ''' sure the menu is shown once, not once per enabled item.
        ''' </summary>
        Private Overloads Sub RightClick_Top(ByVal ClickPoint As Point)
            For Each TSI As ToolStripItem In Me.mnuTop.Items
                If TSI.Enabled Then
                    Me.mnuTop.Show(ClickPoint)
                    Exit For
                End If
            Next
        End Sub

        Private Sub mnuTopAddFile_Click(sender As Object, e As System.EventArgs) Handles mnuTopAddFile.Click
            AddFile()
        End Sub

        Private Sub mnuTopSearch_Click(sender As Object, e As System.EventArgs) Handles mnuTopSearch.Click
            FindFile()
        End Sub

        Private Sub mnuTopRefresh_Click(sender As Object, e As System.EventArgs) Handles mnuTopRefresh.Click
            RaiseEvent FileView_Refresh_Viewer()
        End Sub
        ''' <summary>
        ''' Builds the file menu. A locked file hides all editing items and offers at most Unlock,
        ''' when IsLockingAllowed agrees. An unlocked file shows items by group rights and offers
        ''' Lock under the same check. Add Separator and Add Divider exclude each other through
        ''' EnableSeparators. For example, with DocEdit and ShowInputs true and EnableSeparators
        ''' true, AddSep is visible and AddDiv is hidden.
        ''' </summary>
        Private Overloads Sub RightClick_File(ByVal File As File, ByVal ClickPoint As Point)
            If File.LockedBy <> 0 Then
                Me.mnuFileChange.Visible = False
                Me.mnuFileAddDiv.Visible = False
                Me.mnuFileAddSep.Visible = False
                Me.mnuFileAddDocument.Visible = False
                Me.mnuFilePaste.Visible = False
                Me.mnuFileLock.Visible = False
                Me.mnuFileUnlock.Visible = False
                If IsLockingAllowed(File) Then
                    Me.mnuFileUnlock.Visible = True
                End If
            Else
                Me.mnuFileChange.Visible = Me.m_AppliedGroup.FileEdit
                Me.mnuFileAddSep.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs And Me.m_Project.EnableSeparators)
                Me.mnuFileAddDiv.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs And Not Me.m_Project.EnableSeparators)
                Me.mnuFileAddDocument.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs)
                Me.mnuFilePaste.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuFileLock.Visible = False
                Me.mnuFileUnlock.Visible = False
                If IsLockingAllowed(File) Then
                    Me.mnuFileLock.Visible = True
                    Me.mnuFileUnlock.Visible = False
                End If
            End If

            For Each TSI As ToolStripItem In Me.mnuFile.Items
                If TSI.Enabled Then
                    ' The file is stored in the menu's Tag before the menu is shown, so handlers
                    ' can read the clicked file from the menu.
                    Me.mnuFile.Tag = File
                    Me.mnuFile.Show(ClickPoint)
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Visibility of Paste was set by RightClick_File. Here Enabled follows the copy buffer, so
        ''' Paste works only when it is both visible and there is something copied. The thread waits
        ''' 250 milliseconds before the buffer is read.
        ''' </summary>
        Private Sub mnuFile_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuFile.Opening
            System.Threading.Thread.Sleep(250)
            If GetCopyBuffer() = String.Empty Then
                Me.mnuFilePaste.Enabled = False
            Else
                Me.mnuFilePaste.Enabled = True

            End If
        End Sub
        Private Sub mnuFileChange_Click(sender As Object, e As System.EventArgs) Handles mnuFileChange.Click
            ' Toggling the edit button's checked state and calling ShowPanels opens or closes the
            ' file edit panel.
            Me.btnPanelEdit.Checked = Not btnPanelEdit.Checked
            Me.ShowPanels()
        End Sub

        Private Sub mnuFileScan_Click(sender As Object, e As System.EventArgs) Handles mnuFileScan.Click
            ScanPages()
        End Sub

        Private Sub mnuFileAddDocument_Click(sender As Object, e As System.EventArgs) Handles mnuFileAddDocument.Click
            ' Both fields are cleared so that no separator or divider left from an earlier
            ' selection is in effect when ImportDocuments runs.
            Me.m_Separator = String.Empty
            Me.m_Divider = String.Empty
            ImportDocuments()

        End Sub

        Private Sub mnuFileAddSep_Click(sender As Object, e As System.EventArgs) Handles mnuFileAddSep.Click
            AddSeparator()
        End Sub

        Private Sub mnuFileAddDiv_Click(sender As Object, e As System.EventArgs) Handles mnuFileAddDiv.Click
            AddDivider(String.Empty)

        End Sub

        Private Sub mnuFilePasteCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuFilePasteCopy.Click
            ' A file-level paste passes "~" for both the separator and the divider. The last
            ' argument is False here and True in the link handler below.
            Me.PasteDocuments(m_File, "~", "~", False)
        End Sub

        Private Sub mnuFilePasteLink_Click(sender As System.Object, e As System.EventArgs) Handles mnuFilePasteLink.Click
            Me.PasteDocuments(m_File, "~", "~", True)
        End Sub

        ''' <summary>
        ''' Builds the separator menu. Because of OrElse, LockEventRaiser runs only when the
        ''' separator is not read-only; either condition hides every item. Otherwise items follow
        ''' DocEdit, DocDelete and ShowInputs.
        ''' </summary>
        Private Overloads Sub RightClick_Separator(ByVal File As File, ByVal Separator As String, ByVal ClickPoint As Point)
            If FBFunctions.IsReadOnlySeparator(Me.Project, Separator, Me.m_AppliedGroup) OrElse LockEventRaiser(File).Cancel Then
                Me.mnuSepChange.Visible = False
                Me.mnuSepChangeBar.Visible = False
                Me.mnuSepAddDiv.Visible = False
                Me.mnuSepAddDocument.Visible = False

                Me.mnuSepScan.Visible = False
                Me.mnuSepPaste.Visible = False
                Me.mnuSepDelBar.Visible = False
                Me.mnuSepDelete.Visible = False
            Else
                Me.mnuSepChange.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuSepChangeBar.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuSepAddDiv.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs)
                Me.mnuSepAddDocument.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs)

                Me.mnuSepScan.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs)
                Me.mnuSepPaste.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuSepDelBar.Visible = Me.m_AppliedGroup.DocDelete
                Me.mnuSepDelete.Visible = Me.m_AppliedGroup.DocDelete
                'Check if a document is locked on this separator, if so remove the ability to change separators
                If Me.m_Project.LockingRights = FBEnumerations.LockingRights.FullDocumentLock Then
                    If File.Documents.Count > 0 Then
                        Dim FoundLock As Boolean = False
                        For Each CurDoc As Document In File.Documents
                            If CurDoc.LockedBy > 0 Then
                                If CurDoc.Separator.Equals(Separator, StringComparison.OrdinalIgnoreCase) Then
                                    FoundLock = True
                                    Exit For
                                End If
                            End If
                        Next
                        If FoundLock = True Then
                            Me.mnuSepChange.Visible = False
                            Me.mnuSepChangeBar.Visible = False
                            Me.mnuSepDelBar.Visible = False
                            Me.mnuSepDelete.Visible = False
                        End If
                    End If
                End If

            End If
            ' A locked file hides Paste whichever branch ran above.
            If File.LockedBy <> 0 Then
                Me.mnuSepPaste.Visible = False
            End If
            For Each TSI As ToolStripItem In Me.mnuSep.Items
                If TSI.Enabled Then
                    Me.mnuSep.Tag = File
                    Me.mnuSep.Show(ClickPoint)
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same rule as mnuFile_Opening: Paste is enabled only when the copy buffer is not empty.
        ''' </summary>
        Private Sub mnuSep_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuSep.Opening
            If GetCopyBuffer() = String.Empty Then
                Me.mnuSepPaste.Enabled = False
            Else
                Me.mnuSepPaste.Enabled = True

            End If

        End Sub

        Private Sub mnuSepAddDocument_Click(sender As Object, e As System.EventArgs) Handles mnuSepAddDocument.Click
            If Not LockEventRaiser(Me.m_File).Cancel Then
                ' Only the divider is cleared, so m_Separator stays in effect and the import works
                ' at the separator level.
                Me.m_Divider = String.Empty
                ImportDocuments()
            End If
        End Sub

        Private Sub mnuSepScan_Click(sender As Object, e As System.EventArgs) Handles mnuSepScan.Click
            If Not LockEventRaiser(Me.m_File).Cancel Then
                ScanPages()
            End If
        End Sub

        Private Sub mnuSepaddDiv_Click(sender As Object, e As System.EventArgs) Handles mnuSepAddDiv.Click
            ' The divider is added under the current separator; the file-level menu passes
            ' String.Empty instead.
            AddDivider(Me.m_Separator)
        End Sub

        Private Sub mnuSepDelete_Click(sender As Object, e As System.EventArgs) Handles mnuSepDelete.Click
            If Not LockEventRaiser(Me.m_File).Cancel Then
                ' Multi-select is turned off before DeletePages runs. The divider menu's delete
                ' uses the same order.
                MultiSelectChange_Int(False)
                DeletePages()
            End If
        End Sub

        Private Sub mnuSepPasteCopy_Click(sender As Object, e As System.EventArgs) Handles mnuSepPasteCopy.Click
            If Not LockEventRaiser(Me.m_File).Cancel Then
                ' A separator paste targets m_Separator and passes "~" for the divider. The
                ' divider menu passes both fields.
                Me.PasteDocuments(m_File, m_Separator, "~", False)
            End If
        End Sub

        Private Sub mnuSepPasteLink_Click(sender As Object, e As System.EventArgs) Handles mnuSepPasteLink.Click
            If Not LockEventRaiser(Me.m_File).Cancel Then
                Me.PasteDocuments(m_File, m_Separator, "~", True)
            End If
        End Sub

        ''' <summary>
        ''' Builds the divider menu by the same rules as the separator menu. Read-only status and
        ''' the lock scan both check the separator and divider together, so a lock on the same
        ''' divider name under another separator does not hide anything.
        ''' </summary>
        Private Overloads Sub RightClick_Divider(ByVal File As File, ByVal Separator As String, ByVal Divider As String, ByVal ClickPoint As Point)
            If FBFunctions.IsReadOnlyDivider(Me.Project, Separator, Divider, Me.m_AppliedGroup) OrElse LockEventRaiser(File).Cancel Then
                Me.mnuDivChange.Visible = False
                Me.mnuDivChangeBar.Visible = False
                Me.mnuDivAddDocument.Visible = False
                Me.mnuDivScan.Visible = False
                Me.mnuDivPaste.Visible = False
                Me.mnuDivDelBar.Visible = False
                Me.mnuDivDelete.Visible = False
            Else
                Me.mnuDivChange.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuDivChangeBar.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuDivAddDocument.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs)
                Me.mnuDivScan.Visible = (Me.m_AppliedGroup.DocEdit And Me.m_ShowInputs)
                Me.mnuDivPaste.Visible = Me.m_AppliedGroup.DocEdit
                Me.mnuDivDelBar.Visible = Me.m_AppliedGroup.DocDelete
                Me.mnuDivDelete.Visible = Me.m_AppliedGroup.DocDelete
                'Check if a document is locked on this divider, if so remove the ability to change dividers
                If Me.m_Project.LockingRights = FBEnumerations.LockingRights.FullDocumentLock Then
                    If File.Documents.Count > 0 Then
                        Dim FoundLock As Boolean = False
                        For Each CurDoc As Document In File.Documents
                            If CurDoc.LockedBy > 0 Then
                                If CurDoc.Separator.Equals(Separator, StringComparison.OrdinalIgnoreCase) _
                                        AndAlso CurDoc.Divider.Equals(Divider, StringComparison.OrdinalIgnoreCase) Then
                                    FoundLock = True
                                    Exit For
                                End If
                            End If
                        Next
                        If FoundLock = True Then
                            Me.mnuDivChange.Visible = False
                            Me.mnuDivChangeBar.Visible = False
                            Me.mnuDivDelBar.Visible = False
                            Me.mnuDivDelete.Visible = False
                        End If

                    End If
                End If
            End If
            If File.LockedBy <> 0 Then
                Me.mnuDivPaste.Visible = False
            End If
            For Each TSI As ToolStripItem In Me.mnuDiv.Items
                If TSI.Enabled Then
                    Me.mnuDiv.Tag = File
                    Me.mnuDiv.Show(ClickPoint)
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Builds the sub-divider menu. The sub-divider is stored in m_SubDivider, and the three
        ''' state-dependent items start hidden, so only the branch below can show them.
        ''' </summary>
        Private Overloads Sub RightClick_Subdivider(ByVal subDivider As SubDivider, ByVal separator As String, ByVal divider As String, ByVal clickPoint As Point)
            Me.m_SubDivider = subDivider
            Me.mnuLockSubdivider.Visible = False
            Me.mnuUnlockSubdivider.Visible = False
            Me.mnuSubdivChange.Visible = False
            If subDivider.LockedBy <> 0 Then
                ' Unlock shows when the subdivider is locked by the logged-in user, when the applied
                ' group is project admin, or when the user is a system admin. The test reads
                ' the subdivider's lock owner.
                If Not (subDivider.LockedBy <> Me.m_FBBusiness.LoggedInUser.ID AndAlso Me.m_AppliedGroup.ProjectAdmin = False) OrElse Me.m_FBBusiness.LoggedInUser.Admin Then
                    Me.mnuUnlockSubdivider.Visible = True
                End If
            Else
                ' Lock is offered only when the group has locking rights and the project locks per
                ' file. Change also needs DocEdit, and neither the current m_Separator nor
                ' m_Divider may be read-only. These checks use the viewer's fields, not the
                ' separator and divider parameters.
                If Me.m_AppliedGroup.LockingRights AndAlso Me.m_Project.LockingRights = FBEnumerations.LockingRights.FileLock Then
                    Me.mnuLockSubdivider.Visible = True
                End If
                If Me.m_AppliedGroup.DocEdit = True AndAlso FBFunctions.IsReadOnlySeparator(Me.m_Project, Me.m_Separator, Me.m_AppliedGroup) = False AndAlso FBFunctions.IsReadOnlyDivider(Me.m_Project, Me.m_Separator, Me.m_Divider, Me.m_AppliedGroup) = False Then
                    Me.mnuSubdivChange.Visible = True
                End If
            End If
            Dim VisibleMenuItems As Boolean = False
            ' Unlike the other menus, this loop does not stop at the first enabled item. Every
            ' enabled item has "Sub-divider" in its text replaced by the project's label. After
            ' the first replacement the text no longer contains "Sub-divider", so later calls
            ' leave it unchanged.
            For Each TSI As ToolStripItem In Me.mnuSubdiv.Items
                If TSI.Enabled Then
                    Me.mnuSubdiv.Tag = subDivider
                    If Not String.IsNullOrWhiteSpace(Me.m_Project.SubDividerLabel) Then
                        TSI.Text = TSI.Text.Replace("Sub-divider", Me.m_Project.SubDividerLabel)
                    End If
                    VisibleMenuItems = True
                End If
            Next
            If VisibleMenuItems Then
                Me.mnuSubdiv.Show(clickPoint)
            End If
        End Sub

        Private Sub mnuDiv_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuDiv.Opening
            If GetCopyBuffer() = String.Empty Then
                Me.mnuDivPaste.Enabled = False
            Else
                Me.mnuDivPaste.Enabled = True

            End If
        End Sub

        Private Sub mnuDivAddDocument_Click(sender As Object, e As System.EventArgs) Handles mnuDivAddDocument.Click
            ImportDocuments()
        End Sub

        Private Sub mnuDivScan_Click(sender As Object, e As System.EventArgs) Handles mnuDivScan.Click
            ScanPages()
        End Sub

        Private Sub mnuDivDelete_Click(sender As Object, e As System.EventArgs) Handles mnuDivDelete.Click
            MultiSelectChange_Int(False)
            DeletePages()
        End Sub
        Private Sub mnuDivPasteCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuDivPasteCopy.Click
            Me.PasteDocuments(m_File, m_Separator, m_Divider, False)
        End Sub

        Private Sub mnuDivPasteLink_Click(sender As System.Object, e As System.EventArgs) Handles mnuDivPasteLink.Click
            Me.PasteDocuments(m_File, m_Separator, m_Divider, True)
        End Sub
        ''' <summary>
        ''' A master sheet gets its own menu, and only for groups with DocEdit. Any other document
        ''' gets the page menu when one of its items is enabled.
        ''' </summary>
        Private Overloads Sub RightClick_Document(ByVal Document As Document, ByVal ClickPoint As Point)
            If Document.IsMasterSheet Then
                If Me.m_AppliedGroup.DocEdit Then
                    Me.mnuMasterSheet.Tag = Document
                    Me.mnuMasterSheet.Show(ClickPoint)
                End If
            Else
                For Each TSI As ToolStripItem In Me.mnuPage.Items
                    If TSI.Enabled Then
                        Me.mnuPage.Tag = Document
                        Me.mnuPage.Show(ClickPoint)
                        Exit For
                    End If
                Next
            End If

        End Sub

        Private Sub mnuPageReload_Click(sender As Object, e As System.EventArgs) Handles mnuPageReload.Click
            If TypeOf mnuPage.Tag Is Document Then
                ' The document is fetched again by the ID taken from the page menu's Tag. The
                ' fresh object is passed to DocSelected with True, so the viewer shows current
                ' data, not the copy held in the Tag.
                Dim curDoc As Document = CType(Me.FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, CLng(mnuPage.Tag.DocumentID)), Document)
                Me.DocSelected(curDoc, True)
            End If
        End Sub

        Private Sub mnuPageCopy_Click(sender As Object, e As System.EventArgs) Handles mnuPageCopy.Click
            ' The copy buffer holds document IDs joined by "|". For example, IDs 12 and 15 build
            ' "|12|15", and the leading "|" is removed to give "12|15". An empty selection stores
            ' an empty string, which disables every Paste item when the menus next open.
            Dim res As String = String.Empty
            Dim tmpDocs As DocumentCollection = Me.GetSelectedDocuments_Int
            For Each CurDoc As Document In tmpDocs
                res &= "|"
                res &= CurDoc.ID.ToString
            Next
            If res.StartsWith("|") Then
                res = res.Remove(0, 1)
            End If
            Me.SetCopyBuffer(res)

        End Sub

        Private Sub mnuPageCopyURL_Click(sender As Object, e As System.EventArgs) Handles mnuPageCopyURL.Click
            ' The base comes from m_SiteURL, or m_Connection when that is empty. One trailing
            ' slash is ensured, then the viewer path is added. For example, base X with file 7 and
            ' document 42 gives X/Output/Viewer.ashx?FileID=7&DocumentID=42.
            Dim Url As String = Me.m_SiteURL
            If Url = String.Empty Then
                Url = Me.m_Connection
            End If
            If Not Url.EndsWith("/") Then Url &= "/"
            Url &= "Output/Viewer.ashx?FileID="
            Url &= Me.m_FileID.ToString
            Url &= "&DocumentID="
            Url &= CStr(Me.m_Document.ID)
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(Url)

        End Sub

        Private Sub mnuPageDelete_Click(sender As Object, e As System.EventArgs) Handles mnuPageDelete.Click
            Me.DeletePages()
        End Sub

        Private Sub mnuPageMove_Click(sender As Object, e As System.EventArgs) Handles mnuPageMove.Click
            ' Moves the selected documents into a new file that clones the current one. Nothing
            ' happens when no documents are selected.
            Dim tmpDocs As DocumentCollection = Me.GetSelectedDocuments_Int
            If tmpDocs.Count > 0 Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
                Me.ShowStatus(My.Resources.File_Viewer_String51)
                Dim newFile As File = CType(Me.m_File.Clone, File)
                Me.FBBusiness.WireObject(newFile)
                If Me.m_Project.Fields.Filled = False Then
                    Me.m_Project.Fields.Fill()
                End If
                ' AutoCounter fields are blanked so the clone does not keep the source file's
                ' counter values. The project's fields are filled first if needed, because the
                ' field types are read here.
                For Each tmpField As Field In Me.m_Project.Fields
                    If tmpField.Type.Equals(FBEnumerations.FieldType.AutoCounter) Then
                        newFile.Field(tmpField.Number) = ""
                    End If
                Next
                ' Setting ID to 0 together with the NewFile save style saves the clone as a new
                ' record. If that save fails, the error is shown and the routine returns before
                ' any document is moved.
                newFile.ID = 0
                Try
                    newFile.Save(FBEnumerations.FileSaveStyle.NewFile)

                Catch ex As Exception
                    Me.ShowStatus(String.Empty)
                    System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.New_File_Viewer, ex.Message), My.Resources.File_Viewer_String56, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Return
                End Try
                For Each CurDoc As Document In tmpDocs
                    Me.ShowStatus(String.Format(My.Resources.File_Viewer_String52, CurDoc.ID.ToString))
                    ' Each document is saved with SkipRevision. Only documents that are unlocked,
                    ' or locked by the logged-in user, are moved; others stay where they are. A
                    ' failed save is reported, and the loop goes on with the next document.
                    CurDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                    If CurDoc.LockedBy = 0 Or CurDoc.LockedBy = Me.m_FBBusiness.LoggedInUser.ID Then
                        newFile.Documents.Add(CurDoc)
                        Try
                            CurDoc.Save(False)
                            ' The document is removed from the panel only after its Save succeeded.
                            Me.m_FileViewerPanel.RemoveDocument(Me.m_File, CurDoc)

                        Catch ex As Exception

                            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.File_Viewer_String56, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                Next
                ' The new file is added to the viewer's files and the panel is redrawn so the
                ' moved documents show up under it.
                Me.m_Files.Add(newFile)
                If Me.m_Files.Count > 0 Then
                    Me.LogPoint_Int("Showing Data Again")
                    Me.m_FileViewerPanel.ShowData()
                End If
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End Sub

        Private Sub mnuPageOpen_Click(sender As Object, e As System.EventArgs) Handles mnuPageOpen.Click
            RaiseEvent FB_DocShell()
        End Sub

        ''' <summary>
        ''' This handler is attached to the Properties item and calls ChangePages(False, True).
        ''' </summary>
        Private Sub mnuPageReassign_Click(sender As Object, e As System.EventArgs) Handles mnuPageProperties.Click
            Me.ChangePages(False, True)
        End Sub

        ''' <summary>
        ''' Runs for the Rename item. After the lock check, a document declared as a record
        ''' (IsRecordDeclared 1) cannot be edited. Any other document opens for in-place editing in
        ''' the panel.
        ''' </summary>
        Private Sub mnuPageEdit_Click(sender As Object, e As System.EventArgs) Handles mnuPageRename.Click
            If Not LockEventRaiser(Me.m_Document).Cancel Then
                If Me.m_Document.IsRecordDeclared = 1 Then
                    MessageBox.Show("Cannot change document information as it is currently declared a record", "Error")
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                Else
                    Me.m_FileViewerPanel.EditCurrentItem()
                End If
            End If
        End Sub

        Private Sub mnuPageRescan_Click(sender As Object, e As System.EventArgs) Handles mnuPageRescan.Click
            If Not LockEventRaiser(Me.m_Document).Cancel Then

                ' m_ReplaceDoc is set before the scanner starts, so the scan that follows is
                ' handled as a replacement of the current document.
                Me.m_ReplaceDoc = True
                Me.FBScanner.Init(Me.Handle)
                Me.FBScanner.ScanPages(True, 1)
            End If
        End Sub


#End Region


    End Class
End Namespace
