Imports JalneVan.Viewers

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWebView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebView))
        DocView1 = New DocView()
        SuspendLayout()
        ' 
        ' DocView1
        ' 
        DocView1.AccessibleDescription = Nothing
        DocView1.AccessibleName = Nothing
        resources.ApplyResources(DocView1, "DocView1")
        DocView1.BackColor = SystemColors.ControlDark
        DocView1.BackgroundImage = Nothing
        DocView1.CurrentAnnotation = Nothing
        DocView1.Document = Nothing
        DocView1.DownloadThreshold = 0
        DocView1.FileName = ""
        DocView1.Font = Nothing
        DocView1.InitZoomToWidth = True
        DocView1.Name = "DocView1"
        DocView1.Project = Nothing
        DocView1.ShowAnnotations = True
        DocView1.ShowOverlay = True
        DocView1.ShowViewerGuide = False
        DocView1.ViewMode = JalneVan.FBEnumerations.ViewModeEnum.Zoom
        ' 
        ' frmWebView
        ' 
        AccessibleDescription = Nothing
        AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        BackgroundImage = Nothing
        Controls.Add(DocView1)
        Font = Nothing
        FormBorderStyle = FormBorderStyle.None
        Icon = Nothing
        Name = "frmWebView"
        TopMost = True
        ResumeLayout(False)
    End Sub
    Friend WithEvents DocView1 As DocView

End Class
