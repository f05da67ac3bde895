<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReminderAdvanced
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReminderAdvanced))
        Me.lblServerGroup = New System.Windows.Forms.Label()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.cmbServerGroup = New System.Windows.Forms.ComboBox()
        Me.tbPriority = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblServerGroup
        '
        resources.ApplyResources(Me.lblServerGroup, "lblServerGroup")
        Me.lblServerGroup.Name = "lblServerGroup"
        '
        'lblPriority
        '
        resources.ApplyResources(Me.lblPriority, "lblPriority")
        Me.lblPriority.Name = "lblPriority"
        '
        'cmbServerGroup
        '
        Me.cmbServerGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerGroup.FormattingEnabled = True
        resources.ApplyResources(Me.cmbServerGroup, "cmbServerGroup")
        Me.cmbServerGroup.Name = "cmbServerGroup"
        '
        'tbPriority
        '
        resources.ApplyResources(Me.tbPriority, "tbPriority")
        Me.tbPriority.Name = "tbPriority"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmReminderAdvanced
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.tbPriority)
        Me.Controls.Add(Me.cmbServerGroup)
        Me.Controls.Add(Me.lblPriority)
        Me.Controls.Add(Me.lblServerGroup)
        Me.Name = "frmReminderAdvanced"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblServerGroup As System.Windows.Forms.Label
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents cmbServerGroup As System.Windows.Forms.ComboBox
    Friend WithEvents tbPriority As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
