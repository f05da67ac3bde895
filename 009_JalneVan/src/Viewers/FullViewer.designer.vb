Namespace Viewers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FullViewer
    Inherits JalneVan.Viewers.BaseViewer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FullViewer))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FileViewer1 = New JalneVan.Viewers.FileViewer()
        Me.DocumentViewer1 = New JalneVan.Viewers.DocumentViewer()
        Me.tmrShowData = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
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
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.FileViewer1)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.DocumentViewer1)
        '
        'FileViewer1
        '
        resources.ApplyResources(Me.FileViewer1, "FileViewer1")
        Me.FileViewer1.AppliedGroup = Nothing
        Me.FileViewer1.Connection = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.FileViewer1.DocumentID = CType(0, Long)
        Me.FileViewer1.FBBusiness = Nothing
        Me.FileViewer1.File = Nothing
        Me.FileViewer1.FileFilter = Nothing
        Me.FileViewer1.FileID = CType(0, Long)
        Me.FileViewer1.Files = Nothing
        Me.FileViewer1.FileSortExpression = Nothing
        Me.FileViewer1.FileViewerType = FBEnumerations.FileViewerType.TreeView
        Me.FileViewer1.FullTextDocumentIDs = CType(resources.GetObject("FileViewer1.FullTextDocumentIDs"), System.Collections.ArrayList)
        Me.FileViewer1.GUID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.FileViewer1.MultiSelect = False
        Me.FileViewer1.Name = "FileViewer1"
        Me.FileViewer1.Password = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.FileViewer1.Project = Nothing
        Me.FileViewer1.ProjectID = CType(0, Long)
        Me.FileViewer1.PromptLoginOnFailure = False
        Me.FileViewer1.SessionID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.FileViewer1.ShowDetails = True
        Me.FileViewer1.ShowInputs = True
        Me.FileViewer1.ShowNotes = True
        Me.FileViewer1.ShowOutputs = True
        Me.FileViewer1.ShowWorkflow = True
        Me.FileViewer1.SiteURL = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.FileViewer1.UserName = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        '
        'DocumentViewer1
        '
        resources.ApplyResources(Me.DocumentViewer1, "DocumentViewer1")
        Me.DocumentViewer1.AppliedGroup = Nothing
        Me.DocumentViewer1.Connection = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.CurrentDocView = Nothing
        Me.DocumentViewer1.Document = Nothing
        Me.DocumentViewer1.DocumentID = CType(0, Long)
        Me.DocumentViewer1.EnableAnnotations = True
        Me.DocumentViewer1.EnableToolbar = True
        Me.DocumentViewer1.FBBusiness = Nothing
        Me.DocumentViewer1.File = Nothing
        Me.DocumentViewer1.FileID = CType(0, Long)
        Me.DocumentViewer1.FileViewer = Nothing
        Me.DocumentViewer1.FullTextTerms = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.GUID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.InactiveDocView = Nothing
        Me.DocumentViewer1.Name = "DocumentViewer1"
        Me.DocumentViewer1.Password = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.Project = Nothing
        Me.DocumentViewer1.ProjectID = CType(0, Long)
        Me.DocumentViewer1.PromptLoginOnFailure = False
        Me.DocumentViewer1.RouteStepIDQueue = CType(0, Long)
        Me.DocumentViewer1.SessionID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.ShowAnnotations = False
        Me.DocumentViewer1.ShowInfo = True
        Me.DocumentViewer1.ShowNotes = True
        Me.DocumentViewer1.ShowPlugins = True
        Me.DocumentViewer1.ShowRelationships = True
        Me.DocumentViewer1.ShowRevisions = True
        Me.DocumentViewer1.ShowSignatures = True
        Me.DocumentViewer1.ShowToolbar = True
        Me.DocumentViewer1.ShowToolbarAnnotations = True
        Me.DocumentViewer1.ShowToolbarEmail = True
        Me.DocumentViewer1.ShowToolbarOptions = True
        Me.DocumentViewer1.ShowToolbarPrint = True
        Me.DocumentViewer1.ShowToolbarRotate = True
        Me.DocumentViewer1.ShowToolbarSave = True
        Me.DocumentViewer1.ShowToolbarSplitScreen = True
        Me.DocumentViewer1.ShowToolbarWorkflow = True
        Me.DocumentViewer1.ShowToolbarZoom = True
        Me.DocumentViewer1.SiteURL = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.SupportLinkAddress = "support@vendor.example"
        Me.DocumentViewer1.UserName = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.DocumentViewer1.ViewMode = FBEnumerations.ViewModeEnum.Zoom
        '
        'tmrShowData
        '
        Me.tmrShowData.Interval = 128
        '
        'FullViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "FullViewer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tmrShowData As System.Windows.Forms.Timer
    Friend WithEvents FileViewer1 As JalneVan.Viewers.FileViewer
    Friend WithEvents DocumentViewer1 As JalneVan.Viewers.DocumentViewer
End Class
End Namespace
