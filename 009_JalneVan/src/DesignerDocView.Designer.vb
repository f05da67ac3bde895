<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DesignerDocView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DesignerDocView))
        DocView1 = New JalneVan.Viewers.DocView()
        SplitContainer1 = New SplitContainer()
        ListView1 = New ListView()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        SuspendLayout()
        ' 
        ' DocView1
        ' 
        DocView1.BackColor = SystemColors.ControlDark
        DocView1.CurrentAnnotation = Nothing
        DocView1.CurrentPage = 1
        resources.ApplyResources(DocView1, "DocView1")
        DocView1.Document = Nothing
        DocView1.DownloadThreshold = 0
        DocView1.FileName = ""
        DocView1.FocusOnHover = False
        DocView1.FullTextTerms = ""
        DocView1.HighlightWords = False
        DocView1.InitZoom = JalneVan.FBEnumerations.ZoomMode.ZoomToWidth
        DocView1.InitZoomToWidth = True
        DocView1.Name = "DocView1"
        DocView1.Project = Nothing
        DocView1.ShowAnnotations = True
        DocView1.ShowOverlay = True
        DocView1.ShowResizer = True
        DocView1.ShowViewerGuide = False
        DocView1.ViewMode = JalneVan.FBEnumerations.ViewModeEnum.Zoom
        ' 
        ' SplitContainer1
        ' 
        resources.ApplyResources(SplitContainer1, "SplitContainer1")
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(ListView1)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(DocView1)
        ' 
        ' ListView1
        ' 
        resources.ApplyResources(ListView1, "ListView1")
        ListView1.Name = "ListView1"
        ListView1.UseCompatibleStateImageBehavior = False
        ' 
        ' DesignerDocView
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(SplitContainer1)
        Name = "DesignerDocView"
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents DocView1 As JalneVan.Viewers.DocView
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ListView1 As ListView

End Class
