Namespace Viewers
Partial Class FileViewer
    Inherits BaseViewer
    Implements JalneVan.Interfaces.Viewers.iFileViewer

    Friend WithEvents mnuFileWorkflow As ToolStripMenuItem
    Friend WithEvents mnuFileWorkflowOverdue As ToolStripMenuItem
    Friend WithEvents mnuFileWorkflowAll As ToolStripMenuItem
    Friend WithEvents mnuFileWorkflowCurrent As ToolStripMenuItem
    Friend WithEvents mnuFileWorkflowBar As ToolStripSeparator
    Friend WithEvents mnuPageWorkflowBar As ToolStripSeparator
    Friend WithEvents mnuPageWorkflow As ToolStripMenuItem
    Friend WithEvents mnuPageWorkflowOverdue As ToolStripMenuItem
    Friend WithEvents mnuPageWorkflowAll As ToolStripMenuItem
    Friend WithEvents mnuPageWorkflowCurrent As ToolStripMenuItem
    Friend WithEvents btnSearch As ToolStripButton
    Friend WithEvents splitPanelUnindexed As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExportZipped As ToolStripMenuItem
    Friend WithEvents mnuFileRemove As ToolStripMenuItem
    Friend WithEvents mnuUnindexed As ContextMenuStrip
    Friend WithEvents mnuUnindexedDelete As ToolStripMenuItem
    Friend WithEvents PreviewPagesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuFileClilpboard As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents mnuPageDocumentActivityReport As ToolStripMenuItem
    Friend WithEvents mnuFileActivityReport As ToolStripMenuItem
    Friend WithEvents pnlFileViewer As Windows.Forms.Panel
    Friend WithEvents pnlTreeViewContainer As Panel
    Friend WithEvents pnlDetails As Panel
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents picSaveFile As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlNotes As Panel
    Friend WithEvents picPrintNotes As PictureBox
    Friend WithEvents picSaveNotes As PictureBox
    Friend WithEvents txtFileNotes As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents mnuTopRefresh As ToolStripMenuItem
    Friend WithEvents mnuComplianceDetails As ToolStripMenuItem
    Friend WithEvents RMBar As ToolStripSeparator
    Friend WithEvents mnuDeclareRecords As ToolStripMenuItem
    Friend WithEvents mnuUnDeclareRecords As ToolStripMenuItem
    Friend WithEvents mnuApplyHold As ToolStripMenuItem
    Friend WithEvents mnuRemoveHold As ToolStripMenuItem
    Friend WithEvents mnuFileWorkflowIncomplete As ToolStripMenuItem
    Friend WithEvents mnuPageWorkflowIncomplete As ToolStripMenuItem
    Friend WithEvents mnuFileLock As ToolStripMenuItem
    Friend WithEvents mnuFileUnlock As ToolStripMenuItem
    Friend WithEvents mnuSubdiv As ContextMenuStrip
    Friend WithEvents mnuSubdivChange As ToolStripMenuItem
    Friend WithEvents mnuLockSubdivider As ToolStripMenuItem
    Friend WithEvents mnuUnlockSubdivider As ToolStripMenuItem
    Friend WithEvents mnuPageWorkflowSystemSteps As ToolStripMenuItem
    Friend WithEvents mnuFileWorkflowSystemSteps As ToolStripMenuItem
End Class
End Namespace
