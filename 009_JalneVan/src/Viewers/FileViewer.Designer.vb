Namespace Viewers
Partial Class FileViewer
    Inherits BaseViewer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileViewer))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlFileViewer = New System.Windows.Forms.Panel()
        Me.pnlTreeViewContainer = New System.Windows.Forms.Panel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.pnlDetails = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.picSaveFile = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlNotes = New System.Windows.Forms.Panel()
        Me.picPrintNotes = New System.Windows.Forms.PictureBox()
        Me.picSaveNotes = New System.Windows.Forms.PictureBox()
        Me.txtFileNotes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mnuUnindexed = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PreviewPagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUnindexedDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDiv = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDivChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivOCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivChangeBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDivAddDocument = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivPasteCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivPasteLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivDelBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDivDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripInput = New System.Windows.Forms.ToolStrip()
        Me.btnMulti = New System.Windows.Forms.ToolStripButton()
        Me.btnSearch = New System.Windows.Forms.ToolStripButton()
        Me.btnScan = New System.Windows.Forms.ToolStripSplitButton()
        Me.ScanWithDialogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanWithoutDialogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanForDocIDBarcodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScannerSettingsVRSOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImport = New System.Windows.Forms.ToolStripButton()
        Me.btnEforms = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnEformsEform = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEformsProcess = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnWorkflow = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnWorkflowRoute = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnWorkflowUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.SepInput = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.SepOutput = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnEMail = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnEmailNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEmailZipped = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEmailLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnExport = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnExportNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnExportZipped = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BottomToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnPanelClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelFile = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelEdit = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelNotes = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelNotes = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelUnindexed = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPageProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageRescan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageOCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageBar1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPageReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCopyURL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageBar2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPageDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageUnlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageWorkflowBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPageWorkflow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageWorkflowOverdue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageWorkflowAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageWorkflowCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageWorkflowIncomplete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageDocumentActivityReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.RMBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuComplianceDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeclareRecords = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnDeclareRecords = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApplyHold = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveHold = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFileClilpboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileUnlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileChecklist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileChangeBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileAddSep = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAddDiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileAddDocument = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePasteCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePasteLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWorkflowBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileWorkflow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWorkflowOverdue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWorkflowAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWorkflowCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWorkflowIncomplete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileActivityReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSepChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepOCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepChangeBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSepAddDiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepAddDocument = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepPasteCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepPasteLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepDelBar = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSepDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTop = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTopAddFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMasterSheet = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMastersheetAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProjects = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tmrShowData = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFlags = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReindex = New System.Windows.Forms.Timer(Me.components)
        Me.mnuSubdiv = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSubdivChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLockSubdivider = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnlockSubdivider = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageWorkflowSystemSteps = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWorkflowSystemSteps = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlFileViewer.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        CType(Me.picSaveFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNotes.SuspendLayout()
        CType(Me.picPrintNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSaveNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuUnindexed.SuspendLayout()
        Me.mnuDiv.SuspendLayout()
        Me.ToolStripInput.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.BottomToolStrip.SuspendLayout()
        Me.mnuPage.SuspendLayout()
        Me.mnuFile.SuspendLayout()
        Me.mnuSep.SuspendLayout()
        Me.mnuTop.SuspendLayout()
        Me.mnuMasterSheet.SuspendLayout()
        Me.mnuSubdiv.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlFileViewer)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.TabStop = False
        '
        'pnlFileViewer
        '
        Me.pnlFileViewer.BackColor = System.Drawing.Color.White
        Me.pnlFileViewer.Controls.Add(Me.pnlTreeViewContainer)
        resources.ApplyResources(Me.pnlFileViewer, "pnlFileViewer")
        Me.pnlFileViewer.Name = "pnlFileViewer"
        '
        'pnlTreeViewContainer
        '
        Me.pnlTreeViewContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pnlTreeViewContainer, "pnlTreeViewContainer")
        Me.pnlTreeViewContainer.Name = "pnlTreeViewContainer"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlDetails)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnlNotes)
        Me.SplitContainer2.TabStop = False
        '
        'pnlDetails
        '
        Me.pnlDetails.BackColor = System.Drawing.Color.White
        Me.pnlDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDetails.Controls.Add(Me.FlowLayoutPanel1)
        Me.pnlDetails.Controls.Add(Me.picSaveFile)
        Me.pnlDetails.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.pnlDetails, "pnlDetails")
        Me.pnlDetails.Name = "pnlDetails"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.FlowLayoutPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'picSaveFile
        '
        resources.ApplyResources(Me.picSaveFile, "picSaveFile")
        Me.picSaveFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSaveFile.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        Me.picSaveFile.Name = "picSaveFile"
        Me.picSaveFile.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSaveFile, resources.GetString("picSaveFile.ToolTip"))
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'pnlNotes
        '
        Me.pnlNotes.BackColor = System.Drawing.Color.White
        Me.pnlNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNotes.Controls.Add(Me.picPrintNotes)
        Me.pnlNotes.Controls.Add(Me.picSaveNotes)
        Me.pnlNotes.Controls.Add(Me.txtFileNotes)
        Me.pnlNotes.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.pnlNotes, "pnlNotes")
        Me.pnlNotes.Name = "pnlNotes"
        '
        'picPrintNotes
        '
        resources.ApplyResources(Me.picPrintNotes, "picPrintNotes")
        Me.picPrintNotes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPrintNotes.Image = Global.JalneVan.My.Resources.Resources.FB_Print_16
        Me.picPrintNotes.Name = "picPrintNotes"
        Me.picPrintNotes.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picPrintNotes, resources.GetString("picPrintNotes.ToolTip"))
        '
        'picSaveNotes
        '
        resources.ApplyResources(Me.picSaveNotes, "picSaveNotes")
        Me.picSaveNotes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSaveNotes.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        Me.picSaveNotes.Name = "picSaveNotes"
        Me.picSaveNotes.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSaveNotes, resources.GetString("picSaveNotes.ToolTip"))
        '
        'txtFileNotes
        '
        Me.txtFileNotes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFileNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtFileNotes, "txtFileNotes")
        Me.txtFileNotes.Name = "txtFileNotes"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'mnuUnindexed
        '
        Me.mnuUnindexed.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviewPagesToolStripMenuItem, Me.ToolStripMenuItem2, Me.mnuUnindexedDelete})
        Me.mnuUnindexed.Name = "mnuUnindexed"
        resources.ApplyResources(Me.mnuUnindexed, "mnuUnindexed")
        '
        'PreviewPagesToolStripMenuItem
        '
        resources.ApplyResources(Me.PreviewPagesToolStripMenuItem, "PreviewPagesToolStripMenuItem")
        Me.PreviewPagesToolStripMenuItem.Name = "PreviewPagesToolStripMenuItem"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'mnuUnindexedDelete
        '
        resources.ApplyResources(Me.mnuUnindexedDelete, "mnuUnindexedDelete")
        Me.mnuUnindexedDelete.Name = "mnuUnindexedDelete"
        '
        'mnuDiv
        '
        Me.mnuDiv.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDivChange, Me.mnuDivOCR, Me.mnuDivChangeBar, Me.mnuDivAddDocument, Me.mnuDivScan, Me.mnuDivPaste, Me.mnuDivDelBar, Me.mnuDivDelete})
        Me.mnuDiv.Name = "mnuFile"
        resources.ApplyResources(Me.mnuDiv, "mnuDiv")
        '
        'mnuDivChange
        '
        Me.mnuDivChange.Name = "mnuDivChange"
        resources.ApplyResources(Me.mnuDivChange, "mnuDivChange")
        '
        'mnuDivOCR
        '
        Me.mnuDivOCR.Name = "mnuDivOCR"
        resources.ApplyResources(Me.mnuDivOCR, "mnuDivOCR")
        '
        'mnuDivChangeBar
        '
        Me.mnuDivChangeBar.Name = "mnuDivChangeBar"
        resources.ApplyResources(Me.mnuDivChangeBar, "mnuDivChangeBar")
        '
        'mnuDivAddDocument
        '
        Me.mnuDivAddDocument.Name = "mnuDivAddDocument"
        resources.ApplyResources(Me.mnuDivAddDocument, "mnuDivAddDocument")
        '
        'mnuDivScan
        '
        Me.mnuDivScan.Name = "mnuDivScan"
        resources.ApplyResources(Me.mnuDivScan, "mnuDivScan")
        '
        'mnuDivPaste
        '
        Me.mnuDivPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDivPasteCopy, Me.mnuDivPasteLink})
        Me.mnuDivPaste.Name = "mnuDivPaste"
        resources.ApplyResources(Me.mnuDivPaste, "mnuDivPaste")
        '
        'mnuDivPasteCopy
        '
        Me.mnuDivPasteCopy.Name = "mnuDivPasteCopy"
        resources.ApplyResources(Me.mnuDivPasteCopy, "mnuDivPasteCopy")
        '
        'mnuDivPasteLink
        '
        Me.mnuDivPasteLink.Name = "mnuDivPasteLink"
        resources.ApplyResources(Me.mnuDivPasteLink, "mnuDivPasteLink")
        '
        'mnuDivDelBar
        '
        Me.mnuDivDelBar.Name = "mnuDivDelBar"
        resources.ApplyResources(Me.mnuDivDelBar, "mnuDivDelBar")
        '
        'mnuDivDelete
        '
        Me.mnuDivDelete.Name = "mnuDivDelete"
        resources.ApplyResources(Me.mnuDivDelete, "mnuDivDelete")
        '
        'ToolStripInput
        '
        resources.ApplyResources(Me.ToolStripInput, "ToolStripInput")
        Me.ToolStripInput.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripInput.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMulti, Me.btnSearch, Me.btnScan, Me.btnImport, Me.btnEforms, Me.btnWorkflow, Me.SepInput, Me.btnDelete, Me.SepOutput, Me.btnPrint, Me.btnEMail, Me.btnExport})
        Me.ToolStripInput.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStripInput.Name = "ToolStripInput"
        '
        'btnMulti
        '
        Me.btnMulti.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnMulti.CheckOnClick = True
        Me.btnMulti.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMulti.Image = Global.JalneVan.My.Resources.Resources.FB_ToggleMultiSelect_32
        resources.ApplyResources(Me.btnMulti, "btnMulti")
        Me.btnMulti.Name = "btnMulti"
        '
        'btnSearch
        '
        Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearch.Image = Global.JalneVan.My.Resources.Resources.FB_Search_16
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        '
        'btnScan
        '
        Me.btnScan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnScan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScanWithDialogToolStripMenuItem, Me.ScanWithoutDialogToolStripMenuItem, Me.ScanForDocIDBarcodesToolStripMenuItem, Me.ToolStripMenuItem1, Me.SelectScannerToolStripMenuItem, Me.ScannerSettingsVRSOnlyToolStripMenuItem})
        Me.btnScan.Image = Global.JalneVan.My.Resources.Resources.FB_Scan_16
        resources.ApplyResources(Me.btnScan, "btnScan")
        Me.btnScan.Name = "btnScan"
        '
        'ScanWithDialogToolStripMenuItem
        '
        Me.ScanWithDialogToolStripMenuItem.Name = "ScanWithDialogToolStripMenuItem"
        resources.ApplyResources(Me.ScanWithDialogToolStripMenuItem, "ScanWithDialogToolStripMenuItem")
        '
        'ScanWithoutDialogToolStripMenuItem
        '
        Me.ScanWithoutDialogToolStripMenuItem.Name = "ScanWithoutDialogToolStripMenuItem"
        resources.ApplyResources(Me.ScanWithoutDialogToolStripMenuItem, "ScanWithoutDialogToolStripMenuItem")
        '
        'ScanForDocIDBarcodesToolStripMenuItem
        '
        Me.ScanForDocIDBarcodesToolStripMenuItem.Name = "ScanForDocIDBarcodesToolStripMenuItem"
        resources.ApplyResources(Me.ScanForDocIDBarcodesToolStripMenuItem, "ScanForDocIDBarcodesToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'SelectScannerToolStripMenuItem
        '
        Me.SelectScannerToolStripMenuItem.Name = "SelectScannerToolStripMenuItem"
        resources.ApplyResources(Me.SelectScannerToolStripMenuItem, "SelectScannerToolStripMenuItem")
        '
        'ScannerSettingsVRSOnlyToolStripMenuItem
        '
        Me.ScannerSettingsVRSOnlyToolStripMenuItem.Name = "ScannerSettingsVRSOnlyToolStripMenuItem"
        resources.ApplyResources(Me.ScannerSettingsVRSOnlyToolStripMenuItem, "ScannerSettingsVRSOnlyToolStripMenuItem")
        '
        'btnImport
        '
        Me.btnImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImport.Image = Global.JalneVan.My.Resources.Resources.FB_Import_16
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        '
        'btnEforms
        '
        Me.btnEforms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEforms.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEformsEform, Me.btnEformsProcess})
        Me.btnEforms.Image = Global.JalneVan.My.Resources.Resources.ARR_EForm
        resources.ApplyResources(Me.btnEforms, "btnEforms")
        Me.btnEforms.Name = "btnEforms"
        '
        'btnEformsEform
        '
        Me.btnEformsEform.Name = "btnEformsEform"
        resources.ApplyResources(Me.btnEformsEform, "btnEformsEform")
        '
        'btnEformsProcess
        '
        Me.btnEformsProcess.Image = Global.JalneVan.My.Resources.Resources.FB_Eform_Process_16
        Me.btnEformsProcess.Name = "btnEformsProcess"
        resources.ApplyResources(Me.btnEformsProcess, "btnEformsProcess")
        '
        'btnWorkflow
        '
        Me.btnWorkflow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnWorkflow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnWorkflowRoute, Me.btnWorkflowUser})
        Me.btnWorkflow.Image = Global.JalneVan.My.Resources.Resources.FB_Workflow_16
        resources.ApplyResources(Me.btnWorkflow, "btnWorkflow")
        Me.btnWorkflow.Name = "btnWorkflow"
        '
        'btnWorkflowRoute
        '
        Me.btnWorkflowRoute.Name = "btnWorkflowRoute"
        resources.ApplyResources(Me.btnWorkflowRoute, "btnWorkflowRoute")
        '
        'btnWorkflowUser
        '
        Me.btnWorkflowUser.Name = "btnWorkflowUser"
        resources.ApplyResources(Me.btnWorkflowUser, "btnWorkflowUser")
        '
        'SepInput
        '
        Me.SepInput.Name = "SepInput"
        resources.ApplyResources(Me.SepInput, "SepInput")
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = Global.JalneVan.My.Resources.Resources.FB_Delete_16
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'SepOutput
        '
        Me.SepOutput.Name = "SepOutput"
        resources.ApplyResources(Me.SepOutput, "SepOutput")
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = Global.JalneVan.My.Resources.Resources.FB_Print_16
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        '
        'btnEMail
        '
        Me.btnEMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEMail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEmailNormal, Me.btnEmailZipped, Me.btnEmailLink})
        Me.btnEMail.Image = Global.JalneVan.My.Resources.Resources.FB_Mail_16
        resources.ApplyResources(Me.btnEMail, "btnEMail")
        Me.btnEMail.Name = "btnEMail"
        '
        'btnEmailNormal
        '
        Me.btnEmailNormal.Name = "btnEmailNormal"
        resources.ApplyResources(Me.btnEmailNormal, "btnEmailNormal")
        '
        'btnEmailZipped
        '
        Me.btnEmailZipped.Name = "btnEmailZipped"
        resources.ApplyResources(Me.btnEmailZipped, "btnEmailZipped")
        '
        'btnEmailLink
        '
        Me.btnEmailLink.Name = "btnEmailLink"
        resources.ApplyResources(Me.btnEmailLink, "btnEmailLink")
        '
        'btnExport
        '
        Me.btnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnExportNormal, Me.btnExportZipped})
        Me.btnExport.Image = Global.JalneVan.My.Resources.Resources.FB_Export_16_v6
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        '
        'btnExportNormal
        '
        Me.btnExportNormal.Name = "btnExportNormal"
        resources.ApplyResources(Me.btnExportNormal, "btnExportNormal")
        '
        'btnExportZipped
        '
        Me.btnExportZipped.Name = "btnExportZipped"
        resources.ApplyResources(Me.btnExportZipped, "btnExportZipped")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        '
        'BottomToolStrip
        '
        resources.ApplyResources(Me.BottomToolStrip, "BottomToolStrip")
        Me.BottomToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BottomToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPanelClose, Me.ToolStripSeparator1, Me.btnPanelFile, Me.splitPanelEdit, Me.btnPanelEdit, Me.splitPanelNotes, Me.btnPanelNotes, Me.splitPanelUnindexed})
        Me.BottomToolStrip.Name = "BottomToolStrip"
        '
        'btnPanelClose
        '
        Me.btnPanelClose.Image = Global.JalneVan.My.Resources.Resources.FB_Close_16
        resources.ApplyResources(Me.btnPanelClose, "btnPanelClose")
        Me.btnPanelClose.Name = "btnPanelClose"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnPanelFile
        '
        Me.btnPanelFile.AutoToolTip = False
        Me.btnPanelFile.Checked = True
        Me.btnPanelFile.CheckOnClick = True
        Me.btnPanelFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnPanelFile.Image = Global.JalneVan.My.Resources.Resources.FB_File_16
        resources.ApplyResources(Me.btnPanelFile, "btnPanelFile")
        Me.btnPanelFile.Name = "btnPanelFile"
        '
        'splitPanelEdit
        '
        Me.splitPanelEdit.Name = "splitPanelEdit"
        resources.ApplyResources(Me.splitPanelEdit, "splitPanelEdit")
        '
        'btnPanelEdit
        '
        Me.btnPanelEdit.AutoToolTip = False
        Me.btnPanelEdit.CheckOnClick = True
        Me.btnPanelEdit.Image = Global.JalneVan.My.Resources.Resources.FB_Details_16
        resources.ApplyResources(Me.btnPanelEdit, "btnPanelEdit")
        Me.btnPanelEdit.Name = "btnPanelEdit"
        '
        'splitPanelNotes
        '
        Me.splitPanelNotes.Name = "splitPanelNotes"
        resources.ApplyResources(Me.splitPanelNotes, "splitPanelNotes")
        '
        'btnPanelNotes
        '
        Me.btnPanelNotes.AutoToolTip = False
        Me.btnPanelNotes.CheckOnClick = True
        Me.btnPanelNotes.Image = Global.JalneVan.My.Resources.Resources.FB_Notes_16
        resources.ApplyResources(Me.btnPanelNotes, "btnPanelNotes")
        Me.btnPanelNotes.Name = "btnPanelNotes"
        '
        'splitPanelUnindexed
        '
        Me.splitPanelUnindexed.Name = "splitPanelUnindexed"
        resources.ApplyResources(Me.splitPanelUnindexed, "splitPanelUnindexed")
        '
        'mnuPage
        '
        Me.mnuPage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageProperties, Me.mnuPageRename, Me.mnuPageRescan, Me.mnuPageReplace, Me.mnuPageOCR, Me.mnuPageBar1, Me.mnuPageReload, Me.mnuPageCopy, Me.mnuPageCopyURL, Me.mnuPageOpen, Me.mnuPageBar2, Me.mnuPageDelete, Me.mnuPageMove, Me.mnuPageLock, Me.mnuPageUnlock, Me.mnuPageWorkflowBar, Me.mnuPageWorkflow, Me.mnuPageDocumentActivityReport, Me.RMBar, Me.mnuComplianceDetails, Me.mnuDeclareRecords, Me.mnuUnDeclareRecords, Me.mnuApplyHold, Me.mnuRemoveHold})
        Me.mnuPage.Name = "mnuPage"
        resources.ApplyResources(Me.mnuPage, "mnuPage")
        '
        'mnuPageProperties
        '
        Me.mnuPageProperties.Name = "mnuPageProperties"
        resources.ApplyResources(Me.mnuPageProperties, "mnuPageProperties")
        '
        'mnuPageRename
        '
        Me.mnuPageRename.Name = "mnuPageRename"
        resources.ApplyResources(Me.mnuPageRename, "mnuPageRename")
        '
        'mnuPageRescan
        '
        Me.mnuPageRescan.Name = "mnuPageRescan"
        resources.ApplyResources(Me.mnuPageRescan, "mnuPageRescan")
        '
        'mnuPageReplace
        '
        Me.mnuPageReplace.Name = "mnuPageReplace"
        resources.ApplyResources(Me.mnuPageReplace, "mnuPageReplace")
        '
        'mnuPageOCR
        '
        Me.mnuPageOCR.Name = "mnuPageOCR"
        resources.ApplyResources(Me.mnuPageOCR, "mnuPageOCR")
        '
        'mnuPageBar1
        '
        Me.mnuPageBar1.Name = "mnuPageBar1"
        resources.ApplyResources(Me.mnuPageBar1, "mnuPageBar1")
        '
        'mnuPageReload
        '
        Me.mnuPageReload.Name = "mnuPageReload"
        resources.ApplyResources(Me.mnuPageReload, "mnuPageReload")
        '
        'mnuPageCopy
        '
        Me.mnuPageCopy.Name = "mnuPageCopy"
        resources.ApplyResources(Me.mnuPageCopy, "mnuPageCopy")
        '
        'mnuPageCopyURL
        '
        Me.mnuPageCopyURL.Name = "mnuPageCopyURL"
        resources.ApplyResources(Me.mnuPageCopyURL, "mnuPageCopyURL")
        '
        'mnuPageOpen
        '
        Me.mnuPageOpen.Name = "mnuPageOpen"
        resources.ApplyResources(Me.mnuPageOpen, "mnuPageOpen")
        '
        'mnuPageBar2
        '
        Me.mnuPageBar2.Name = "mnuPageBar2"
        resources.ApplyResources(Me.mnuPageBar2, "mnuPageBar2")
        '
        'mnuPageDelete
        '
        Me.mnuPageDelete.Name = "mnuPageDelete"
        resources.ApplyResources(Me.mnuPageDelete, "mnuPageDelete")
        '
        'mnuPageMove
        '
        Me.mnuPageMove.Name = "mnuPageMove"
        resources.ApplyResources(Me.mnuPageMove, "mnuPageMove")
        '
        'mnuPageLock
        '
        Me.mnuPageLock.Name = "mnuPageLock"
        resources.ApplyResources(Me.mnuPageLock, "mnuPageLock")
        '
        'mnuPageUnlock
        '
        Me.mnuPageUnlock.Name = "mnuPageUnlock"
        resources.ApplyResources(Me.mnuPageUnlock, "mnuPageUnlock")
        '
        'mnuPageWorkflowBar
        '
        Me.mnuPageWorkflowBar.Name = "mnuPageWorkflowBar"
        resources.ApplyResources(Me.mnuPageWorkflowBar, "mnuPageWorkflowBar")
        '
        'mnuPageWorkflow
        '
        Me.mnuPageWorkflow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageWorkflowOverdue, Me.mnuPageWorkflowAll, Me.mnuPageWorkflowCurrent, Me.mnuPageWorkflowIncomplete, Me.mnuPageWorkflowSystemSteps})
        Me.mnuPageWorkflow.Name = "mnuPageWorkflow"
        resources.ApplyResources(Me.mnuPageWorkflow, "mnuPageWorkflow")
        '
        'mnuPageWorkflowOverdue
        '
        Me.mnuPageWorkflowOverdue.Name = "mnuPageWorkflowOverdue"
        resources.ApplyResources(Me.mnuPageWorkflowOverdue, "mnuPageWorkflowOverdue")
        '
        'mnuPageWorkflowAll
        '
        Me.mnuPageWorkflowAll.Name = "mnuPageWorkflowAll"
        resources.ApplyResources(Me.mnuPageWorkflowAll, "mnuPageWorkflowAll")
        '
        'mnuPageWorkflowCurrent
        '
        Me.mnuPageWorkflowCurrent.Name = "mnuPageWorkflowCurrent"
        resources.ApplyResources(Me.mnuPageWorkflowCurrent, "mnuPageWorkflowCurrent")
        '
        'mnuPageWorkflowIncomplete
        '
        Me.mnuPageWorkflowIncomplete.Name = "mnuPageWorkflowIncomplete"
        resources.ApplyResources(Me.mnuPageWorkflowIncomplete, "mnuPageWorkflowIncomplete")
        '
        'mnuPageDocumentActivityReport
        '
        Me.mnuPageDocumentActivityReport.Name = "mnuPageDocumentActivityReport"
        resources.ApplyResources(Me.mnuPageDocumentActivityReport, "mnuPageDocumentActivityReport")
        '
        'RMBar
        '
        Me.RMBar.Name = "RMBar"
        resources.ApplyResources(Me.RMBar, "RMBar")
        '
        'mnuComplianceDetails
        '
        Me.mnuComplianceDetails.Name = "mnuComplianceDetails"
        resources.ApplyResources(Me.mnuComplianceDetails, "mnuComplianceDetails")
        '
        'mnuDeclareRecords
        '
        Me.mnuDeclareRecords.Name = "mnuDeclareRecords"
        resources.ApplyResources(Me.mnuDeclareRecords, "mnuDeclareRecords")
        '
        'mnuUnDeclareRecords
        '
        Me.mnuUnDeclareRecords.Name = "mnuUnDeclareRecords"
        resources.ApplyResources(Me.mnuUnDeclareRecords, "mnuUnDeclareRecords")
        '
        'mnuApplyHold
        '
        Me.mnuApplyHold.Name = "mnuApplyHold"
        resources.ApplyResources(Me.mnuApplyHold, "mnuApplyHold")
        '
        'mnuRemoveHold
        '
        Me.mnuRemoveHold.Name = "mnuRemoveHold"
        resources.ApplyResources(Me.mnuRemoveHold, "mnuRemoveHold")
        '
        'mnuFile
        '
        Me.mnuFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileClilpboard, Me.ToolStripMenuItem3, Me.mnuFileChange, Me.mnuFileRemove, Me.mnuFileLock, Me.mnuFileUnlock, Me.mnuFileOCR, Me.mnuFileChecklist, Me.mnuFileChangeBar, Me.mnuFileAddSep, Me.mnuFileAddDiv, Me.mnuFileAddDocument, Me.mnuFileScan, Me.mnuFilePaste, Me.mnuFileWorkflowBar, Me.mnuFileWorkflow, Me.mnuFileActivityReport})
        Me.mnuFile.Name = "mnuFile"
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        '
        'mnuFileClilpboard
        '
        Me.mnuFileClilpboard.Name = "mnuFileClilpboard"
        resources.ApplyResources(Me.mnuFileClilpboard, "mnuFileClilpboard")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'mnuFileChange
        '
        Me.mnuFileChange.Name = "mnuFileChange"
        resources.ApplyResources(Me.mnuFileChange, "mnuFileChange")
        '
        'mnuFileRemove
        '
        Me.mnuFileRemove.Name = "mnuFileRemove"
        resources.ApplyResources(Me.mnuFileRemove, "mnuFileRemove")
        '
        'mnuFileLock
        '
        Me.mnuFileLock.Name = "mnuFileLock"
        resources.ApplyResources(Me.mnuFileLock, "mnuFileLock")
        '
        'mnuFileUnlock
        '
        Me.mnuFileUnlock.Name = "mnuFileUnlock"
        resources.ApplyResources(Me.mnuFileUnlock, "mnuFileUnlock")
        '
        'mnuFileOCR
        '
        Me.mnuFileOCR.Name = "mnuFileOCR"
        resources.ApplyResources(Me.mnuFileOCR, "mnuFileOCR")
        '
        'mnuFileChecklist
        '
        Me.mnuFileChecklist.Name = "mnuFileChecklist"
        resources.ApplyResources(Me.mnuFileChecklist, "mnuFileChecklist")
        '
        'mnuFileChangeBar
        '
        Me.mnuFileChangeBar.Name = "mnuFileChangeBar"
        resources.ApplyResources(Me.mnuFileChangeBar, "mnuFileChangeBar")
        '
        'mnuFileAddSep
        '
        Me.mnuFileAddSep.Name = "mnuFileAddSep"
        resources.ApplyResources(Me.mnuFileAddSep, "mnuFileAddSep")
        '
        'mnuFileAddDiv
        '
        Me.mnuFileAddDiv.Name = "mnuFileAddDiv"
        resources.ApplyResources(Me.mnuFileAddDiv, "mnuFileAddDiv")
        '
        'mnuFileAddDocument
        '
        Me.mnuFileAddDocument.Name = "mnuFileAddDocument"
        resources.ApplyResources(Me.mnuFileAddDocument, "mnuFileAddDocument")
        '
        'mnuFileScan
        '
        Me.mnuFileScan.Name = "mnuFileScan"
        resources.ApplyResources(Me.mnuFileScan, "mnuFileScan")
        '
        'mnuFilePaste
        '
        Me.mnuFilePaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilePasteCopy, Me.mnuFilePasteLink})
        Me.mnuFilePaste.Name = "mnuFilePaste"
        resources.ApplyResources(Me.mnuFilePaste, "mnuFilePaste")
        '
        'mnuFilePasteCopy
        '
        Me.mnuFilePasteCopy.Name = "mnuFilePasteCopy"
        resources.ApplyResources(Me.mnuFilePasteCopy, "mnuFilePasteCopy")
        '
        'mnuFilePasteLink
        '
        Me.mnuFilePasteLink.Name = "mnuFilePasteLink"
        resources.ApplyResources(Me.mnuFilePasteLink, "mnuFilePasteLink")
        '
        'mnuFileWorkflowBar
        '
        Me.mnuFileWorkflowBar.Name = "mnuFileWorkflowBar"
        resources.ApplyResources(Me.mnuFileWorkflowBar, "mnuFileWorkflowBar")
        '
        'mnuFileWorkflow
        '
        Me.mnuFileWorkflow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileWorkflowOverdue, Me.mnuFileWorkflowAll, Me.mnuFileWorkflowCurrent, Me.mnuFileWorkflowIncomplete, Me.mnuFileWorkflowSystemSteps})
        Me.mnuFileWorkflow.Name = "mnuFileWorkflow"
        resources.ApplyResources(Me.mnuFileWorkflow, "mnuFileWorkflow")
        '
        'mnuFileWorkflowOverdue
        '
        Me.mnuFileWorkflowOverdue.Name = "mnuFileWorkflowOverdue"
        resources.ApplyResources(Me.mnuFileWorkflowOverdue, "mnuFileWorkflowOverdue")
        '
        'mnuFileWorkflowAll
        '
        Me.mnuFileWorkflowAll.Name = "mnuFileWorkflowAll"
        resources.ApplyResources(Me.mnuFileWorkflowAll, "mnuFileWorkflowAll")
        '
        'mnuFileWorkflowCurrent
        '
        Me.mnuFileWorkflowCurrent.Name = "mnuFileWorkflowCurrent"
        resources.ApplyResources(Me.mnuFileWorkflowCurrent, "mnuFileWorkflowCurrent")
        '
        'mnuFileWorkflowIncomplete
        '
        Me.mnuFileWorkflowIncomplete.Name = "mnuFileWorkflowIncomplete"
        resources.ApplyResources(Me.mnuFileWorkflowIncomplete, "mnuFileWorkflowIncomplete")
        '
        'mnuFileActivityReport
        '
        Me.mnuFileActivityReport.Name = "mnuFileActivityReport"
        resources.ApplyResources(Me.mnuFileActivityReport, "mnuFileActivityReport")
        '
        'mnuSep
        '
        Me.mnuSep.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSepChange, Me.mnuSepOCR, Me.mnuSepChangeBar, Me.mnuSepAddDiv, Me.mnuSepAddDocument, Me.mnuSepScan, Me.mnuSepPaste, Me.mnuSepDelBar, Me.mnuSepDelete})
        Me.mnuSep.Name = "mnuFile"
        resources.ApplyResources(Me.mnuSep, "mnuSep")
        '
        'mnuSepChange
        '
        Me.mnuSepChange.Name = "mnuSepChange"
        resources.ApplyResources(Me.mnuSepChange, "mnuSepChange")
        '
        'mnuSepOCR
        '
        Me.mnuSepOCR.Name = "mnuSepOCR"
        resources.ApplyResources(Me.mnuSepOCR, "mnuSepOCR")
        '
        'mnuSepChangeBar
        '
        Me.mnuSepChangeBar.Name = "mnuSepChangeBar"
        resources.ApplyResources(Me.mnuSepChangeBar, "mnuSepChangeBar")
        '
        'mnuSepAddDiv
        '
        Me.mnuSepAddDiv.Name = "mnuSepAddDiv"
        resources.ApplyResources(Me.mnuSepAddDiv, "mnuSepAddDiv")
        '
        'mnuSepAddDocument
        '
        Me.mnuSepAddDocument.Name = "mnuSepAddDocument"
        resources.ApplyResources(Me.mnuSepAddDocument, "mnuSepAddDocument")
        '
        'mnuSepScan
        '
        Me.mnuSepScan.Name = "mnuSepScan"
        resources.ApplyResources(Me.mnuSepScan, "mnuSepScan")
        '
        'mnuSepPaste
        '
        Me.mnuSepPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSepPasteCopy, Me.mnuSepPasteLink})
        Me.mnuSepPaste.Name = "mnuSepPaste"
        resources.ApplyResources(Me.mnuSepPaste, "mnuSepPaste")
        '
        'mnuSepPasteCopy
        '
        Me.mnuSepPasteCopy.Name = "mnuSepPasteCopy"
        resources.ApplyResources(Me.mnuSepPasteCopy, "mnuSepPasteCopy")
        '
        'mnuSepPasteLink
        '
        Me.mnuSepPasteLink.Name = "mnuSepPasteLink"
        resources.ApplyResources(Me.mnuSepPasteLink, "mnuSepPasteLink")
        '
        'mnuSepDelBar
        '
        Me.mnuSepDelBar.Name = "mnuSepDelBar"
        resources.ApplyResources(Me.mnuSepDelBar, "mnuSepDelBar")
        '
        'mnuSepDelete
        '
        Me.mnuSepDelete.Name = "mnuSepDelete"
        resources.ApplyResources(Me.mnuSepDelete, "mnuSepDelete")
        '
        'mnuTop
        '
        Me.mnuTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTopAddFile, Me.mnuTopSearch, Me.mnuTopRefresh})
        Me.mnuTop.Name = "mnuPage"
        resources.ApplyResources(Me.mnuTop, "mnuTop")
        '
        'mnuTopAddFile
        '
        Me.mnuTopAddFile.Name = "mnuTopAddFile"
        resources.ApplyResources(Me.mnuTopAddFile, "mnuTopAddFile")
        '
        'mnuTopSearch
        '
        Me.mnuTopSearch.Name = "mnuTopSearch"
        resources.ApplyResources(Me.mnuTopSearch, "mnuTopSearch")
        '
        'mnuTopRefresh
        '
        Me.mnuTopRefresh.Name = "mnuTopRefresh"
        resources.ApplyResources(Me.mnuTopRefresh, "mnuTopRefresh")
        '
        'mnuMasterSheet
        '
        Me.mnuMasterSheet.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMastersheetAdd})
        Me.mnuMasterSheet.Name = "mnuMasterSheet"
        resources.ApplyResources(Me.mnuMasterSheet, "mnuMasterSheet")
        '
        'mnuMastersheetAdd
        '
        Me.mnuMastersheetAdd.Name = "mnuMastersheetAdd"
        resources.ApplyResources(Me.mnuMastersheetAdd, "mnuMastersheetAdd")
        '
        'mnuProjects
        '
        Me.mnuProjects.Name = "mnuProjects"
        resources.ApplyResources(Me.mnuProjects, "mnuProjects")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'tmrShowData
        '
        Me.tmrShowData.Interval = 128
        '
        'tmrFlags
        '
        Me.tmrFlags.Enabled = True
        Me.tmrFlags.Interval = 1024
        '
        'tmrReindex
        '
        Me.tmrReindex.Interval = 1024
        '
        'mnuSubdiv
        '
        Me.mnuSubdiv.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSubdivChange, Me.mnuLockSubdivider, Me.mnuUnlockSubdivider})
        Me.mnuSubdiv.Name = "mnuFile"
        resources.ApplyResources(Me.mnuSubdiv, "mnuSubdiv")
        '
        'mnuSubdivChange
        '
        Me.mnuSubdivChange.Name = "mnuSubdivChange"
        resources.ApplyResources(Me.mnuSubdivChange, "mnuSubdivChange")
        '
        'mnuLockSubdivider
        '
        Me.mnuLockSubdivider.Name = "mnuLockSubdivider"
        resources.ApplyResources(Me.mnuLockSubdivider, "mnuLockSubdivider")
        '
        'mnuUnlockSubdivider
        '
        Me.mnuUnlockSubdivider.Name = "mnuUnlockSubdivider"
        resources.ApplyResources(Me.mnuUnlockSubdivider, "mnuUnlockSubdivider")
        '
        'mnuPageWorkflowSystemSteps
        '
        Me.mnuPageWorkflowSystemSteps.Name = "mnuPageWorkflowSystemSteps"
        resources.ApplyResources(Me.mnuPageWorkflowSystemSteps, "mnuPageWorkflowSystemSteps")
        '
        'mnuFileWorkflowSystemSteps
        '
        Me.mnuFileWorkflowSystemSteps.Name = "mnuFileWorkflowSystemSteps"
        resources.ApplyResources(Me.mnuFileWorkflowSystemSteps, "mnuFileWorkflowSystemSteps")
        '
        'FileViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStripInput)
        Me.Controls.Add(Me.BottomToolStrip)
        Me.Name = "FileViewer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlFileViewer.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.pnlDetails.ResumeLayout(False)
        Me.pnlDetails.PerformLayout()
        CType(Me.picSaveFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNotes.ResumeLayout(False)
        Me.pnlNotes.PerformLayout()
        CType(Me.picPrintNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSaveNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuUnindexed.ResumeLayout(False)
        Me.mnuDiv.ResumeLayout(False)
        Me.ToolStripInput.ResumeLayout(False)
        Me.ToolStripInput.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.BottomToolStrip.ResumeLayout(False)
        Me.BottomToolStrip.PerformLayout()
        Me.mnuPage.ResumeLayout(False)
        Me.mnuFile.ResumeLayout(False)
        Me.mnuSep.ResumeLayout(False)
        Me.mnuTop.ResumeLayout(False)
        Me.mnuMasterSheet.ResumeLayout(False)
        Me.mnuSubdiv.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
