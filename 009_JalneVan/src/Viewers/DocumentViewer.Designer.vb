Namespace Viewers
Partial Class DocumentViewer
    Inherits JalneVan.Viewers.BaseViewer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentViewer))
        Me.SplitSigRevRel = New System.Windows.Forms.SplitContainer()
        Me.SplitSigRev = New System.Windows.Forms.SplitContainer()
        Me.pnlDocumentSignatures = New System.Windows.Forms.Label()
        Me.pnlDocSig = New System.Windows.Forms.Panel()
        Me.picDocSig = New System.Windows.Forms.PictureBox()
        Me.pnlDocSigClose = New System.Windows.Forms.Panel()
        Me.lblDocSig = New System.Windows.Forms.Label()
        Me.picDocSigClose = New System.Windows.Forms.PictureBox()
        Me.picUnsignImage = New System.Windows.Forms.PictureBox()
        Me.picSignImage = New System.Windows.Forms.PictureBox()
        Me.picSign = New System.Windows.Forms.PictureBox()
        Me.lvSig = New System.Windows.Forms.ListView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.docuSignPanel = New JalneVan.Viewers.DocuSignBottomPanel()
        Me.pnlDocumentRevisions = New System.Windows.Forms.Panel()
        Me.lvRev = New System.Windows.Forms.ListView()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlRelatedDocuments = New System.Windows.Forms.Panel()
        Me.lvRel = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.tmrWebStart = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStatusClear = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnReassign = New JalneVan.BaseStyle_WFButton()
        Me.btnReject = New JalneVan.BaseStyle_WFButton()
        Me.btnComplete = New JalneVan.BaseStyle_WFButton()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.picVisualWorkflow = New System.Windows.Forms.PictureBox()
        Me.btnDismissRN = New JalneVan.BaseStyle_WFButton()
        Me.btnApproveRN = New JalneVan.BaseStyle_WFButton()
        Me.picPrintNotes = New System.Windows.Forms.PictureBox()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.picWait = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pnlPlugins = New System.Windows.Forms.FlowLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.lblVersion = New System.Windows.Forms.ToolStripLabel()
        Me.btnOptions = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnEmail = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnEmailNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEmailZipped = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEmailLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnWorkflow = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnWorkflowRoute = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnWorkflowUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomWidth = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomHeight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRotateLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnRotateRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSplitVertical = New System.Windows.Forms.ToolStripButton()
        Me.btnSplitHorizontal = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnViewModeZoom = New System.Windows.Forms.ToolStripButton()
        Me.btnViewModePan = New System.Windows.Forms.ToolStripButton()
        Me.btnViewModeAnnotation = New System.Windows.Forms.ToolStripButton()
        Me.btnShowHideAnnotation = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnShowHideOverlay = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.pnlWorkflow = New System.Windows.Forms.Panel()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.pnlTasks = New System.Windows.Forms.FlowLayoutPanel()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.lblNoTasks = New System.Windows.Forms.Label()
        Me.workflowLabel = New System.Windows.Forms.Label()
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblMousePosition = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblError = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BottomToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnPanelClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelDocument = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelNotes = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelNotes = New System.Windows.Forms.ToolStripButton()
        Me.lblDocID = New System.Windows.Forms.ToolStripLabel()
        Me.splitPanelInfo = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelInfo = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelSig = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelSig = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelRev = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelRev = New System.Windows.Forms.ToolStripButton()
        Me.SplitPanelRel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelRel = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelRelFiles = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelRelFiles = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelPlugins = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelPlugins = New System.Windows.Forms.ToolStripButton()
        Me.splitPanelCustom = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPanelCustom = New System.Windows.Forms.ToolStripButton()
        Me.AnnotationToolStrip = New System.Windows.Forms.ToolStrip()
        Me.AnnoSave = New System.Windows.Forms.ToolStripButton()
        Me.AnnoBurnIn = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AnnoBurnInSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoBurnInAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoFont = New System.Windows.Forms.ToolStripButton()
        Me.AnnoColor = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BlackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkGrayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkBlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurpleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LightBlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YellowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LightGrayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoOpacity = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AnnoOpacity_100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoOpacity_75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoOpacity_50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoOpacity_25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoOpacity_10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnoDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AnnoRedact = New System.Windows.Forms.ToolStripButton()
        Me.AnnoRect = New System.Windows.Forms.ToolStripButton()
        Me.AnnoCircle = New System.Windows.Forms.ToolStripButton()
        Me.AnoHighlight = New System.Windows.Forms.ToolStripButton()
        Me.AnnoFreehand = New System.Windows.Forms.ToolStripButton()
        Me.AnnoText = New System.Windows.Forms.ToolStripButton()
        Me.AnnoSticky = New System.Windows.Forms.ToolStripButton()
        Me.AnnoStamp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TestStampToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlOpacity = New System.Windows.Forms.Panel()
        Me.tkbOpacity = New System.Windows.Forms.TrackBar()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.mnuSelectedInfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSelectedInfoCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedInfoGlobal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedInfoProjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDocSigAdmin = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDocSigRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlCustom = New System.Windows.Forms.Panel()
        Me.mnuRev = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRevDescription = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrShowData = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFlags = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.tmrShowDoc = New System.Windows.Forms.Timer(Me.components)
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.SplitView = New System.Windows.Forms.SplitContainer()
        Me.pnlZoomBar1 = New System.Windows.Forms.Panel()
        Me.pnlZoomBar2 = New System.Windows.Forms.Panel()
        Me.SplitScreen = New System.Windows.Forms.SplitContainer()
        Me.SplitBottomLine = New System.Windows.Forms.SplitContainer()
        Me.pnlSplitBottom = New System.Windows.Forms.Panel()
        Me.SplitBottom = New System.Windows.Forms.SplitContainer()
        Me.SplitNotesInfo = New System.Windows.Forms.SplitContainer()
        Me.pnlNotes = New System.Windows.Forms.Panel()
        Me.picSaveNotes = New System.Windows.Forms.PictureBox()
        Me.txtDocNotes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlDocInfo = New System.Windows.Forms.Panel()
        Me.picSaveFullText = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New JalneVan.BaseStyle_TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lvInfo = New System.Windows.Forms.ListView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.rtfFullText = New System.Windows.Forms.RichTextBox()
        Me.txtFullText = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.picEditInfo = New System.Windows.Forms.PictureBox()
        Me.pnlSplitRelatedFiles = New System.Windows.Forms.Panel()
        Me.pnlRecordNotification = New System.Windows.Forms.Panel()
        Me.lblRecordNotificationID = New System.Windows.Forms.Label()
        Me.RecordNotificationLabel = New System.Windows.Forms.Label()
        Me.pnlRNStandard = New System.Windows.Forms.Panel()
        CType(Me.SplitSigRevRel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitSigRevRel.Panel1.SuspendLayout()
        Me.SplitSigRevRel.Panel2.SuspendLayout()
        Me.SplitSigRevRel.SuspendLayout()
        CType(Me.SplitSigRev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitSigRev.Panel1.SuspendLayout()
        Me.SplitSigRev.Panel2.SuspendLayout()
        Me.SplitSigRev.SuspendLayout()
        Me.pnlDocumentSignatures.SuspendLayout()
        Me.pnlDocSig.SuspendLayout()
        CType(Me.picDocSig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDocSigClose.SuspendLayout()
        CType(Me.picDocSigClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUnsignImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSignImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDocumentRevisions.SuspendLayout()
        Me.pnlRelatedDocuments.SuspendLayout()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVisualWorkflow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrintNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgress.SuspendLayout()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlWorkflow.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.pnlStandard.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.BottomToolStrip.SuspendLayout()
        Me.AnnotationToolStrip.SuspendLayout()
        Me.pnlOpacity.SuspendLayout()
        CType(Me.tkbOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuSelectedInfo.SuspendLayout()
        Me.mnuDocSigAdmin.SuspendLayout()
        Me.mnuRev.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.SplitView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitView.Panel1.SuspendLayout()
        Me.SplitView.Panel2.SuspendLayout()
        Me.SplitView.SuspendLayout()
        Me.pnlZoomBar1.SuspendLayout()
        Me.pnlZoomBar2.SuspendLayout()
        CType(Me.SplitScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitScreen.Panel1.SuspendLayout()
        Me.SplitScreen.Panel2.SuspendLayout()
        Me.SplitScreen.SuspendLayout()
        CType(Me.SplitBottomLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitBottomLine.Panel1.SuspendLayout()
        Me.SplitBottomLine.Panel2.SuspendLayout()
        Me.SplitBottomLine.SuspendLayout()
        Me.pnlSplitBottom.SuspendLayout()
        CType(Me.SplitBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitBottom.Panel1.SuspendLayout()
        Me.SplitBottom.Panel2.SuspendLayout()
        Me.SplitBottom.SuspendLayout()
        CType(Me.SplitNotesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitNotesInfo.Panel1.SuspendLayout()
        Me.SplitNotesInfo.Panel2.SuspendLayout()
        Me.SplitNotesInfo.SuspendLayout()
        Me.pnlNotes.SuspendLayout()
        CType(Me.picSaveNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDocInfo.SuspendLayout()
        CType(Me.picSaveFullText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.picEditInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecordNotification.SuspendLayout()
        Me.pnlRNStandard.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitSigRevRel
        '
        resources.ApplyResources(Me.SplitSigRevRel, "SplitSigRevRel")
        Me.SplitSigRevRel.Name = "SplitSigRevRel"
        '
        'SplitSigRevRel.Panel1
        '
        Me.SplitSigRevRel.Panel1.Controls.Add(Me.SplitSigRev)
        '
        'SplitSigRevRel.Panel2
        '
        Me.SplitSigRevRel.Panel2.Controls.Add(Me.pnlRelatedDocuments)
        resources.ApplyResources(Me.SplitSigRevRel.Panel2, "SplitSigRevRel.Panel2")
        '
        'SplitSigRev
        '
        resources.ApplyResources(Me.SplitSigRev, "SplitSigRev")
        Me.SplitSigRev.Name = "SplitSigRev"
        '
        'SplitSigRev.Panel1
        '
        Me.SplitSigRev.Panel1.Controls.Add(Me.pnlDocumentSignatures)
        Me.SplitSigRev.Panel1.Controls.Add(Me.docuSignPanel)
        '
        'SplitSigRev.Panel2
        '
        Me.SplitSigRev.Panel2.Controls.Add(Me.pnlDocumentRevisions)
        '
        'pnlDocumentSignatures
        '
        Me.pnlDocumentSignatures.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDocumentSignatures.Controls.Add(Me.pnlDocSig)
        Me.pnlDocumentSignatures.Controls.Add(Me.picUnsignImage)
        Me.pnlDocumentSignatures.Controls.Add(Me.picSignImage)
        Me.pnlDocumentSignatures.Controls.Add(Me.picSign)
        Me.pnlDocumentSignatures.Controls.Add(Me.lvSig)
        Me.pnlDocumentSignatures.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.pnlDocumentSignatures, "pnlDocumentSignatures")
        Me.pnlDocumentSignatures.Name = "pnlDocumentSignatures"
        '
        'pnlDocSig
        '
        resources.ApplyResources(Me.pnlDocSig, "pnlDocSig")
        Me.pnlDocSig.Controls.Add(Me.picDocSig)
        Me.pnlDocSig.Controls.Add(Me.pnlDocSigClose)
        Me.pnlDocSig.Name = "pnlDocSig"
        '
        'picDocSig
        '
        Me.picDocSig.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.picDocSig, "picDocSig")
        Me.picDocSig.Name = "picDocSig"
        Me.picDocSig.TabStop = False
        '
        'pnlDocSigClose
        '
        Me.pnlDocSigClose.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDocSigClose.Controls.Add(Me.lblDocSig)
        Me.pnlDocSigClose.Controls.Add(Me.picDocSigClose)
        resources.ApplyResources(Me.pnlDocSigClose, "pnlDocSigClose")
        Me.pnlDocSigClose.Name = "pnlDocSigClose"
        '
        'lblDocSig
        '
        resources.ApplyResources(Me.lblDocSig, "lblDocSig")
        Me.lblDocSig.Name = "lblDocSig"
        '
        'picDocSigClose
        '
        resources.ApplyResources(Me.picDocSigClose, "picDocSigClose")
        Me.picDocSigClose.Image = Global.JalneVan.My.Resources.Resources.FB_Close_16
        Me.picDocSigClose.Name = "picDocSigClose"
        Me.picDocSigClose.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picDocSigClose, resources.GetString("picDocSigClose.ToolTip"))
        '
        'picUnsignImage
        '
        resources.ApplyResources(Me.picUnsignImage, "picUnsignImage")
        Me.picUnsignImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picUnsignImage.Image = Global.JalneVan.My.Resources.Resources.FB_Cancel_16
        Me.picUnsignImage.Name = "picUnsignImage"
        Me.picUnsignImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picUnsignImage, resources.GetString("picUnsignImage.ToolTip"))
        '
        'picSignImage
        '
        resources.ApplyResources(Me.picSignImage, "picSignImage")
        Me.picSignImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSignImage.Image = Global.JalneVan.My.Resources.Resources.FB_Register_16
        Me.picSignImage.Name = "picSignImage"
        Me.picSignImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSignImage, resources.GetString("picSignImage.ToolTip"))
        '
        'picSign
        '
        resources.ApplyResources(Me.picSign, "picSign")
        Me.picSign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSign.Image = Global.JalneVan.My.Resources.Resources.FB_Register_16
        Me.picSign.Name = "picSign"
        Me.picSign.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSign, resources.GetString("picSign.ToolTip"))
        '
        'lvSig
        '
        Me.lvSig.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.lvSig, "lvSig")
        Me.lvSig.FullRowSelect = True
        Me.lvSig.HideSelection = False
        Me.lvSig.MultiSelect = False
        Me.lvSig.Name = "lvSig"
        Me.lvSig.ShowGroups = False
        Me.lvSig.UseCompatibleStateImageBehavior = False
        Me.lvSig.View = System.Windows.Forms.View.Details
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'docuSignPanel
        '
        Me.docuSignPanel.Business = Nothing
        Me.docuSignPanel.FBCaptionTitle = ""
        Me.docuSignPanel.CausesValidation = False
        Me.docuSignPanel.CurrentDocView = Nothing
        resources.ApplyResources(Me.docuSignPanel, "docuSignPanel")
        Me.docuSignPanel.Document = Nothing
        Me.docuSignPanel.FBBusiness = Nothing
        Me.docuSignPanel.FBObject = Nothing
        Me.docuSignPanel.IsReadOnlyOrLockedDocument = False
        Me.docuSignPanel.Name = "docuSignPanel"
        Me.docuSignPanel.Project = Nothing
        '
        'pnlDocumentRevisions
        '
        Me.pnlDocumentRevisions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDocumentRevisions.Controls.Add(Me.lvRev)
        Me.pnlDocumentRevisions.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.pnlDocumentRevisions, "pnlDocumentRevisions")
        Me.pnlDocumentRevisions.Name = "pnlDocumentRevisions"
        '
        'lvRev
        '
        Me.lvRev.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.lvRev, "lvRev")
        Me.lvRev.FullRowSelect = True
        Me.lvRev.HideSelection = False
        Me.lvRev.MultiSelect = False
        Me.lvRev.Name = "lvRev"
        Me.lvRev.ShowGroups = False
        Me.lvRev.UseCompatibleStateImageBehavior = False
        Me.lvRev.View = System.Windows.Forms.View.Details
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'pnlRelatedDocuments
        '
        Me.pnlRelatedDocuments.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRelatedDocuments.Controls.Add(Me.lvRel)
        Me.pnlRelatedDocuments.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.pnlRelatedDocuments, "pnlRelatedDocuments")
        Me.pnlRelatedDocuments.Name = "pnlRelatedDocuments"
        '
        'lvRel
        '
        Me.lvRel.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.lvRel, "lvRel")
        Me.lvRel.FullRowSelect = True
        Me.lvRel.HideSelection = False
        Me.lvRel.MultiSelect = False
        Me.lvRel.Name = "lvRel"
        Me.lvRel.ShowGroups = False
        Me.lvRel.UseCompatibleStateImageBehavior = False
        Me.lvRel.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'FontDialog1
        '
        Me.FontDialog1.Color = System.Drawing.SystemColors.ControlText
        '
        'LeftToolStripPanel
        '
        resources.ApplyResources(Me.LeftToolStripPanel, "LeftToolStripPanel")
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'TopToolStripPanel
        '
        resources.ApplyResources(Me.TopToolStripPanel, "TopToolStripPanel")
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'BottomToolStripPanel
        '
        resources.ApplyResources(Me.BottomToolStripPanel, "BottomToolStripPanel")
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'RightToolStripPanel
        '
        resources.ApplyResources(Me.RightToolStripPanel, "RightToolStripPanel")
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'ContentPanel
        '
        resources.ApplyResources(Me.ContentPanel, "ContentPanel")
        '
        'tmrWebStart
        '
        Me.tmrWebStart.Interval = 1024
        '
        'tmrStatusClear
        '
        Me.tmrStatusClear.Interval = 3000
        '
        'btnReassign
        '
        Me.btnReassign.BackColor = System.Drawing.Color.White
        Me.btnReassign.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.btnReassign.FlatAppearance.BorderSize = 0
        Me.btnReassign.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.btnReassign, "btnReassign")
        Me.btnReassign.Image = Global.JalneVan.My.Resources.Resources.FB_Reassign_16
        Me.btnReassign.Name = "btnReassign"
        Me.ToolTip1.SetToolTip(Me.btnReassign, resources.GetString("btnReassign.ToolTip"))
        Me.btnReassign.UseVisualStyleBackColor = True
        '
        'btnReject
        '
        Me.btnReject.BackColor = System.Drawing.Color.White
        Me.btnReject.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.btnReject.FlatAppearance.BorderSize = 0
        Me.btnReject.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.btnReject, "btnReject")
        Me.btnReject.Image = Global.JalneVan.My.Resources.Resources.ARR_Cancel
        Me.btnReject.Name = "btnReject"
        Me.ToolTip1.SetToolTip(Me.btnReject, resources.GetString("btnReject.ToolTip"))
        Me.btnReject.UseVisualStyleBackColor = True
        '
        'btnComplete
        '
        Me.btnComplete.BackColor = System.Drawing.Color.White
        Me.btnComplete.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.btnComplete.FlatAppearance.BorderSize = 0
        Me.btnComplete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.btnComplete, "btnComplete")
        Me.btnComplete.Image = Global.JalneVan.My.Resources.Resources.FB_Complete_16
        Me.btnComplete.Name = "btnComplete"
        Me.ToolTip1.SetToolTip(Me.btnComplete, resources.GetString("btnComplete.ToolTip"))
        Me.btnComplete.UseVisualStyleBackColor = True
        '
        'TrackBar2
        '
        resources.ApplyResources(Me.TrackBar2, "TrackBar2")
        Me.TrackBar2.Maximum = 100
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.TickFrequency = 5
        Me.ToolTip1.SetToolTip(Me.TrackBar2, resources.GetString("TrackBar2.ToolTip"))
        Me.TrackBar2.Value = 50
        '
        'TrackBar1
        '
        resources.ApplyResources(Me.TrackBar1, "TrackBar1")
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.TickFrequency = 5
        Me.ToolTip1.SetToolTip(Me.TrackBar1, resources.GetString("TrackBar1.ToolTip"))
        Me.TrackBar1.Value = 50
        '
        'picVisualWorkflow
        '
        resources.ApplyResources(Me.picVisualWorkflow, "picVisualWorkflow")
        Me.picVisualWorkflow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picVisualWorkflow.Image = Global.JalneVan.My.Resources.Resources.WF_Map_16x11
        Me.picVisualWorkflow.Name = "picVisualWorkflow"
        Me.picVisualWorkflow.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picVisualWorkflow, resources.GetString("picVisualWorkflow.ToolTip"))
        '
        'btnDismissRN
        '
        Me.btnDismissRN.BackColor = System.Drawing.Color.White
        Me.btnDismissRN.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.btnDismissRN.FlatAppearance.BorderSize = 0
        Me.btnDismissRN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.btnDismissRN, "btnDismissRN")
        Me.btnDismissRN.Image = Global.JalneVan.My.Resources.Resources.ARR_Cancel
        Me.btnDismissRN.Name = "btnDismissRN"
        Me.ToolTip1.SetToolTip(Me.btnDismissRN, resources.GetString("btnDismissRN.ToolTip"))
        Me.btnDismissRN.UseVisualStyleBackColor = True
        '
        'btnApproveRN
        '
        Me.btnApproveRN.BackColor = System.Drawing.Color.White
        Me.btnApproveRN.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.btnApproveRN.FlatAppearance.BorderSize = 0
        Me.btnApproveRN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.btnApproveRN, "btnApproveRN")
        Me.btnApproveRN.Image = Global.JalneVan.My.Resources.Resources.FB_Complete_16
        Me.btnApproveRN.Name = "btnApproveRN"
        Me.ToolTip1.SetToolTip(Me.btnApproveRN, resources.GetString("btnApproveRN.ToolTip"))
        Me.btnApproveRN.UseVisualStyleBackColor = True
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
        'pnlProgress
        '
        resources.ApplyResources(Me.pnlProgress, "pnlProgress")
        Me.pnlProgress.BackColor = System.Drawing.SystemColors.Window
        Me.pnlProgress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProgress.Controls.Add(Me.picWait)
        Me.pnlProgress.Controls.Add(Me.ProgressBar1)
        Me.pnlProgress.Controls.Add(Me.lblProgress)
        Me.pnlProgress.Name = "pnlProgress"
        '
        'picWait
        '
        resources.ApplyResources(Me.picWait, "picWait")
        Me.picWait.BackColor = System.Drawing.Color.Transparent
        Me.picWait.Name = "picWait"
        Me.picWait.TabStop = False
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.Name = "lblProgress"
        '
        'pnlPlugins
        '
        resources.ApplyResources(Me.pnlPlugins, "pnlPlugins")
        Me.pnlPlugins.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPlugins.Name = "pnlPlugins"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblVersion, Me.btnOptions, Me.btnSave, Me.btnPrint, Me.btnEmail, Me.btnWorkflow, Me.ToolStripSeparator2, Me.btnZoomIn, Me.btnZoomOut, Me.btnZoomWidth, Me.btnZoomHeight, Me.ToolStripSeparator4, Me.btnRotateLeft, Me.btnRotateRight, Me.ToolStripSeparator1, Me.btnSplitVertical, Me.btnSplitHorizontal, Me.ToolStripSeparator6, Me.btnViewModeZoom, Me.btnViewModePan, Me.btnViewModeAnnotation, Me.btnShowHideAnnotation, Me.ToolStripSeparator12, Me.btnShowHideOverlay, Me.ToolStripSeparator8, Me.btnRefresh})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'lblVersion
        '
        Me.lblVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblVersion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblVersion.Name = "lblVersion"
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        '
        'btnOptions
        '
        Me.btnOptions.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOptions.Image = Global.JalneVan.My.Resources.Resources.FB_Admin_16
        resources.ApplyResources(Me.btnOptions, "btnOptions")
        Me.btnOptions.Name = "btnOptions"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = Global.JalneVan.My.Resources.Resources.FB_Print_16
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        '
        'btnEmail
        '
        Me.btnEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEmail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEmailNormal, Me.btnEmailZipped, Me.btnEmailLink})
        Me.btnEmail.Image = Global.JalneVan.My.Resources.Resources.FB_Mail_16
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnZoomIn
        '
        Me.btnZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomIn.Image = Global.JalneVan.My.Resources.Resources.FB_Zoom_In_32
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        '
        'btnZoomOut
        '
        Me.btnZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomOut.Image = Global.JalneVan.My.Resources.Resources.FB_Zoom_Out_32
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        '
        'btnZoomWidth
        '
        Me.btnZoomWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnZoomWidth, "btnZoomWidth")
        Me.btnZoomWidth.Name = "btnZoomWidth"
        '
        'btnZoomHeight
        '
        Me.btnZoomHeight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnZoomHeight, "btnZoomHeight")
        Me.btnZoomHeight.Name = "btnZoomHeight"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'btnRotateLeft
        '
        Me.btnRotateLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRotateLeft.Image = Global.JalneVan.My.Resources.Resources.FB_Rotate_Left_16
        resources.ApplyResources(Me.btnRotateLeft, "btnRotateLeft")
        Me.btnRotateLeft.Name = "btnRotateLeft"
        '
        'btnRotateRight
        '
        Me.btnRotateRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRotateRight.Image = Global.JalneVan.My.Resources.Resources.FB_Rotate_Right_16
        resources.ApplyResources(Me.btnRotateRight, "btnRotateRight")
        Me.btnRotateRight.Name = "btnRotateRight"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnSplitVertical
        '
        Me.btnSplitVertical.CheckOnClick = True
        Me.btnSplitVertical.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSplitVertical.Image = Global.JalneVan.My.Resources.Resources.FB_Split_Ver_16
        resources.ApplyResources(Me.btnSplitVertical, "btnSplitVertical")
        Me.btnSplitVertical.Name = "btnSplitVertical"
        '
        'btnSplitHorizontal
        '
        Me.btnSplitHorizontal.CheckOnClick = True
        Me.btnSplitHorizontal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSplitHorizontal.Image = Global.JalneVan.My.Resources.Resources.FB_Split_Hor_16
        resources.ApplyResources(Me.btnSplitHorizontal, "btnSplitHorizontal")
        Me.btnSplitHorizontal.Name = "btnSplitHorizontal"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'btnViewModeZoom
        '
        Me.btnViewModeZoom.Checked = True
        Me.btnViewModeZoom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnViewModeZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewModeZoom.Image = Global.JalneVan.My.Resources.Resources.FB_Up_16
        resources.ApplyResources(Me.btnViewModeZoom, "btnViewModeZoom")
        Me.btnViewModeZoom.Name = "btnViewModeZoom"
        '
        'btnViewModePan
        '
        Me.btnViewModePan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewModePan.Image = Global.JalneVan.My.Resources.Resources.FB_Pan_16
        resources.ApplyResources(Me.btnViewModePan, "btnViewModePan")
        Me.btnViewModePan.Name = "btnViewModePan"
        '
        'btnViewModeAnnotation
        '
        Me.btnViewModeAnnotation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewModeAnnotation.Image = Global.JalneVan.My.Resources.Resources.FB_Anno_16
        resources.ApplyResources(Me.btnViewModeAnnotation, "btnViewModeAnnotation")
        Me.btnViewModeAnnotation.Name = "btnViewModeAnnotation"
        '
        'btnShowHideAnnotation
        '
        Me.btnShowHideAnnotation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowHideAnnotation.Image = Global.JalneVan.My.Resources.Resources.FB_ShowHideAnnotation_32
        resources.ApplyResources(Me.btnShowHideAnnotation, "btnShowHideAnnotation")
        Me.btnShowHideAnnotation.Name = "btnShowHideAnnotation"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'btnShowHideOverlay
        '
        Me.btnShowHideOverlay.Checked = True
        Me.btnShowHideOverlay.CheckOnClick = True
        Me.btnShowHideOverlay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnShowHideOverlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowHideOverlay.Image = Global.JalneVan.My.Resources.Resources.FB_Overlay_16
        resources.ApplyResources(Me.btnShowHideOverlay, "btnShowHideOverlay")
        Me.btnShowHideOverlay.Name = "btnShowHideOverlay"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'btnRefresh
        '
        Me.btnRefresh.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = Global.JalneVan.My.Resources.Resources.Refresh_24
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        '
        'pnlWorkflow
        '
        Me.pnlWorkflow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWorkflow.Controls.Add(Me.picVisualWorkflow)
        Me.pnlWorkflow.Controls.Add(Me.pnl)
        Me.pnlWorkflow.Controls.Add(Me.workflowLabel)
        Me.pnlWorkflow.Controls.Add(Me.pnlStandard)
        resources.ApplyResources(Me.pnlWorkflow, "pnlWorkflow")
        Me.pnlWorkflow.Name = "pnlWorkflow"
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.White
        Me.pnl.Controls.Add(Me.pnlTasks)
        Me.pnl.Controls.Add(Me.txtComments)
        Me.pnl.Controls.Add(Me.lblNoTasks)
        resources.ApplyResources(Me.pnl, "pnl")
        Me.pnl.Name = "pnl"
        '
        'pnlTasks
        '
        resources.ApplyResources(Me.pnlTasks, "pnlTasks")
        Me.pnlTasks.Name = "pnlTasks"
        '
        'txtComments
        '
        Me.txtComments.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.txtComments, "txtComments")
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ReadOnly = True
        '
        'lblNoTasks
        '
        resources.ApplyResources(Me.lblNoTasks, "lblNoTasks")
        Me.lblNoTasks.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblNoTasks.Name = "lblNoTasks"
        '
        'workflowLabel
        '
        resources.ApplyResources(Me.workflowLabel, "workflowLabel")
        Me.workflowLabel.Name = "workflowLabel"
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnReassign)
        Me.pnlStandard.Controls.Add(Me.btnReject)
        Me.pnlStandard.Controls.Add(Me.btnComplete)
        resources.ApplyResources(Me.pnlStandard, "pnlStandard")
        Me.pnlStandard.Name = "pnlStandard"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMousePosition, Me.lblStatus, Me.lblError})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        '
        'lblMousePosition
        '
        Me.lblMousePosition.Name = "lblMousePosition"
        resources.ApplyResources(Me.lblMousePosition, "lblMousePosition")
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'lblError
        '
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.Name = "lblError"
        '
        'BottomToolStrip
        '
        Me.BottomToolStrip.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BottomToolStrip, "BottomToolStrip")
        Me.BottomToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BottomToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPanelClose, Me.ToolStripSeparator7, Me.btnPanelDocument, Me.splitPanelNotes, Me.btnPanelNotes, Me.lblDocID, Me.splitPanelInfo, Me.btnPanelInfo, Me.splitPanelSig, Me.btnPanelSig, Me.splitPanelRev, Me.btnPanelRev, Me.SplitPanelRel, Me.btnPanelRel, Me.splitPanelRelFiles, Me.btnPanelRelFiles, Me.splitPanelPlugins, Me.btnPanelPlugins, Me.splitPanelCustom, Me.btnPanelCustom})
        Me.BottomToolStrip.Name = "BottomToolStrip"
        '
        'btnPanelClose
        '
        Me.btnPanelClose.Image = Global.JalneVan.My.Resources.Resources.FB_Close_16
        resources.ApplyResources(Me.btnPanelClose, "btnPanelClose")
        Me.btnPanelClose.Name = "btnPanelClose"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'btnPanelDocument
        '
        Me.btnPanelDocument.AutoToolTip = False
        Me.btnPanelDocument.BackColor = System.Drawing.Color.Transparent
        Me.btnPanelDocument.Checked = True
        Me.btnPanelDocument.CheckOnClick = True
        Me.btnPanelDocument.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnPanelDocument.Image = Global.JalneVan.My.Resources.Resources.FB_Documents_16
        resources.ApplyResources(Me.btnPanelDocument, "btnPanelDocument")
        Me.btnPanelDocument.Name = "btnPanelDocument"
        '
        'splitPanelNotes
        '
        Me.splitPanelNotes.Name = "splitPanelNotes"
        resources.ApplyResources(Me.splitPanelNotes, "splitPanelNotes")
        '
        'btnPanelNotes
        '
        Me.btnPanelNotes.AutoToolTip = False
        Me.btnPanelNotes.BackColor = System.Drawing.Color.Transparent
        Me.btnPanelNotes.CheckOnClick = True
        Me.btnPanelNotes.Image = Global.JalneVan.My.Resources.Resources.FB_Notes_16
        resources.ApplyResources(Me.btnPanelNotes, "btnPanelNotes")
        Me.btnPanelNotes.Name = "btnPanelNotes"
        '
        'lblDocID
        '
        Me.lblDocID.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblDocID.Name = "lblDocID"
        resources.ApplyResources(Me.lblDocID, "lblDocID")
        '
        'splitPanelInfo
        '
        Me.splitPanelInfo.Name = "splitPanelInfo"
        resources.ApplyResources(Me.splitPanelInfo, "splitPanelInfo")
        '
        'btnPanelInfo
        '
        Me.btnPanelInfo.AutoToolTip = False
        Me.btnPanelInfo.BackColor = System.Drawing.Color.Transparent
        Me.btnPanelInfo.CheckOnClick = True
        Me.btnPanelInfo.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnPanelInfo, "btnPanelInfo")
        Me.btnPanelInfo.Name = "btnPanelInfo"
        '
        'splitPanelSig
        '
        Me.splitPanelSig.Name = "splitPanelSig"
        resources.ApplyResources(Me.splitPanelSig, "splitPanelSig")
        '
        'btnPanelSig
        '
        Me.btnPanelSig.AutoToolTip = False
        Me.btnPanelSig.BackColor = System.Drawing.Color.Transparent
        Me.btnPanelSig.CheckOnClick = True
        Me.btnPanelSig.Image = Global.JalneVan.My.Resources.Resources.FB_Signature_16
        resources.ApplyResources(Me.btnPanelSig, "btnPanelSig")
        Me.btnPanelSig.Name = "btnPanelSig"
        '
        'splitPanelRev
        '
        Me.splitPanelRev.Name = "splitPanelRev"
        resources.ApplyResources(Me.splitPanelRev, "splitPanelRev")
        '
        'btnPanelRev
        '
        Me.btnPanelRev.AutoToolTip = False
        Me.btnPanelRev.BackColor = System.Drawing.Color.Transparent
        Me.btnPanelRev.CheckOnClick = True
        Me.btnPanelRev.Image = Global.JalneVan.My.Resources.Resources.FB_Revisions_16
        resources.ApplyResources(Me.btnPanelRev, "btnPanelRev")
        Me.btnPanelRev.Name = "btnPanelRev"
        '
        'SplitPanelRel
        '
        Me.SplitPanelRel.Name = "SplitPanelRel"
        resources.ApplyResources(Me.SplitPanelRel, "SplitPanelRel")
        '
        'btnPanelRel
        '
        Me.btnPanelRel.AutoToolTip = False
        Me.btnPanelRel.CheckOnClick = True
        Me.btnPanelRel.Image = Global.JalneVan.My.Resources.Resources.FB_Related_16
        resources.ApplyResources(Me.btnPanelRel, "btnPanelRel")
        Me.btnPanelRel.Name = "btnPanelRel"
        '
        'splitPanelRelFiles
        '
        Me.splitPanelRelFiles.Name = "splitPanelRelFiles"
        resources.ApplyResources(Me.splitPanelRelFiles, "splitPanelRelFiles")
        '
        'btnPanelRelFiles
        '
        Me.btnPanelRelFiles.AutoToolTip = False
        Me.btnPanelRelFiles.CheckOnClick = True
        Me.btnPanelRelFiles.Image = Global.JalneVan.My.Resources.Resources.FB_edit_161
        resources.ApplyResources(Me.btnPanelRelFiles, "btnPanelRelFiles")
        Me.btnPanelRelFiles.Name = "btnPanelRelFiles"
        '
        'splitPanelPlugins
        '
        Me.splitPanelPlugins.Name = "splitPanelPlugins"
        resources.ApplyResources(Me.splitPanelPlugins, "splitPanelPlugins")
        '
        'btnPanelPlugins
        '
        Me.btnPanelPlugins.AutoToolTip = False
        Me.btnPanelPlugins.CheckOnClick = True
        Me.btnPanelPlugins.Image = Global.JalneVan.My.Resources.Resources.FB_Plugin_16
        resources.ApplyResources(Me.btnPanelPlugins, "btnPanelPlugins")
        Me.btnPanelPlugins.Name = "btnPanelPlugins"
        '
        'splitPanelCustom
        '
        Me.splitPanelCustom.Name = "splitPanelCustom"
        resources.ApplyResources(Me.splitPanelCustom, "splitPanelCustom")
        '
        'btnPanelCustom
        '
        Me.btnPanelCustom.AutoToolTip = False
        Me.btnPanelCustom.CheckOnClick = True
        Me.btnPanelCustom.Image = Global.JalneVan.My.Resources.Resources.FB_Custom_Panel_16
        resources.ApplyResources(Me.btnPanelCustom, "btnPanelCustom")
        Me.btnPanelCustom.Name = "btnPanelCustom"
        '
        'AnnotationToolStrip
        '
        resources.ApplyResources(Me.AnnotationToolStrip, "AnnotationToolStrip")
        Me.AnnotationToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.AnnotationToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnnoSave, Me.AnnoBurnIn, Me.AnnoFont, Me.AnnoColor, Me.AnnoOpacity, Me.AnnoDelete, Me.ToolStripSeparator3, Me.ToolStripSeparator5, Me.AnnoRedact, Me.AnnoRect, Me.AnnoCircle, Me.AnoHighlight, Me.AnnoFreehand, Me.AnnoText, Me.AnnoSticky, Me.AnnoStamp})
        Me.AnnotationToolStrip.Name = "AnnotationToolStrip"
        '
        'AnnoSave
        '
        Me.AnnoSave.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        resources.ApplyResources(Me.AnnoSave, "AnnoSave")
        Me.AnnoSave.Name = "AnnoSave"
        '
        'AnnoBurnIn
        '
        Me.AnnoBurnIn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnnoBurnInSelected, Me.AnnoBurnInAll})
        Me.AnnoBurnIn.Image = Global.JalneVan.My.Resources.Resources.FB_BurnIn_32
        resources.ApplyResources(Me.AnnoBurnIn, "AnnoBurnIn")
        Me.AnnoBurnIn.Name = "AnnoBurnIn"
        '
        'AnnoBurnInSelected
        '
        Me.AnnoBurnInSelected.Name = "AnnoBurnInSelected"
        resources.ApplyResources(Me.AnnoBurnInSelected, "AnnoBurnInSelected")
        '
        'AnnoBurnInAll
        '
        Me.AnnoBurnInAll.Name = "AnnoBurnInAll"
        resources.ApplyResources(Me.AnnoBurnInAll, "AnnoBurnInAll")
        '
        'AnnoFont
        '
        resources.ApplyResources(Me.AnnoFont, "AnnoFont")
        Me.AnnoFont.Image = Global.JalneVan.My.Resources.Resources.FB_Anno_Font_16
        Me.AnnoFont.Name = "AnnoFont"
        '
        'AnnoColor
        '
        Me.AnnoColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BlackToolStripMenuItem, Me.DarkGrayToolStripMenuItem, Me.GrayToolStripMenuItem, Me.DarkBlueToolStripMenuItem, Me.BlueToolStripMenuItem, Me.RedToolStripMenuItem, Me.PurpleToolStripMenuItem, Me.GreenToolStripMenuItem, Me.LightBlueToolStripMenuItem, Me.YellowToolStripMenuItem, Me.LightGrayToolStripMenuItem, Me.WhiteToolStripMenuItem})
        resources.ApplyResources(Me.AnnoColor, "AnnoColor")
        Me.AnnoColor.Name = "AnnoColor"
        '
        'BlackToolStripMenuItem
        '
        Me.BlackToolStripMenuItem.BackColor = System.Drawing.Color.Black
        Me.BlackToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.BlackToolStripMenuItem.Name = "BlackToolStripMenuItem"
        resources.ApplyResources(Me.BlackToolStripMenuItem, "BlackToolStripMenuItem")
        '
        'DarkGrayToolStripMenuItem
        '
        Me.DarkGrayToolStripMenuItem.BackColor = System.Drawing.Color.DimGray
        Me.DarkGrayToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.DarkGrayToolStripMenuItem.Name = "DarkGrayToolStripMenuItem"
        resources.ApplyResources(Me.DarkGrayToolStripMenuItem, "DarkGrayToolStripMenuItem")
        '
        'GrayToolStripMenuItem
        '
        Me.GrayToolStripMenuItem.BackColor = System.Drawing.Color.Gray
        Me.GrayToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.GrayToolStripMenuItem.Name = "GrayToolStripMenuItem"
        resources.ApplyResources(Me.GrayToolStripMenuItem, "GrayToolStripMenuItem")
        '
        'DarkBlueToolStripMenuItem
        '
        Me.DarkBlueToolStripMenuItem.BackColor = System.Drawing.Color.DarkBlue
        Me.DarkBlueToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.DarkBlueToolStripMenuItem.Name = "DarkBlueToolStripMenuItem"
        resources.ApplyResources(Me.DarkBlueToolStripMenuItem, "DarkBlueToolStripMenuItem")
        '
        'BlueToolStripMenuItem
        '
        Me.BlueToolStripMenuItem.BackColor = System.Drawing.Color.Blue
        Me.BlueToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.BlueToolStripMenuItem.Name = "BlueToolStripMenuItem"
        resources.ApplyResources(Me.BlueToolStripMenuItem, "BlueToolStripMenuItem")
        '
        'RedToolStripMenuItem
        '
        Me.RedToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.RedToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.RedToolStripMenuItem.Name = "RedToolStripMenuItem"
        resources.ApplyResources(Me.RedToolStripMenuItem, "RedToolStripMenuItem")
        '
        'PurpleToolStripMenuItem
        '
        Me.PurpleToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PurpleToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.PurpleToolStripMenuItem.Name = "PurpleToolStripMenuItem"
        resources.ApplyResources(Me.PurpleToolStripMenuItem, "PurpleToolStripMenuItem")
        '
        'GreenToolStripMenuItem
        '
        Me.GreenToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GreenToolStripMenuItem.Name = "GreenToolStripMenuItem"
        resources.ApplyResources(Me.GreenToolStripMenuItem, "GreenToolStripMenuItem")
        '
        'LightBlueToolStripMenuItem
        '
        Me.LightBlueToolStripMenuItem.BackColor = System.Drawing.Color.Cyan
        Me.LightBlueToolStripMenuItem.Name = "LightBlueToolStripMenuItem"
        resources.ApplyResources(Me.LightBlueToolStripMenuItem, "LightBlueToolStripMenuItem")
        '
        'YellowToolStripMenuItem
        '
        Me.YellowToolStripMenuItem.BackColor = System.Drawing.Color.Yellow
        Me.YellowToolStripMenuItem.Name = "YellowToolStripMenuItem"
        resources.ApplyResources(Me.YellowToolStripMenuItem, "YellowToolStripMenuItem")
        '
        'LightGrayToolStripMenuItem
        '
        Me.LightGrayToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LightGrayToolStripMenuItem.Name = "LightGrayToolStripMenuItem"
        resources.ApplyResources(Me.LightGrayToolStripMenuItem, "LightGrayToolStripMenuItem")
        '
        'WhiteToolStripMenuItem
        '
        Me.WhiteToolStripMenuItem.Name = "WhiteToolStripMenuItem"
        resources.ApplyResources(Me.WhiteToolStripMenuItem, "WhiteToolStripMenuItem")
        '
        'AnnoOpacity
        '
        Me.AnnoOpacity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnnoOpacity_100, Me.AnnoOpacity_75, Me.AnnoOpacity_50, Me.AnnoOpacity_25, Me.AnnoOpacity_10, Me.CustomToolStripMenuItem})
        resources.ApplyResources(Me.AnnoOpacity, "AnnoOpacity")
        Me.AnnoOpacity.Name = "AnnoOpacity"
        '
        'AnnoOpacity_100
        '
        Me.AnnoOpacity_100.Name = "AnnoOpacity_100"
        resources.ApplyResources(Me.AnnoOpacity_100, "AnnoOpacity_100")
        '
        'AnnoOpacity_75
        '
        Me.AnnoOpacity_75.Name = "AnnoOpacity_75"
        resources.ApplyResources(Me.AnnoOpacity_75, "AnnoOpacity_75")
        '
        'AnnoOpacity_50
        '
        Me.AnnoOpacity_50.Name = "AnnoOpacity_50"
        resources.ApplyResources(Me.AnnoOpacity_50, "AnnoOpacity_50")
        '
        'AnnoOpacity_25
        '
        Me.AnnoOpacity_25.Name = "AnnoOpacity_25"
        resources.ApplyResources(Me.AnnoOpacity_25, "AnnoOpacity_25")
        '
        'AnnoOpacity_10
        '
        Me.AnnoOpacity_10.Name = "AnnoOpacity_10"
        resources.ApplyResources(Me.AnnoOpacity_10, "AnnoOpacity_10")
        '
        'CustomToolStripMenuItem
        '
        Me.CustomToolStripMenuItem.Name = "CustomToolStripMenuItem"
        resources.ApplyResources(Me.CustomToolStripMenuItem, "CustomToolStripMenuItem")
        '
        'AnnoDelete
        '
        resources.ApplyResources(Me.AnnoDelete, "AnnoDelete")
        Me.AnnoDelete.Image = Global.JalneVan.My.Resources.Resources.FB_Anno_Delete_16
        Me.AnnoDelete.Name = "AnnoDelete"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'AnnoRedact
        '
        Me.AnnoRedact.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnnoRedact, "AnnoRedact")
        Me.AnnoRedact.Name = "AnnoRedact"
        '
        'AnnoRect
        '
        Me.AnnoRect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnnoRect, "AnnoRect")
        Me.AnnoRect.Name = "AnnoRect"
        '
        'AnnoCircle
        '
        Me.AnnoCircle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnnoCircle, "AnnoCircle")
        Me.AnnoCircle.Name = "AnnoCircle"
        '
        'AnoHighlight
        '
        Me.AnoHighlight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnoHighlight, "AnoHighlight")
        Me.AnoHighlight.Name = "AnoHighlight"
        '
        'AnnoFreehand
        '
        Me.AnnoFreehand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnnoFreehand, "AnnoFreehand")
        Me.AnnoFreehand.Name = "AnnoFreehand"
        '
        'AnnoText
        '
        Me.AnnoText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnnoText, "AnnoText")
        Me.AnnoText.Name = "AnnoText"
        '
        'AnnoSticky
        '
        Me.AnnoSticky.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.AnnoSticky, "AnnoSticky")
        Me.AnnoSticky.Name = "AnnoSticky"
        '
        'AnnoStamp
        '
        Me.AnnoStamp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AnnoStamp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestStampToolStripMenuItem})
        resources.ApplyResources(Me.AnnoStamp, "AnnoStamp")
        Me.AnnoStamp.Name = "AnnoStamp"
        '
        'TestStampToolStripMenuItem
        '
        Me.TestStampToolStripMenuItem.Name = "TestStampToolStripMenuItem"
        resources.ApplyResources(Me.TestStampToolStripMenuItem, "TestStampToolStripMenuItem")
        Me.TestStampToolStripMenuItem.Tag = "D:\Zalverel\Source\_Data\workstation\documents\stamps\1.bmp"
        '
        'pnlOpacity
        '
        resources.ApplyResources(Me.pnlOpacity, "pnlOpacity")
        Me.pnlOpacity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOpacity.Controls.Add(Me.tkbOpacity)
        Me.pnlOpacity.Controls.Add(Me.lblOpacity)
        Me.pnlOpacity.Name = "pnlOpacity"
        '
        'tkbOpacity
        '
        resources.ApplyResources(Me.tkbOpacity, "tkbOpacity")
        Me.tkbOpacity.LargeChange = 10
        Me.tkbOpacity.Maximum = 100
        Me.tkbOpacity.Name = "tkbOpacity"
        Me.tkbOpacity.TickFrequency = 10
        '
        'lblOpacity
        '
        Me.lblOpacity.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblOpacity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblOpacity, "lblOpacity")
        Me.lblOpacity.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblOpacity.Name = "lblOpacity"
        '
        'mnuSelectedInfo
        '
        Me.mnuSelectedInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectedInfoCopy, Me.mnuSelectedInfoGlobal, Me.mnuSelectedInfoProjects})
        Me.mnuSelectedInfo.Name = "mnuSelectedInfo"
        resources.ApplyResources(Me.mnuSelectedInfo, "mnuSelectedInfo")
        '
        'mnuSelectedInfoCopy
        '
        Me.mnuSelectedInfoCopy.Name = "mnuSelectedInfoCopy"
        resources.ApplyResources(Me.mnuSelectedInfoCopy, "mnuSelectedInfoCopy")
        '
        'mnuSelectedInfoGlobal
        '
        Me.mnuSelectedInfoGlobal.Name = "mnuSelectedInfoGlobal"
        resources.ApplyResources(Me.mnuSelectedInfoGlobal, "mnuSelectedInfoGlobal")
        '
        'mnuSelectedInfoProjects
        '
        Me.mnuSelectedInfoProjects.Name = "mnuSelectedInfoProjects"
        resources.ApplyResources(Me.mnuSelectedInfoProjects, "mnuSelectedInfoProjects")
        '
        'mnuDocSigAdmin
        '
        Me.mnuDocSigAdmin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDocSigRemove})
        Me.mnuDocSigAdmin.Name = "mnuDocSigAdmin"
        resources.ApplyResources(Me.mnuDocSigAdmin, "mnuDocSigAdmin")
        '
        'mnuDocSigRemove
        '
        Me.mnuDocSigRemove.Name = "mnuDocSigRemove"
        resources.ApplyResources(Me.mnuDocSigRemove, "mnuDocSigRemove")
        '
        'pnlCustom
        '
        resources.ApplyResources(Me.pnlCustom, "pnlCustom")
        Me.pnlCustom.Name = "pnlCustom"
        '
        'mnuRev
        '
        Me.mnuRev.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRevDescription})
        Me.mnuRev.Name = "mnuRev"
        resources.ApplyResources(Me.mnuRev, "mnuRev")
        '
        'mnuRevDescription
        '
        Me.mnuRevDescription.Name = "mnuRevDescription"
        resources.ApplyResources(Me.mnuRevDescription, "mnuRevDescription")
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
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'tmrShowDoc
        '
        Me.tmrShowDoc.Interval = 250
        '
        'pnlContent
        '
        Me.pnlContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlContent.Controls.Add(Me.SplitView)
        resources.ApplyResources(Me.pnlContent, "pnlContent")
        Me.pnlContent.Name = "pnlContent"
        '
        'SplitView
        '
        resources.ApplyResources(Me.SplitView, "SplitView")
        Me.SplitView.Name = "SplitView"
        '
        'SplitView.Panel1
        '
        Me.SplitView.Panel1.Controls.Add(Me.pnlZoomBar1)
        '
        'SplitView.Panel2
        '
        Me.SplitView.Panel2.Controls.Add(Me.pnlZoomBar2)
        '
        'pnlZoomBar1
        '
        Me.pnlZoomBar1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlZoomBar1.Controls.Add(Me.TrackBar1)
        resources.ApplyResources(Me.pnlZoomBar1, "pnlZoomBar1")
        Me.pnlZoomBar1.Name = "pnlZoomBar1"
        '
        'pnlZoomBar2
        '
        Me.pnlZoomBar2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlZoomBar2.Controls.Add(Me.TrackBar2)
        resources.ApplyResources(Me.pnlZoomBar2, "pnlZoomBar2")
        Me.pnlZoomBar2.Name = "pnlZoomBar2"
        '
        'SplitScreen
        '
        Me.SplitScreen.BackColor = System.Drawing.Color.White
        Me.SplitScreen.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        resources.ApplyResources(Me.SplitScreen, "SplitScreen")
        Me.SplitScreen.Name = "SplitScreen"
        '
        'SplitScreen.Panel1
        '
        Me.SplitScreen.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitScreen.Panel1.Controls.Add(Me.pnlContent)
        '
        'SplitScreen.Panel2
        '
        Me.SplitScreen.Panel2.Controls.Add(Me.SplitBottomLine)
        '
        'SplitBottomLine
        '
        resources.ApplyResources(Me.SplitBottomLine, "SplitBottomLine")
        Me.SplitBottomLine.Name = "SplitBottomLine"
        '
        'SplitBottomLine.Panel1
        '
        Me.SplitBottomLine.Panel1.Controls.Add(Me.pnlSplitBottom)
        '
        'SplitBottomLine.Panel2
        '
        Me.SplitBottomLine.Panel2.Controls.Add(Me.pnlSplitRelatedFiles)
        '
        'pnlSplitBottom
        '
        Me.pnlSplitBottom.Controls.Add(Me.SplitBottom)
        resources.ApplyResources(Me.pnlSplitBottom, "pnlSplitBottom")
        Me.pnlSplitBottom.Name = "pnlSplitBottom"
        '
        'SplitBottom
        '
        resources.ApplyResources(Me.SplitBottom, "SplitBottom")
        Me.SplitBottom.Name = "SplitBottom"
        '
        'SplitBottom.Panel1
        '
        Me.SplitBottom.Panel1.Controls.Add(Me.SplitNotesInfo)
        '
        'SplitBottom.Panel2
        '
        Me.SplitBottom.Panel2.Controls.Add(Me.SplitSigRevRel)
        '
        'SplitNotesInfo
        '
        resources.ApplyResources(Me.SplitNotesInfo, "SplitNotesInfo")
        Me.SplitNotesInfo.Name = "SplitNotesInfo"
        '
        'SplitNotesInfo.Panel1
        '
        Me.SplitNotesInfo.Panel1.Controls.Add(Me.pnlNotes)
        '
        'SplitNotesInfo.Panel2
        '
        Me.SplitNotesInfo.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitNotesInfo.Panel2.Controls.Add(Me.pnlDocInfo)
        Me.SplitNotesInfo.Panel2.Controls.Add(Me.picEditInfo)
        '
        'pnlNotes
        '
        Me.pnlNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNotes.Controls.Add(Me.picPrintNotes)
        Me.pnlNotes.Controls.Add(Me.picSaveNotes)
        Me.pnlNotes.Controls.Add(Me.txtDocNotes)
        Me.pnlNotes.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.pnlNotes, "pnlNotes")
        Me.pnlNotes.Name = "pnlNotes"
        '
        'picSaveNotes
        '
        resources.ApplyResources(Me.picSaveNotes, "picSaveNotes")
        Me.picSaveNotes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSaveNotes.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        Me.picSaveNotes.Name = "picSaveNotes"
        Me.picSaveNotes.TabStop = False
        '
        'txtDocNotes
        '
        Me.txtDocNotes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDocNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtDocNotes, "txtDocNotes")
        Me.txtDocNotes.Name = "txtDocNotes"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'pnlDocInfo
        '
        Me.pnlDocInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDocInfo.Controls.Add(Me.picSaveFullText)
        Me.pnlDocInfo.Controls.Add(Me.TabControl1)
        Me.pnlDocInfo.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.pnlDocInfo, "pnlDocInfo")
        Me.pnlDocInfo.Name = "pnlDocInfo"
        '
        'picSaveFullText
        '
        resources.ApplyResources(Me.picSaveFullText, "picSaveFullText")
        Me.picSaveFullText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSaveFullText.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        Me.picSaveFullText.Name = "picSaveFullText"
        Me.picSaveFullText.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lvInfo)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lvInfo
        '
        resources.ApplyResources(Me.lvInfo, "lvInfo")
        Me.lvInfo.FullRowSelect = True
        Me.lvInfo.HideSelection = False
        Me.lvInfo.MultiSelect = False
        Me.lvInfo.Name = "lvInfo"
        Me.lvInfo.ShowGroups = False
        Me.lvInfo.UseCompatibleStateImageBehavior = False
        Me.lvInfo.View = System.Windows.Forms.View.Details
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.rtfFullText)
        Me.TabPage2.Controls.Add(Me.txtFullText)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'rtfFullText
        '
        Me.rtfFullText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtfFullText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.rtfFullText, "rtfFullText")
        Me.rtfFullText.Name = "rtfFullText"
        '
        'txtFullText
        '
        Me.txtFullText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtFullText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtFullText, "txtFullText")
        Me.txtFullText.Name = "txtFullText"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'picEditInfo
        '
        resources.ApplyResources(Me.picEditInfo, "picEditInfo")
        Me.picEditInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picEditInfo.Name = "picEditInfo"
        Me.picEditInfo.TabStop = False
        '
        'pnlSplitRelatedFiles
        '
        resources.ApplyResources(Me.pnlSplitRelatedFiles, "pnlSplitRelatedFiles")
        Me.pnlSplitRelatedFiles.Name = "pnlSplitRelatedFiles"
        '
        'pnlRecordNotification
        '
        Me.pnlRecordNotification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRecordNotification.Controls.Add(Me.lblRecordNotificationID)
        Me.pnlRecordNotification.Controls.Add(Me.RecordNotificationLabel)
        Me.pnlRecordNotification.Controls.Add(Me.pnlRNStandard)
        resources.ApplyResources(Me.pnlRecordNotification, "pnlRecordNotification")
        Me.pnlRecordNotification.Name = "pnlRecordNotification"
        '
        'lblRecordNotificationID
        '
        resources.ApplyResources(Me.lblRecordNotificationID, "lblRecordNotificationID")
        Me.lblRecordNotificationID.Name = "lblRecordNotificationID"
        '
        'RecordNotificationLabel
        '
        resources.ApplyResources(Me.RecordNotificationLabel, "RecordNotificationLabel")
        Me.RecordNotificationLabel.Name = "RecordNotificationLabel"
        '
        'pnlRNStandard
        '
        Me.pnlRNStandard.Controls.Add(Me.btnDismissRN)
        Me.pnlRNStandard.Controls.Add(Me.btnApproveRN)
        resources.ApplyResources(Me.pnlRNStandard, "pnlRNStandard")
        Me.pnlRNStandard.Name = "pnlRNStandard"
        '
        'DocumentViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitScreen)
        Me.Controls.Add(Me.pnlCustom)
        Me.Controls.Add(Me.pnlOpacity)
        Me.Controls.Add(Me.pnlProgress)
        Me.Controls.Add(Me.pnlPlugins)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pnlRecordNotification)
        Me.Controls.Add(Me.pnlWorkflow)
        Me.Controls.Add(Me.BottomToolStrip)
        Me.Controls.Add(Me.AnnotationToolStrip)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "DocumentViewer"
        Me.SplitSigRevRel.Panel1.ResumeLayout(False)
        Me.SplitSigRevRel.Panel2.ResumeLayout(False)
        CType(Me.SplitSigRevRel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitSigRevRel.ResumeLayout(False)
        Me.SplitSigRev.Panel1.ResumeLayout(False)
        Me.SplitSigRev.Panel2.ResumeLayout(False)
        CType(Me.SplitSigRev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitSigRev.ResumeLayout(False)
        Me.pnlDocumentSignatures.ResumeLayout(False)
        Me.pnlDocumentSignatures.PerformLayout()
        Me.pnlDocSig.ResumeLayout(False)
        Me.pnlDocSig.PerformLayout()
        CType(Me.picDocSig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDocSigClose.ResumeLayout(False)
        Me.pnlDocSigClose.PerformLayout()
        CType(Me.picDocSigClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUnsignImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSignImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDocumentRevisions.ResumeLayout(False)
        Me.pnlRelatedDocuments.ResumeLayout(False)
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVisualWorkflow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrintNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlProgress.PerformLayout()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlWorkflow.ResumeLayout(False)
        Me.pnlWorkflow.PerformLayout()
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        Me.pnlStandard.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.BottomToolStrip.ResumeLayout(False)
        Me.BottomToolStrip.PerformLayout()
        Me.AnnotationToolStrip.ResumeLayout(False)
        Me.AnnotationToolStrip.PerformLayout()
        Me.pnlOpacity.ResumeLayout(False)
        Me.pnlOpacity.PerformLayout()
        CType(Me.tkbOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuSelectedInfo.ResumeLayout(False)
        Me.mnuDocSigAdmin.ResumeLayout(False)
        Me.mnuRev.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        Me.SplitView.Panel1.ResumeLayout(False)
        Me.SplitView.Panel2.ResumeLayout(False)
        CType(Me.SplitView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitView.ResumeLayout(False)
        Me.pnlZoomBar1.ResumeLayout(False)
        Me.pnlZoomBar1.PerformLayout()
        Me.pnlZoomBar2.ResumeLayout(False)
        Me.pnlZoomBar2.PerformLayout()
        Me.SplitScreen.Panel1.ResumeLayout(False)
        Me.SplitScreen.Panel2.ResumeLayout(False)
        CType(Me.SplitScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitScreen.ResumeLayout(False)
        Me.SplitBottomLine.Panel1.ResumeLayout(False)
        Me.SplitBottomLine.Panel2.ResumeLayout(False)
        CType(Me.SplitBottomLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitBottomLine.ResumeLayout(False)
        Me.pnlSplitBottom.ResumeLayout(False)
        Me.SplitBottom.Panel1.ResumeLayout(False)
        Me.SplitBottom.Panel2.ResumeLayout(False)
        CType(Me.SplitBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitBottom.ResumeLayout(False)
        Me.SplitNotesInfo.Panel1.ResumeLayout(False)
        Me.SplitNotesInfo.Panel2.ResumeLayout(False)
        Me.SplitNotesInfo.Panel2.PerformLayout()
        CType(Me.SplitNotesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitNotesInfo.ResumeLayout(False)
        Me.pnlNotes.ResumeLayout(False)
        Me.pnlNotes.PerformLayout()
        CType(Me.picSaveNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDocInfo.ResumeLayout(False)
        Me.pnlDocInfo.PerformLayout()
        CType(Me.picSaveFullText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.picEditInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecordNotification.ResumeLayout(False)
        Me.pnlRecordNotification.PerformLayout()
        Me.pnlRNStandard.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
