Namespace Viewers

Partial Class DocumentViewer
    Inherits BaseViewer

    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomHeight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRotateLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRotateRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnViewModeZoom As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnViewModePan As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnViewModeAnnotation As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblMousePosition As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnShowHideAnnotation As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrWebStart As System.Windows.Forms.Timer
    Friend WithEvents BottomToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPanelDocument As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanelNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblDocID As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tmrStatusClear As System.Windows.Forms.Timer
    Friend WithEvents btnPanelInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanelSig As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanelRev As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanelClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitPanelNotes As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitPanelInfo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitPanelSig As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitPanelRev As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSplitHorizontal As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSplitVertical As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblError As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

#Region " Workflow User Control "

    Friend WithEvents pnlWorkflow As System.Windows.Forms.Panel
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents pnlStandard As System.Windows.Forms.Panel

    Friend WithEvents pnlTasks As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblNoTasks As System.Windows.Forms.Label

    Friend WithEvents pnlPlugins As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents splitPanelPlugins As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPanelPlugins As System.Windows.Forms.ToolStripButton

    Friend WithEvents btnWorkflow As System.Windows.Forms.ToolStripDropDownButton

#End Region

End Class

End Namespace
