<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1

    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ReportViewer1 = New JalneVan.Viewers.ReportViewer()
        Me.SuspendLayout()
        '
        'ReportViewer1
        '
        Me.ReportViewer1.AppliedGroup = Nothing
        Me.ReportViewer1.Connection = ""
        resources.ApplyResources(Me.ReportViewer1, "ReportViewer1")
        Me.ReportViewer1.FBBusiness = Nothing
        Me.ReportViewer1.Fields = Nothing
        Me.ReportViewer1.File = Nothing
        Me.ReportViewer1.FileID = CType(0, Long)
        Me.ReportViewer1.FullTextDocumentIDs = CType(resources.GetObject("ReportViewer1.FullTextDocumentIDs"), System.Collections.ArrayList)
        Me.ReportViewer1.FullTextTerms = ""
        Me.ReportViewer1.GUID = ""
        Me.ReportViewer1.Name = "ReportViewer1"
        Me.ReportViewer1.Password = ""
        Me.ReportViewer1.Project = Nothing
        Me.ReportViewer1.ProjectID = CType(0, Long)
        Me.ReportViewer1.PromptLoginOnFailure = False
        Me.ReportViewer1.SessionID = ""
        Me.ReportViewer1.SiteURL = ""
        Me.ReportViewer1.UserName = ""
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ReportViewer1)
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReportViewer1 As JalneVan.Viewers.ReportViewer

End Class
