Imports JalneVan.Business
Imports JalneVan.Controls
Imports JalneVan.Data
Imports JalneVan.Interfaces
Imports ProjectLink.Core.Models
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Scanning
Imports JalneVan.Viewers.RightClick.FileViewer_RightClick
Imports JalneVan.Core.Business

Namespace Viewers
Partial Public Class FileViewer
    Inherits BaseViewer
    Implements iFileViewer

#Region " FILE INFO "
    ''' <summary>
    ''' Copies the values shown in FlowLayoutPanel1 into m_File, then asks the user to retype each
    ''' double-entry field that has a value. m_DoubleEntryFails holds the outcome of the last
    ''' confirmation that was asked for.
    ''' </summary>
    Public Sub UpdateFileInfoWithIndexPanel() Implements iFileViewer.UpdateFileInfoWithIndexPanel
        'Update the current file with changes made in the Details Panel
        If m_File Is Nothing Then
            ' With no current file, nothing is written and no double-entry confirmation is asked
            ' for.
            Exit Sub
        End If

        Dim ctl As Control
        For Each ctl In FlowLayoutPanel1.Controls
            Dim fld As Field = Nothing
            'sometimes the field is stored in the control tag, see those in the displayVera sub.
            If TypeOf ctl.Tag Is Field Then
                fld = CType(ctl.Tag, Field)
            End If
            'other times the field is stored in the ProjectLinkUtilClass, see those in the displayLink sub.
            If TypeOf ctl.Tag Is ProjectLinkUtilClass Then
                Dim util As ProjectLinkUtilClass = CType(ctl.Tag, ProjectLinkUtilClass)
                fld = util.Fld
                If Not TypeOf ctl Is ProjectLinkComboBox.CustomComboBox Then
                    ' Once the Tag holds the Field itself, the double-entry search below can find
                    ' this control by TypeOf Field. Custom combo boxes keep their
                    ' ProjectLinkUtilClass tag, so they are never hidden or refilled by that
                    ' search.
                    ctl.Tag = fld
                End If
            End If
            'if neither of the two previous cases found a field the control is skipped.
            If fld Is Nothing Then
                'Do Nothing
#Region "LABELS"

            ElseIf TypeOf ctl Is Label Then
                ' A LinkLabel is the field's caption, not its value, so it is left out.
                If fld IsNot Nothing AndAlso Not TypeOf ctl Is LinkLabel Then
                    If fld.Type = FBEnumerations.FieldType.AutoCounter OrElse
                       fld.Type = FBEnumerations.FieldType.AutoText OrElse
                       fld.Type = FBEnumerations.FieldType.DateField Then
                        m_File.Field(fld.Number) = CType(ctl, Label).Text
                    End If
                End If

#End Region

            ElseIf TypeOf ctl Is ProjectLinkComboBox.CustomComboBox Then
                ' This branch must stay ahead of the plain ComboBox branch. The control is also
                ' cast to ComboBox, so if the order were swapped these controls would fall into
                ' the generic combo handling.
                Dim customcomboctrl As ProjectLinkComboBox.CustomComboBox = CType(ctl, ProjectLinkComboBox.CustomComboBox)
                Dim info As ProjectLinkComboBox.DropDownItem = CType(CType(customcomboctrl, ComboBox).SelectedItem, ProjectLinkComboBox.DropDownItem)

                ' With no selected DropDownItem the field keeps its previous value.
                If info IsNot Nothing Then
                    m_File.Field(fld.Number) = info.KeyValue
                End If

#Region "COMBOBOXES"

            ElseIf TypeOf ctl Is ComboBox Then
                Dim comboctrl As ComboBox = CType(ctl, ComboBox)
                'Only set the field if the user has selected an item from the list
                If comboctrl.SelectedItem IsNot Nothing AndAlso comboctrl.FindStringExact(comboctrl.Text) <> -1 AndAlso comboctrl.Items(comboctrl.FindStringExact(comboctrl.Text)) IsNot Nothing Then
                    If fld.Type = FBEnumerations.FieldType.OptionList Then
                        m_File.Field(fld.Number) = CStr(comboctrl.Items(comboctrl.FindStringExact(comboctrl.Text)))
                    ElseIf comboctrl.Text <> "--No Results Found--" Then
                        If fld.Type = FBEnumerations.FieldType.Cascade Then
                            ' Cascade items are DataRowView rows, so the stored value is the row's
                            ' Key column, not the text shown.
                            m_File.Field(fld.Number) = CType(comboctrl.Items(comboctrl.FindStringExact(comboctrl.Text)), DataRowView)("Key").ToString
                        End If
                    End If
                Else
                    m_File.Field(fld.Number) = ctl.Text
                End If

#End Region

#Region "TEXTBOXES"

            ElseIf TypeOf ctl Is TextBox Then
                ' A non-blank entry that IsDate rejects leaves the stored value unchanged. Only a
                ' blank entry clears the field.
                If fld.Type = FBEnumerations.FieldType.DateField Then
                    If IsDate(ctl.Text) Then
                        m_File.Field(fld.Number) = ctl.Text
                    ElseIf ctl.Text.Trim = String.Empty Then
                        m_File.Field(fld.Number) = String.Empty
                    End If
                Else
                    'Prior to this code we are always assigning a combo's value when changed to the text box
                    'on the other hand a textbox will be assigned when we are entering a value.  The combo text change
                    'event is fired and the code erases a link text box on every combo change.  This will fix it.  Probably a better way to do this,
                    'but this should be just a small change
                    'If there is a masked link text box must use fld.Mask otherwise pass the control text. 
                    Dim aFld As Field = m_Project.Fields.FindField(fld.Number)
                    ' The type and mask come from the project's field definition, not from the
                    ' control's Tag. Number fields are never written from a text box here.
                    If aFld.Type <> FBEnumerations.FieldType.Number Then
                        m_File.Field(fld.Number) = CType(IIf(aFld.Mask <> String.Empty, FBFunctions.UnMaskValue(ctl.Text, aFld.Mask), ctl.Text), String)
                    End If
                End If
            Else
                ' Any other control type with a field stores its Text unchanged.
                m_File.Field(fld.Number) = ctl.Text

#End Region

            End If

        Next

        ' This runs after every control has been copied, so each confirmation compares against the
        ' value just taken from the panel.
        For Each fld As Field In m_Project.Fields
            If fld.DoubleEnter Then
                'check to see if a user field or if the logged on user has RO in their groups - if so don't perform the logic
                Dim ff As FieldSecurity = Nothing
                Dim perform_preview_validation As Boolean = True
                ' Only the first security entry for this field in the applied group counts. A
                ' field with no entry is always confirmed.
                For Each sec As FieldSecurity In m_AppliedGroup.FieldSecurities
                    If sec.FieldNumber = fld.Number Then
                        ff = sec
                        Exit For
                    End If
                Next
                If ff IsNot Nothing Then
                    If ff.AccessRights = FBEnumerations.EditSecure.Read_Only Or ff.AccessRights = FBEnumerations.EditSecure.Hidden Then
                        'do not perform validation logic for this not editable field
                        perform_preview_validation = False
                    End If
                End If
                If perform_preview_validation Then
                    ' Blank values are never confirmed.
                    If m_File.Field(fld.Number).Trim <> String.Empty Then
                        Dim tmpCntrl As Control = Nothing
                        'locate the control to be made invisible
                        For Each c As Control In FlowLayoutPanel1.Controls
                            If Not c.Tag Is Nothing Then
                                If TypeOf c.Tag Is Field Then
                                    If CType(c.Tag, Field).Number = fld.Number Then
                                        tmpCntrl = c
                                    End If
                                End If
                            End If
                        Next
                        'make the control invisible now
                        If tmpCntrl IsNot Nothing Then tmpCntrl.Visible = False
                        'now the code which verifies double entry
                        Dim message As String = String.Format(My.Resources.File_Viewer_String116, fld.Name)
                        Using newFrminputBox As New frmInputBox
                            newFrminputBox.InputMessage = message
                            If newFrminputBox.ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' Both sides are trimmed and uppercased, so " abc" confirms "ABC".
                                If newFrminputBox.InputValue.Trim.ToUpper = m_File.Field(fld.Number).Trim.ToUpper Then
                                    ' A later success resets the flag, so it reflects only the
                                    ' last field checked.
                                    m_DoubleEntryFails = False
                                Else
                                    'or true if validation fails
                                    m_DoubleEntryFails = True
                                    MessageBox.Show(My.Resources.FileViewer_Detail_DoubleEntryMismatch, My.Resources.FileViewer_ValidationMsg_Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    If tmpCntrl IsNot Nothing Then tmpCntrl.Text = m_File.Field(fld.Number)
                                    If tmpCntrl IsNot Nothing Then tmpCntrl.Visible = True
                                    If tmpCntrl IsNot Nothing Then tmpCntrl.Focus()
                                    ' Leaving the loop stops further confirmations, so only the
                                    ' first mismatch is reported. The Using block still disposes
                                    ' the dialog.
                                    Exit For
                                End If
                            Else
                                ' Cancelling the dialog counts as a failed confirmation.
                                m_DoubleEntryFails = True
                                If tmpCntrl IsNot Nothing Then tmpCntrl.Text = m_File.Field(fld.Number)
                                If tmpCntrl IsNot Nothing Then tmpCntrl.Visible = True
                                If tmpCntrl IsNot Nothing Then tmpCntrl.Focus()
                                Exit For
                            End If
                        End Using

                        ' Only a successful match reaches here. The failure paths restore the
                        ' control themselves before leaving the loop.
                        If tmpCntrl IsNot Nothing Then tmpCntrl.Text = m_File.Field(fld.Number)
                        If tmpCntrl IsNot Nothing Then tmpCntrl.Visible = True
                    End If

                End If

            End If
        Next
    End Sub

    Public Sub UpdateIndexPanelWithFileInfo() Implements iFileViewer.UpdateIndexPanelWithFileInfo
        SetCurrentFileInfo(m_File, False)
    End Sub

#End Region

    ''' <summary>
    ''' Runs from Load, so the scanner, the tree panel and the settings are set up when the viewer
    ''' is first loaded, not when it is constructed.
    ''' </summary>
    Private Sub InitViewer()
        databaseCulture = FBFunctions.GetDatabaseCulture(FBBusiness)
        ShowStatus(String.Empty)

        'Make things simplified for now by collapsing all of the panels
        Try
            ' Exceptions here are swallowed. m_Documents is created after the splitter settings,
            ' so a failure in those settings leaves it unassigned.
            SplitContainer1.Panel2Collapsed = True
            SplitContainer2.Panel1Collapsed = False
            SplitContainer2.Panel2Collapsed = True

            m_Documents = New DocumentCollection()
        Catch pC_Exception As Exception
            'ignore
        End Try

        ' The scanner is created only once per viewer. If TWAIN construction fails, scanning is
        ' turned off through btnScan instead of stopping the load.
        If FBScanner Is Nothing Then
            Try
                FBScanner = New TWAIN
                AddHandler FBScanner.BatchComplete, AddressOf BatchComplete
                AddHandler FBScanner.PageScanned, AddressOf PageScanned
                AddHandler FBScanner.ScanError, AddressOf ScanError
            Catch ex As Exception
                btnScan.Enabled = False
            End Try
        End If

        'By default the ScannerSettingsVRSOnlyToolStripMenuItem is invisible.  The manner in which it will be turned visible from
        'the default is when the MnuPage_Opening sub of the fileviewerRightClick module is executing.  At that time, based on the
        'state fo the current page of the current file the value of that property of the VRS panel may be changed to visible.
        ScannerSettingsVRSOnlyToolStripMenuItem.Visible = False

        '------------------------------------------------------------------------------------------------
        ' The detail/index panel is the only panel that does not rely on m_FileViewerPanel to be created
        ' upon initialization.  It uses the default instance of that single instance interface.
        ' However, parts of the InitViewer are specific to the m_FileViewerPanel such as event wiring.
        If m_FileViewerPanel Is Nothing Then
            'Depending on the setion we are configuring we will still need to allocate the m_FileViewerPanel
            'and add a control to the viewer's panel of the same allocated type.
            '------------------------------------------------------------------------------------------------
            Dim FileViewerType As FBEnumerations.FileViewerType = m_FileViewerType
            ' Thumbnail viewers are reported as an error and no panel is built. Every other type
            ' gets the tree view.
            Select Case FileViewerType
                Case FBEnumerations.FileViewerType.Thumbnail
                    FBFunctions.HandleError(My.Resources.File_Viewer_String20)
                Case Else
                    m_FileViewerPanel = New FileViewer_TreeView
            End Select

            Try
                Dim ctl As Control = CType(m_FileViewerPanel, Control)
                Me.pnlFileViewer.Controls.Add(ctl)
                ' BringToFront makes this control dock last, so Fill takes whatever space the
                ' other docked controls leave.
                ctl.BringToFront()
                ctl.Dock = DockStyle.Fill
                ctl.Visible = True
            Catch ex As Exception
                MessageBox.Show(My.Resources.File_Viewer_String21 & " - " & ControlChars.NewLine & ex.StackTrace)
            End Try

            '----------------------------------------------------------------------------------------------
            'Wire the events of m_FileViewerPanel to the handlers of this viewer.
            'This operation only needs to be performed once for the viewer.
            '----------------------------------------------------------------------------------------------
            If m_FileViewerPanel IsNot Nothing Then
            AddHandler m_FileViewerPanel.FB_RightClick_Top, AddressOf RightClick_Top
            ' These handlers, like the one just above, are attached only when the panel is first
            ' created, so running InitViewer again does not attach them twice. DisposeViewer
            ' removes each of them.
            AddHandler m_FileViewerPanel.FB_RightClick_File, AddressOf RightClick_File
            AddHandler m_FileViewerPanel.FB_RightClick_Separator, AddressOf RightClick_Separator
            AddHandler m_FileViewerPanel.FB_RightClick_Divider, AddressOf RightClick_Divider
            AddHandler m_FileViewerPanel.FB_RightClick_Subdivider, AddressOf RightClick_Subdivider
            AddHandler m_FileViewerPanel.FB_RightClick_Document, AddressOf RightClick_Document
            AddHandler m_FileViewerPanel.FB_FileSelected, AddressOf FileSelected
            AddHandler m_FileViewerPanel.FB_DocumentSelected, AddressOf DocSelected
            AddHandler m_FileViewerPanel.FB_DocumentsRequested, AddressOf GetDocuments
            AddHandler m_FileViewerPanel.FB_SetCurrentObjects, AddressOf SetCurrentObjects
            AddHandler m_FileViewerPanel.FB_AddDocuments, AddressOf AddDocuments
            AddHandler m_FileViewerPanel.FB_LogPoint, AddressOf LogPoint_Int
            AddHandler m_FileViewerPanel.FB_Fields_Before, AddressOf FB_Fields_Before_Int
            AddHandler m_FileViewerPanel.FB_Fields_After, AddressOf FB_Fields_After_Int
            AddHandler m_FileViewerPanel.FB_SetFileVisualValue, AddressOf FB_SetFileVisualValue_Int
            AddHandler m_FileViewerPanel.FB_GetSelectedDocuments_Before, AddressOf FB_GetSelectedDocuments_Before_Int
            AddHandler m_FileViewerPanel.FB_GetSelectedDocuments_After, AddressOf FB_GetSelectedDocuments_After_Int
            AddHandler m_FileViewerPanel.FB_UnindexedDocumentAssign_Before, AddressOf FB_UnindexedDocumentAssign_Before_Int
            AddHandler m_FileViewerPanel.FB_UnindexedDocumentAssign_After, AddressOf FB_UnindexedDocumentAssign_After_Int
            End If
            '--------------------------------------------------
        End If

        'If in desginer mode do not do the following
        If FBBusiness Is Nothing Then Exit Sub
        ' With no business object or no logged-in user, settings are not loaded.
        If FBBusiness.LoggedInUser Is Nothing Then Exit Sub

        'Use uppercase comparison to ARCHIVE here.  This way design mode will always perform the GetSettings because ARCHIVE is never an available user.
        If Not FBBusiness.LoggedInUser.Name.ToUpper.Equals("ARCHIVE") Then
            ' Because the name is uppercased first, "archive" in any case also skips the settings.
            GetSettings()
        End If

    End Sub
    ''' <summary>
    ''' Called by the panel's FB_SetCurrentObjects event. All four current objects are replaced
    ''' together, and any of them may become Nothing.
    ''' </summary>
    Private Sub SetCurrentObjects(ByVal File As File, ByVal Document As Document, ByVal Separator As String, ByVal Divider As String)
        m_File = File
        m_Document = Document
        m_Separator = Separator
        m_Divider = Divider
    End Sub
    ''' <summary>
    ''' Handlers are removed first so that panel, business and scanner events cannot reach this
    ''' viewer while its fields are torn down.
    ''' </summary>
    Private Sub DisposeViewer()
        RemoveHandler m_FileViewerPanel.FB_DocumentSelected, AddressOf DocSelected
        RemoveHandler m_FileViewerPanel.FB_RightClick_Top, AddressOf RightClick_Top
        RemoveHandler m_FileViewerPanel.FB_RightClick_File, AddressOf RightClick_File
        RemoveHandler m_FileViewerPanel.FB_RightClick_Separator, AddressOf RightClick_Separator
        RemoveHandler m_FileViewerPanel.FB_RightClick_Divider, AddressOf RightClick_Divider
        RemoveHandler m_FileViewerPanel.FB_RightClick_Subdivider, AddressOf RightClick_Subdivider
        RemoveHandler m_FileViewerPanel.FB_RightClick_Document, AddressOf RightClick_Document
        RemoveHandler m_FileViewerPanel.FB_FileSelected, AddressOf FileSelected
        RemoveHandler m_FileViewerPanel.FB_DocumentsRequested, AddressOf GetDocuments
        RemoveHandler m_FileViewerPanel.FB_SetCurrentObjects, AddressOf SetCurrentObjects
        RemoveHandler m_FileViewerPanel.FB_AddDocuments, AddressOf AddDocuments
        RemoveHandler m_FileViewerPanel.FB_LogPoint, AddressOf LogPoint_Int
        RemoveHandler m_FileViewerPanel.FB_Fields_Before, AddressOf FB_Fields_Before_Int
        RemoveHandler m_FileViewerPanel.FB_Fields_After, AddressOf FB_Fields_After_Int
        RemoveHandler m_FileViewerPanel.FB_SetFileVisualValue, AddressOf FB_SetFileVisualValue_Int
        RemoveHandler m_FileViewerPanel.FB_GetSelectedDocuments_Before, AddressOf FB_GetSelectedDocuments_Before_Int
        RemoveHandler m_FileViewerPanel.FB_GetSelectedDocuments_After, AddressOf FB_GetSelectedDocuments_After_Int
        RemoveHandler m_FileViewerPanel.FB_UnindexedDocumentAssign_Before, AddressOf FB_UnindexedDocumentAssign_Before_Int
        RemoveHandler m_FileViewerPanel.FB_UnindexedDocumentAssign_After, AddressOf FB_UnindexedDocumentAssign_After_Int
        RemoveHandler m_FBBusiness.MergeProgress, AddressOf MergeProgress
        RemoveHandler m_FBBusiness.Status, AddressOf ShowStatus

        If FBScanner IsNot Nothing Then
            RemoveHandler FBScanner.BatchComplete, AddressOf BatchComplete
            RemoveHandler FBScanner.PageScanned, AddressOf PageScanned
            RemoveHandler FBScanner.ScanError, AddressOf ScanError
        End If

        ' The viewer is disabled and layout is suspended before child controls are disposed, so no
        ' input or relayout touches half-disposed controls.
        Me.Enabled = False
        Me.SuspendLayout()

        If m_File IsNot Nothing Then
            m_File.CARs.Clear()
            m_File.Checklist.Clear()
            m_File.Checkouts.Clear()
            m_File.Documents.Clear()
        End If
        m_Files.Clear()
        m_Files.Dispose()

        m_FullTextDocumentIDs.Clear()
        m_FullTextDocumentIDs = Nothing

        If m_Document IsNot Nothing Then
        If m_Document.Annotations IsNot Nothing Then
            m_Document.Annotations.Clear()
            m_Document.Annotations = Nothing
        End If

        If m_Document.DocumentSigs IsNot Nothing Then
            m_Document.DocumentSigs.Clear()
            m_Document.DocumentSigs = Nothing
        End If

        If m_Document.Words IsNot Nothing Then
            m_Document.Words.Clear()
            m_Document.Words = Nothing
        End If
        End If
        ' The datasets are disposed before the list is cleared. The cascade timer is stopped only
        ' when the list exists.
        If cascadeDataSets IsNot Nothing Then
            For Each ds As DataSet In cascadeDataSets
                ds.Dispose()
            Next
            cascadeDataSets.Clear()
            Me.tmrCascadeAutoComplete.Stop()
        End If

        m_Project.Dispose()

        SplitContainer1.Dispose()
        SplitContainer2.Dispose()

        Me.ToolStripInput.Dispose()
        ToolStripMenuItem1.Dispose()
        ToolStripMenuItem2.Dispose()
        ToolStripMenuItem3.Dispose()
        ToolStripSeparator1.Dispose()
        ToolTip1.Dispose()

        SplitContainer1 = Nothing

        pnlFileViewer = Nothing

        SplitContainer2 = Nothing

        mnuUnindexed = Nothing
        PreviewPagesToolStripMenuItem = Nothing
        ToolStripMenuItem2 = Nothing
        mnuUnindexedDelete = Nothing

        pnlDetails = Nothing

        FlowLayoutPanel1.Dispose()
        FlowLayoutPanel1 = Nothing

        picSaveFile = Nothing

        Label1 = Nothing

        pnlNotes = Nothing
        picPrintNotes = Nothing

        picSaveNotes = Nothing

        txtFileNotes = Nothing
        Label2 = Nothing

        mnuDiv = Nothing
        mnuDivChange = Nothing
        mnuDivOCR = Nothing
        mnuDivChangeBar = Nothing
        mnuDivAddDocument = Nothing
        mnuDivScan = Nothing
        mnuDivPaste = Nothing
        mnuDivPasteCopy = Nothing
        mnuDivPasteLink = Nothing
        mnuDivDelBar = Nothing
        mnuDivDelete = Nothing

        ToolStripInput = Nothing
        btnMulti = Nothing
        btnSearch = Nothing
        btnScan = Nothing
        ScanWithDialogToolStripMenuItem = Nothing
        ScanWithoutDialogToolStripMenuItem = Nothing
        ScanForDocIDBarcodesToolStripMenuItem = Nothing
        ToolStripMenuItem1 = Nothing
        SelectScannerToolStripMenuItem = Nothing
        ScannerSettingsVRSOnlyToolStripMenuItem = Nothing
        btnImport = Nothing
        btnEforms = Nothing
        btnEformsEform = Nothing
        btnEformsProcess = Nothing
        btnWorkflow = Nothing
        btnWorkflowRoute = Nothing
        btnWorkflowUser = Nothing
        SepInput = Nothing
        btnDelete = Nothing
        SepOutput = Nothing
        btnPrint = Nothing
        btnEMail = Nothing
        btnEmailNormal = Nothing
        btnEmailZipped = Nothing
        btnEmailLink = Nothing
        btnExport = Nothing
        btnExportNormal = Nothing
        btnExportZipped = Nothing
        ToolTip1 = Nothing

        StatusStrip1 = Nothing
        lblStatus = Nothing

        BottomToolStrip = Nothing
        btnPanelClose = Nothing
        ToolStripSeparator1 = Nothing

        btnPanelFile = Nothing
        splitPanelEdit = Nothing
        btnPanelEdit = Nothing
        splitPanelNotes = Nothing
        btnPanelNotes = Nothing
        splitPanelUnindexed = Nothing

        mnuPage = Nothing
        mnuPageProperties = Nothing
        mnuPageRename = Nothing
        mnuPageRescan = Nothing
        mnuPageReplace = Nothing
        mnuPageOCR = Nothing
        mnuPageBar1 = Nothing
        mnuPageReload = Nothing
        mnuPageCopy = Nothing
        mnuPageCopyURL = Nothing
        mnuPageOpen = Nothing
        mnuPageBar2 = Nothing
        mnuPageDelete = Nothing
        mnuPageMove = Nothing
        mnuPageLock = Nothing
        mnuPageUnlock = Nothing
        mnuPageWorkflowBar = Nothing
        mnuPageWorkflow = Nothing
        mnuPageWorkflowOverdue = Nothing
        mnuPageWorkflowAll = Nothing
        mnuPageWorkflowCurrent = Nothing
        mnuPageDocumentActivityReport = Nothing
        mnuFile = Nothing
        mnuFileChange = Nothing
        mnuFileRemove = Nothing
        mnuFileOCR = Nothing
        mnuFileChecklist = Nothing
        mnuFileChangeBar = Nothing
        mnuFileAddSep = Nothing
        mnuFileAddDiv = Nothing
        mnuFileAddDocument = Nothing
        mnuFileScan = Nothing
        mnuFilePaste = Nothing
        mnuFilePasteCopy = Nothing
        mnuFilePasteLink = Nothing
        mnuFileWorkflowBar = Nothing
        mnuFileWorkflow = Nothing
        mnuFileWorkflowOverdue = Nothing
        mnuFileWorkflowAll = Nothing
        mnuFileWorkflowCurrent = Nothing
        mnuFileActivityReport = Nothing
        mnuFileClilpboard = Nothing
        mnuSep = Nothing
        mnuSepChange = Nothing
        mnuSepOCR = Nothing
        mnuSepChangeBar = Nothing
        mnuSepAddDiv = Nothing
        mnuSepAddDocument = Nothing
        mnuSepScan = Nothing
        mnuSepPaste = Nothing
        mnuSepPasteCopy = Nothing
        mnuSepPasteLink = Nothing
        mnuSepDelBar = Nothing
        mnuSepDelete = Nothing
        mnuTop = Nothing
        mnuTopAddFile = Nothing
        mnuTopSearch = Nothing
        mnuMasterSheet = Nothing
        mnuMastersheetAdd = Nothing
        mnuProjects = Nothing

        OpenFileDialog1 = Nothing


        ToolStripMenuItem3 = Nothing

        m_FileViewerPanel = Nothing
        ' components is disposed last, after every field that points into it has been cleared.
        components.Dispose()
    End Sub

    ''' <summary>
    ''' Any exception in DisposeViewer is swallowed and skips the cleanup steps after it.
    ''' MyBase.Dispose still runs in Finally.
    ''' </summary>
    Private Sub FileViewer_Disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
        Try
            DisposeViewer()
        Catch ex As Exception

        Finally
            ' Mono raises Disposed from every Dispose call, with IsDisposed already set: this stops the loop.
            If Not Me.IsDisposed Then MyBase.Dispose()

        End Try

    End Sub

    Public Sub SaveFileViewerSetting()
        SaveSettings()
    End Sub
    ''' <summary>
    ''' HandleDestroyed is where settings are saved on close and the data timer is released. Windows
    ''' Forms also raises this event when a control's handle is recreated.
    ''' </summary>
    Private Sub FileViewer_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        SaveSettings()
        If Me.RecreatingHandle Then Exit Sub
        tmrShowData.Stop()
        tmrShowData.Enabled = False
        tmrShowData.Dispose()
        tmrShowData = Nothing
    End Sub

    Private Sub FileViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitViewer()
    End Sub

    Private Sub SetCurrentFile()
        ' The parameterless overload always passes False.
        SetCurrentFile(False)
    End Sub
End Class
End Namespace
