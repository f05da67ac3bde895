Namespace UI.Forms
Partial Class frmCombineTemplateSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCombineTemplateSetup))
        Me.DocViewToolBar_ZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.DocViewToolBar_FitWidth = New System.Windows.Forms.ToolStripButton()
        Me.DocViewToolBar_ZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.DocViewToolBar_FitHeight = New System.Windows.Forms.ToolStripButton()
        Me.mnuSelectScanner = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnImport = New System.Windows.Forms.ToolStripButton()
        Me.mnuSetZone = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DovViewToolBar_RotateLeft = New System.Windows.Forms.ToolStripButton()
        Me.mnuAssignThisWord = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDrawBar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuIncludeThisWord = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DocViewToolBar_RotateRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SeparatorMatchingValue = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlControlFields = New System.Windows.Forms.Panel()
        Me.pnlMatchingType = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radZonalKeyWord = New System.Windows.Forms.RadioButton()
        Me.radKeywordOnly = New System.Windows.Forms.RadioButton()
        Me.TLHover = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHover = New System.Windows.Forms.Label()
        Me.lblFieldName = New System.Windows.Forms.Label()
        Me.DocView1 = New JalneVan.Viewers.DocView()
        Me.DocViewToolBar = New System.Windows.Forms.ToolStrip()
        Me.btnScan = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnuScanWithDialog = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSaveAndClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDimension = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.prgStatus = New System.Windows.Forms.ProgressBar()
        Me.mnuExcludeThisWord = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigureZone = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlMatchingType.SuspendLayout()
        Me.TLHover.SuspendLayout()
        Me.DocViewToolBar.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'DocViewToolBar_ZoomOut
        '
        Me.DocViewToolBar_ZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DocViewToolBar_ZoomOut, "DocViewToolBar_ZoomOut")
        Me.DocViewToolBar_ZoomOut.Name = "DocViewToolBar_ZoomOut"
        '
        'DocViewToolBar_FitWidth
        '
        Me.DocViewToolBar_FitWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DocViewToolBar_FitWidth, "DocViewToolBar_FitWidth")
        Me.DocViewToolBar_FitWidth.Name = "DocViewToolBar_FitWidth"
        '
        'DocViewToolBar_ZoomIn
        '
        Me.DocViewToolBar_ZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DocViewToolBar_ZoomIn, "DocViewToolBar_ZoomIn")
        Me.DocViewToolBar_ZoomIn.Name = "DocViewToolBar_ZoomIn"
        '
        'DocViewToolBar_FitHeight
        '
        Me.DocViewToolBar_FitHeight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DocViewToolBar_FitHeight, "DocViewToolBar_FitHeight")
        Me.DocViewToolBar_FitHeight.Name = "DocViewToolBar_FitHeight"
        '
        'mnuSelectScanner
        '
        resources.ApplyResources(Me.mnuSelectScanner, "mnuSelectScanner")
        Me.mnuSelectScanner.Name = "mnuSelectScanner"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        '
        'mnuSetZone
        '
        Me.mnuSetZone.Name = "mnuTestTemplate"
        resources.ApplyResources(Me.mnuSetZone, "mnuSetZone")
        '
        'DovViewToolBar_RotateLeft
        '
        Me.DovViewToolBar_RotateLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DovViewToolBar_RotateLeft, "DovViewToolBar_RotateLeft")
        Me.DovViewToolBar_RotateLeft.Name = "DovViewToolBar_RotateLeft"
        '
        'mnuAssignThisWord
        '
        Me.mnuAssignThisWord.Name = "mnuTestTemplate"
        resources.ApplyResources(Me.mnuAssignThisWord, "mnuAssignThisWord")
        '
        'mnuDrawBar
        '
        Me.mnuDrawBar.Name = "mnuTestTemplate"
        resources.ApplyResources(Me.mnuDrawBar, "mnuDrawBar")
        '
        'mnuIncludeThisWord
        '
        Me.mnuIncludeThisWord.Name = "mnuTestTemplate"
        resources.ApplyResources(Me.mnuIncludeThisWord, "mnuIncludeThisWord")
        '
        'DocViewToolBar_RotateRight
        '
        Me.DocViewToolBar_RotateRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DocViewToolBar_RotateRight, "DocViewToolBar_RotateRight")
        Me.DocViewToolBar_RotateRight.Name = "DocViewToolBar_RotateRight"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 10
        '
        'SeparatorMatchingValue
        '
        Me.SeparatorMatchingValue.Name = "SeparatorMatchingValue"
        resources.ApplyResources(Me.SeparatorMatchingValue, "SeparatorMatchingValue")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlControlFields)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlMatchingType)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TLHover)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DocView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DocViewToolBar)
        '
        'pnlControlFields
        '
        resources.ApplyResources(Me.pnlControlFields, "pnlControlFields")
        Me.pnlControlFields.BackColor = System.Drawing.SystemColors.Control
        Me.pnlControlFields.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlControlFields.Name = "pnlControlFields"
        '
        'pnlMatchingType
        '
        Me.pnlMatchingType.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMatchingType.Controls.Add(Me.Label1)
        Me.pnlMatchingType.Controls.Add(Me.radZonalKeyWord)
        Me.pnlMatchingType.Controls.Add(Me.radKeywordOnly)
        resources.ApplyResources(Me.pnlMatchingType, "pnlMatchingType")
        Me.pnlMatchingType.Name = "pnlMatchingType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'radZonalKeyWord
        '
        resources.ApplyResources(Me.radZonalKeyWord, "radZonalKeyWord")
        Me.radZonalKeyWord.Name = "radZonalKeyWord"
        Me.radZonalKeyWord.TabStop = True
        Me.radZonalKeyWord.UseVisualStyleBackColor = True
        '
        'radKeywordOnly
        '
        resources.ApplyResources(Me.radKeywordOnly, "radKeywordOnly")
        Me.radKeywordOnly.Name = "radKeywordOnly"
        Me.radKeywordOnly.TabStop = True
        Me.radKeywordOnly.UseVisualStyleBackColor = True
        '
        'TLHover
        '
        resources.ApplyResources(Me.TLHover, "TLHover")
        Me.TLHover.BackColor = System.Drawing.Color.Transparent
        Me.TLHover.Controls.Add(Me.lblHover, 0, 1)
        Me.TLHover.Controls.Add(Me.lblFieldName, 0, 0)
        Me.TLHover.Name = "TLHover"
        '
        'lblHover
        '
        resources.ApplyResources(Me.lblHover, "lblHover")
        Me.lblHover.BackColor = System.Drawing.Color.Transparent
        Me.lblHover.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHover.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblHover.Name = "lblHover"
        '
        'lblFieldName
        '
        resources.ApplyResources(Me.lblFieldName, "lblFieldName")
        Me.lblFieldName.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lblFieldName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFieldName.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblFieldName.Name = "lblFieldName"
        '
        'DocView1
        '
        Me.DocView1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.DocView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DocView1.CurrentAnnotation = Nothing
        Me.DocView1.CurrentPage = 1
        Me.DocView1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.DocView1, "DocView1")
        Me.DocView1.Document = Nothing
        Me.DocView1.DownloadThreshold = 0
        Me.DocView1.FileName = ""
        Me.DocView1.FocusOnHover = False
        Me.DocView1.FullTextTerms = ""
        Me.DocView1.HighlightWords = True
        Me.DocView1.InitZoom = FBEnumerations.ZoomMode.ZoomToWidth
        Me.DocView1.InitZoomToWidth = True
        Me.DocView1.Name = "DocView1"
        Me.DocView1.Project = Nothing
        Me.DocView1.ShowAnnotations = True
        Me.DocView1.ShowOverlay = True
        Me.DocView1.ShowResizer = True
        Me.DocView1.ShowViewerGuide = False
        Me.DocView1.TabStop = False
        Me.DocView1.ViewMode = FBEnumerations.ViewModeEnum.Zoom
        '
        'DocViewToolBar
        '
        Me.DocViewToolBar.BackColor = System.Drawing.SystemColors.Control
        Me.DocViewToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.DocViewToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnScan, Me.ToolStripSeparator1, Me.btnImport, Me.ToolStripSeparator8, Me.DocViewToolBar_ZoomIn, Me.DocViewToolBar_ZoomOut, Me.DocViewToolBar_FitWidth, Me.DocViewToolBar_FitHeight, Me.ToolStripSeparator3, Me.DovViewToolBar_RotateLeft, Me.DocViewToolBar_RotateRight, Me.SeparatorMatchingValue, Me.btnSaveAndClose, Me.ToolStripSeparator5, Me.btnSave})
        resources.ApplyResources(Me.DocViewToolBar, "DocViewToolBar")
        Me.DocViewToolBar.Name = "DocViewToolBar"
        Me.DocViewToolBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnScan
        '
        Me.btnScan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScanWithDialog, Me.ToolStripSeparator2, Me.mnuSelectScanner})
        resources.ApplyResources(Me.btnScan, "btnScan")
        Me.btnScan.Name = "btnScan"
        '
        'mnuScanWithDialog
        '
        Me.mnuScanWithDialog.Checked = True
        Me.mnuScanWithDialog.CheckOnClick = True
        Me.mnuScanWithDialog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuScanWithDialog.Name = "mnuScanWithDialog"
        resources.ApplyResources(Me.mnuScanWithDialog, "mnuScanWithDialog")
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.btnSaveAndClose, "btnSaveAndClose")
        Me.btnSaveAndClose.Image = Global.JalneVan.My.Resources.Resources.btnSaveClose_Image
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'btnSave
        '
        Me.btnSave.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Image = Global.JalneVan.My.Resources.Resources.btnSave_Image
        Me.btnSave.Name = "btnSave"
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblStatus, Me.lblDimension})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.Spring = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblStatus.Name = "lblStatus"
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Spring = True
        '
        'lblDimension
        '
        Me.lblDimension.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        resources.ApplyResources(Me.lblDimension, "lblDimension")
        Me.lblDimension.Name = "lblDimension"
        Me.lblDimension.Spring = True
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.Name = "lblProgress"
        '
        'pnlStatus
        '
        resources.ApplyResources(Me.pnlStatus, "pnlStatus")
        Me.pnlStatus.BackColor = System.Drawing.Color.White
        Me.pnlStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStatus.Controls.Add(Me.btnOk)
        Me.pnlStatus.Controls.Add(Me.lblProgress)
        Me.pnlStatus.Controls.Add(Me.btnCancel)
        Me.pnlStatus.Controls.Add(Me.prgStatus)
        Me.pnlStatus.Name = "pnlStatus"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'prgStatus
        '
        resources.ApplyResources(Me.prgStatus, "prgStatus")
        Me.prgStatus.Name = "prgStatus"
        '
        'mnuExcludeThisWord
        '
        Me.mnuExcludeThisWord.Name = "mnuTestTemplate"
        resources.ApplyResources(Me.mnuExcludeThisWord, "mnuExcludeThisWord")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Checked = True
        Me.ToolStripMenuItem1.CheckOnClick = True
        Me.ToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'mnuConfigureZone
        '
        Me.mnuConfigureZone.Name = "mnuTestTemplate"
        resources.ApplyResources(Me.mnuConfigureZone, "mnuConfigureZone")
        '
        'frmCombineTemplateSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "frmCombineTemplateSetup"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlMatchingType.ResumeLayout(False)
        Me.pnlMatchingType.PerformLayout()
        Me.TLHover.ResumeLayout(False)
        Me.TLHover.PerformLayout()
        Me.DocViewToolBar.ResumeLayout(False)
        Me.DocViewToolBar.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DocViewToolBar_ZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents DocViewToolBar_FitWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents DocViewToolBar_ZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents DocViewToolBar_FitHeight As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSelectScanner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSetZone As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DovViewToolBar_RotateLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAssignThisWord As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDrawBar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuIncludeThisWord As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DocViewToolBar_RotateRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SeparatorMatchingValue As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlControlFields As System.Windows.Forms.Panel
    Friend WithEvents TLHover As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblHover As System.Windows.Forms.Label
End Class
End Namespace
