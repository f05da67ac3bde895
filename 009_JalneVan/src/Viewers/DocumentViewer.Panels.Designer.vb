Namespace Viewers
Partial Class DocumentViewer
    Inherits JalneVan.Viewers.BaseViewer

    Friend WithEvents AnnoSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents mnuSelectedInfo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSelectedInfoCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedInfoGlobal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedInfoProjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDocSigAdmin As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDocSigRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents btnPanelRel As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitPanelRel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitPanelCustom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPanelCustom As System.Windows.Forms.ToolStripButton
    Public WithEvents pnlCustom As System.Windows.Forms.Panel
    Friend WithEvents tmrShowDoc As System.Windows.Forms.Timer
    Friend WithEvents mnuRev As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRevDescription As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEmailLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitScreen As System.Windows.Forms.SplitContainer
    Public WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents SplitView As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlZoomBar1 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents pnlZoomBar2 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents btnReject As BaseStyle_WFButton
    Friend WithEvents btnComplete As BaseStyle_WFButton
    Friend WithEvents btnReassign As BaseStyle_WFButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents workflowLabel As System.Windows.Forms.Label
    Friend WithEvents picVisualWorkflow As System.Windows.Forms.PictureBox
    Friend WithEvents pnl As Panel
    Friend WithEvents pnlRecordNotification As System.Windows.Forms.Panel
    Friend WithEvents lblRecordNotificationID As System.Windows.Forms.Label
    Friend WithEvents RecordNotificationLabel As System.Windows.Forms.Label
    Friend WithEvents pnlRNStandard As System.Windows.Forms.Panel
    Friend WithEvents btnDismissRN As BaseStyle_WFButton
    Friend WithEvents btnApproveRN As BaseStyle_WFButton
    Friend WithEvents SplitBottomLine As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlSplitBottom As System.Windows.Forms.Panel
    Friend WithEvents SplitBottom As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitNotesInfo As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlNotes As System.Windows.Forms.Panel
    Friend WithEvents picPrintNotes As System.Windows.Forms.PictureBox
    Friend WithEvents picSaveNotes As System.Windows.Forms.PictureBox
    Friend WithEvents txtDocNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlDocInfo As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As BaseStyle_TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lvInfo As System.Windows.Forms.ListView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents rtfFullText As System.Windows.Forms.RichTextBox
    Friend WithEvents txtFullText As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents picEditInfo As System.Windows.Forms.PictureBox
    Friend WithEvents SplitSigRevRel As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitSigRev As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlDocumentSignatures As System.Windows.Forms.Label
End Class
End Namespace
