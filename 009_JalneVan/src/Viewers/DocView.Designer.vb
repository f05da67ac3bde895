Namespace Viewers
Partial Class DocView
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(DocView))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstThumbs = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ViewPanel = New System.Windows.Forms.Panel()
        Me.picViewerGuide = New System.Windows.Forms.PictureBox()
        Me.pnlUnsupported = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblDocType = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lnkUnsupported_SaveDesc = New System.Windows.Forms.LinkLabel()
        Me.lnkUnsupported_Save = New System.Windows.Forms.LinkLabel()
        Me.lnkUnsupported_OpenDesc = New System.Windows.Forms.LinkLabel()
        Me.lnkUnsupported_Open = New System.Windows.Forms.LinkLabel()
        Me.btnUnsupported_Save = New System.Windows.Forms.Button()
        Me.btnUnsupported_Open = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.picWait = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picFocus = New System.Windows.Forms.PictureBox()
        Me.picResize = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrSmooth = New System.Windows.Forms.Timer(Me.components)
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ViewPanel.SuspendLayout()
        CType(Me.picViewerGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUnsupported.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFocus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picResize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstThumbs)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        '
        'lstThumbs
        '
        resources.ApplyResources(Me.lstThumbs, "lstThumbs")
        Me.lstThumbs.FullRowSelect = True
        Me.lstThumbs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstThumbs.HideSelection = False
        Me.lstThumbs.LargeImageList = Me.ImageList1
        Me.lstThumbs.Name = "lstThumbs"
        Me.lstThumbs.UseCompatibleStateImageBehavior = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.ViewPanel)
        Me.Panel2.Name = "Panel2"
        '
        'ViewPanel
        '
        resources.ApplyResources(Me.ViewPanel, "ViewPanel")
        Me.ViewPanel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ViewPanel.Controls.Add(Me.picViewerGuide)
        Me.ViewPanel.Controls.Add(Me.pnlUnsupported)
        Me.ViewPanel.Controls.Add(Me.RichTextBox1)
        Me.ViewPanel.Controls.Add(Me.picWait)
        Me.ViewPanel.Controls.Add(Me.PictureBox1)
        Me.ViewPanel.Controls.Add(Me.picFocus)
        Me.ViewPanel.Controls.Add(Me.picResize)
        Me.ViewPanel.Name = "ViewPanel"
        '
        'picViewerGuide
        '
        resources.ApplyResources(Me.picViewerGuide, "picViewerGuide")
        Me.picViewerGuide.BackColor = System.Drawing.Color.LightGray
        Me.picViewerGuide.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picViewerGuide.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.picViewerGuide.Name = "picViewerGuide"
        Me.picViewerGuide.TabStop = False
        '
        'pnlUnsupported
        '
        Me.pnlUnsupported.BackColor = System.Drawing.SystemColors.Window
        Me.pnlUnsupported.Controls.Add(Me.Panel1)
        Me.pnlUnsupported.Controls.Add(Me.lblDocType)
        Me.pnlUnsupported.Controls.Add(Me.Label1)
        Me.pnlUnsupported.Controls.Add(Me.TextBox1)
        Me.pnlUnsupported.Controls.Add(Me.lnkUnsupported_SaveDesc)
        Me.pnlUnsupported.Controls.Add(Me.lnkUnsupported_Save)
        Me.pnlUnsupported.Controls.Add(Me.lnkUnsupported_OpenDesc)
        Me.pnlUnsupported.Controls.Add(Me.lnkUnsupported_Open)
        Me.pnlUnsupported.Controls.Add(Me.btnUnsupported_Save)
        Me.pnlUnsupported.Controls.Add(Me.btnUnsupported_Open)
        resources.ApplyResources(Me.pnlUnsupported, "pnlUnsupported")
        Me.pnlUnsupported.Name = "pnlUnsupported"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Name = "Label2"
        '
        'lblDocType
        '
        resources.ApplyResources(Me.lblDocType, "lblDocType")
        Me.lblDocType.Name = "lblDocType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Name = "TextBox1"
        '
        'lnkUnsupported_SaveDesc
        '
        resources.ApplyResources(Me.lnkUnsupported_SaveDesc, "lnkUnsupported_SaveDesc")
        Me.lnkUnsupported_SaveDesc.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkUnsupported_SaveDesc.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkUnsupported_SaveDesc.Name = "lnkUnsupported_SaveDesc"
        Me.lnkUnsupported_SaveDesc.TabStop = True
        '
        'lnkUnsupported_Save
        '
        resources.ApplyResources(Me.lnkUnsupported_Save, "lnkUnsupported_Save")
        Me.lnkUnsupported_Save.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkUnsupported_Save.Name = "lnkUnsupported_Save"
        Me.lnkUnsupported_Save.TabStop = True
        '
        'lnkUnsupported_OpenDesc
        '
        resources.ApplyResources(Me.lnkUnsupported_OpenDesc, "lnkUnsupported_OpenDesc")
        Me.lnkUnsupported_OpenDesc.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkUnsupported_OpenDesc.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkUnsupported_OpenDesc.Name = "lnkUnsupported_OpenDesc"
        Me.lnkUnsupported_OpenDesc.TabStop = True
        '
        'lnkUnsupported_Open
        '
        resources.ApplyResources(Me.lnkUnsupported_Open, "lnkUnsupported_Open")
        Me.lnkUnsupported_Open.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lnkUnsupported_Open.Name = "lnkUnsupported_Open"
        Me.lnkUnsupported_Open.TabStop = True
        '
        'btnUnsupported_Save
        '
        resources.ApplyResources(Me.btnUnsupported_Save, "btnUnsupported_Save")
        Me.btnUnsupported_Save.Name = "btnUnsupported_Save"
        Me.btnUnsupported_Save.UseVisualStyleBackColor = True
        '
        'btnUnsupported_Open
        '
        resources.ApplyResources(Me.btnUnsupported_Open, "btnUnsupported_Open")
        Me.btnUnsupported_Open.Name = "btnUnsupported_Open"
        Me.btnUnsupported_Open.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Text = My.Resources.ErrorMsgs_SQL.String1
        '
        'picWait
        '
        resources.ApplyResources(Me.picWait, "picWait")
        Me.picWait.BackColor = System.Drawing.Color.Transparent
        Me.picWait.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picWait.Name = "picWait"
        Me.picWait.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'picFocus
        '
        resources.ApplyResources(Me.picFocus, "picFocus")
        Me.picFocus.BackColor = System.Drawing.Color.White
        Me.picFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFocus.Name = "picFocus"
        Me.picFocus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picFocus, resources.GetString("picFocus.ToolTip"))
        '
        'picResize
        '
        Me.picResize.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        resources.ApplyResources(Me.picResize, "picResize")
        Me.picResize.Name = "picResize"
        Me.picResize.TabStop = False
        '
        'tmrSmooth
        '
        Me.tmrSmooth.Interval = 1024
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'DocView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "DocView"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ViewPanel.ResumeLayout(False)
        Me.ViewPanel.PerformLayout()
        CType(Me.picViewerGuide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUnsupported.ResumeLayout(False)
        Me.pnlUnsupported.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFocus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picResize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ViewPanel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents picResize As System.Windows.Forms.PictureBox
    Friend WithEvents picFocus As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents tmrSmooth As System.Windows.Forms.Timer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlUnsupported As System.Windows.Forms.Panel
    Friend WithEvents btnUnsupported_Save As System.Windows.Forms.Button
    Friend WithEvents btnUnsupported_Open As System.Windows.Forms.Button
    Friend WithEvents lnkUnsupported_SaveDesc As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUnsupported_Save As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUnsupported_OpenDesc As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUnsupported_Open As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblDocType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents picViewerGuide As System.Windows.Forms.PictureBox
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents lstThumbs As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
