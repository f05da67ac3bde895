Namespace Viewers
Partial Class FileViewer
    Inherits JalneVan.Viewers.BaseViewer

    Friend WithEvents mnuFileScan As ToolStripMenuItem
    Friend WithEvents mnuSepScan As ToolStripMenuItem
    Friend WithEvents mnuDivScan As ToolStripMenuItem
    Friend WithEvents mnuTopSearch As ToolStripMenuItem
    Friend WithEvents mnuSepChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepChangeBar As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDivChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDivChangeBar As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrFlags As System.Windows.Forms.Timer
    Friend WithEvents mnuMasterSheet As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMastersheetAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileAddSep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileAddDiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepAddDiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileChangeBar As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPageBar2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDivDelBar As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDivDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepDelBar As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSepDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrReindex As System.Windows.Forms.Timer
    Friend WithEvents mnuPageLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageUnlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageOCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDivOCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepOCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCopyURL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDivPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePasteCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePasteLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepPasteCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepPasteLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDivPasteCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDivPasteLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileChecklist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnWorkflow As ToolStripDropDownButton
	Friend WithEvents btnWorkflowRoute As ToolStripMenuItem
	Friend WithEvents btnWorkflowUser As ToolStripMenuItem
    Friend WithEvents mnuPageRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjects As ContextMenuStrip
    Friend WithEvents btnEmailLink As ToolStripMenuItem
    Friend WithEvents ScanForDocIDBarcodesToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
