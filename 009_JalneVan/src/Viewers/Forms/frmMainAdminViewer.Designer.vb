Namespace Viewers.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainAdminViewer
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainAdminViewer))
        Me.AdminViewer = New JalneVan.Viewers.Forms.AdminViewer()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'AdminViewer
        '
        Me.AdminViewer.AppliedGroup = Nothing
        Me.AdminViewer.Connection = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        resources.ApplyResources(Me.AdminViewer, "AdminViewer")
        Me.AdminViewer.FBBusiness = Nothing
        Me.AdminViewer.GUID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.AdminViewer.Name = "AdminViewer"
        Me.AdminViewer.Password = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.AdminViewer.Project = Nothing
        Me.AdminViewer.ProjectID = CType(0, Long)
        Me.AdminViewer.PromptLoginOnFailure = False
        Me.AdminViewer.SessionID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.AdminViewer.SiteURL = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.AdminViewer.UserName = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        '
        'Timer1
        '
        '
        'frmMainAdminViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AdminViewer)
        Me.Name = "frmMainAdminViewer"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents AdminViewer As AdminViewer

End Class
End Namespace
