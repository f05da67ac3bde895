Namespace Viewers.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScanViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanViewer))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Scanning1 = New JalneVan.Viewers.Scanning()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'Scanning1
        '
        Me.Scanning1.AccessibleDescription = Nothing
        Me.Scanning1.AccessibleName = Nothing
        resources.ApplyResources(Me.Scanning1, "Scanning1")
        Me.Scanning1.AppliedGroup = Nothing
        Me.Scanning1.BackgroundImage = Nothing
        Me.Scanning1.Connection = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Scanning1.Disconnected = False
        Me.Scanning1.Divider = Nothing
        Me.Scanning1.FBBusiness = Nothing
        Me.Scanning1.FileID = CType(0, Long)
        Me.Scanning1.Font = Nothing
        Me.Scanning1.Name = "Scanning1"
        Me.Scanning1.Password = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Scanning1.Project = Nothing
        Me.Scanning1.ProjectID = CType(0, Long)
        Me.Scanning1.PromptLoginOnFailure = False
        Me.Scanning1.Separator = Nothing
        Me.Scanning1.SessionID = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Scanning1.ShowOptionsButton = False
        Me.Scanning1.SiteURL = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Scanning1.UserName = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        '
        'frmScanViewer
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Scanning1)
        Me.Font = Nothing
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmScanViewer"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Scanning1 As Scanning
End Class
End Namespace
