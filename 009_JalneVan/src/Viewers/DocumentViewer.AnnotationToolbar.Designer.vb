Namespace Viewers
Partial Class DocumentViewer
    Inherits BaseViewer
    Implements Interfaces.Viewers.iDocumentViewer
    Implements Interfaces.Viewers.iViewerEvents

    Friend WithEvents btnWorkflowRoute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnWorkflowUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents btnShowHideOverlay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrShowData As System.Windows.Forms.Timer
    Friend WithEvents tmrFlags As System.Windows.Forms.Timer
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEmail As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnEmailNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEmailZipped As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnoColor As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BlackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkGrayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkBlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurpleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LightBlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YellowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LightGrayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoOpacity As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AnnoOpacity_100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoOpacity_75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoOpacity_50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoOpacity_25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoOpacity_10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnoDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnnoRedact As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnoRect As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnoCircle As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnoHighlight As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnoFreehand As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnoText As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnoStamp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TestStampToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnotationToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents pnlOpacity As System.Windows.Forms.Panel
    Friend WithEvents tkbOpacity As System.Windows.Forms.TrackBar
    Friend WithEvents CustomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblOpacity As Label
End Class
End Namespace
