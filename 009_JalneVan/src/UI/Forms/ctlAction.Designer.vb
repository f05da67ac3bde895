Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlAction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlAction))
        Me.grpAction = New System.Windows.Forms.GroupBox()
        Me.btnTestIndexFieldSetup = New System.Windows.Forms.Button()
        Me.btnSaveAndClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.grpAction.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAction
        '
        Me.grpAction.Controls.Add(Me.btnTestIndexFieldSetup)
        Me.grpAction.Controls.Add(Me.btnSaveAndClose)
        Me.grpAction.Controls.Add(Me.btnSave)
        resources.ApplyResources(Me.grpAction, "grpAction")
        Me.grpAction.Name = "grpAction"
        Me.grpAction.TabStop = False
        '
        'btnTestIndexFieldSetup
        '
        resources.ApplyResources(Me.btnTestIndexFieldSetup, "btnTestIndexFieldSetup")
        Me.btnTestIndexFieldSetup.Name = "btnTestIndexFieldSetup"
        Me.btnTestIndexFieldSetup.UseVisualStyleBackColor = True
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.Image = Global.JalneVan.My.Resources.Resources.FB_Save_and_Close_24
        resources.ApplyResources(Me.btnSaveAndClose, "btnSaveAndClose")
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Image = Global.JalneVan.My.Resources.Resources.FB_Save_24
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'ctlAction
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpAction)
        Me.Name = "ctlAction"
        Me.grpAction.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpAction As GroupBox
    Friend WithEvents btnTestIndexFieldSetup As Button
    Friend WithEvents btnSaveAndClose As Button
    Friend WithEvents btnSave As Button
End Class
End Namespace
