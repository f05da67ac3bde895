Namespace Viewers
Partial Class FileViewer
    Inherits JalneVan.Viewers.BaseViewer

    Friend WithEvents ToolStripInput As System.Windows.Forms.ToolStrip
    Friend WithEvents btnMulti As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents BottomToolStrip As ToolStrip
    Friend WithEvents btnPanelFile As ToolStripButton
    Friend WithEvents btnPanelEdit As ToolStripButton
    Friend WithEvents btnPanelNotes As ToolStripButton
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents btnPanelClose As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents splitPanelEdit As ToolStripSeparator
    Friend WithEvents splitPanelNotes As ToolStripSeparator
    Friend WithEvents btnScan As ToolStripSplitButton
    Friend WithEvents ScanWithDialogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ScanWithoutDialogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents SelectScannerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents SepInput As ToolStripSeparator
    Friend WithEvents SepOutput As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEforms As ToolStripDropDownButton
    Friend WithEvents btnEformsEform As ToolStripMenuItem
    Friend WithEvents btnEformsProcess As ToolStripMenuItem
    Friend WithEvents ScannerSettingsVRSOnlyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuPage As ContextMenuStrip
    Friend WithEvents mnuPageReload As ToolStripMenuItem
    Friend WithEvents mnuPageDelete As ToolStripMenuItem
    Friend WithEvents mnuPageOpen As ToolStripMenuItem
    Friend WithEvents mnuPageBar1 As ToolStripSeparator
    Friend WithEvents btnImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEMail As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnEmailNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEmailZipped As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExport As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnExportNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As ContextMenuStrip
    Friend WithEvents mnuSep As ContextMenuStrip
    Friend WithEvents mnuDiv As ContextMenuStrip
    Friend WithEvents mnuFileAddDocument As ToolStripMenuItem
    Friend WithEvents mnuSepAddDocument As ToolStripMenuItem
    Friend WithEvents mnuDivAddDocument As ToolStripMenuItem
    Friend WithEvents mnuPageProperties As ToolStripMenuItem
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmrShowData As System.Windows.Forms.Timer
    Friend WithEvents mnuTop As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTopAddFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageRescan As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
