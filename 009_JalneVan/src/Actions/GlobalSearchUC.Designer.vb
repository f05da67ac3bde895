Imports JalneVan.Core.DAL
Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalSearchUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalSearchUC))
        Me.dtLastUpdated = New System.Windows.Forms.DateTimePicker()
        Me.btnSettingsInformation = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.radIncremental = New System.Windows.Forms.RadioButton()
        Me.btnUpdateInformation = New System.Windows.Forms.Button()
        Me.radFull = New System.Windows.Forms.RadioButton()
        Me.gbUpdate = New System.Windows.Forms.GroupBox()
        Me.lvScopes = New System.Windows.Forms.ListView()
        Me.gbSettings = New System.Windows.Forms.GroupBox()
        Me.gbUpdate.SuspendLayout()
        Me.gbSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtLastUpdated
        '
        resources.ApplyResources(Me.dtLastUpdated, "dtLastUpdated")
        Me.dtLastUpdated.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtLastUpdated.Name = "dtLastUpdated"
        Me.dtLastUpdated.Value = New Date(1990, 1, 1, 0, 0, 0, 0)
        '
        'btnSettingsInformation
        '
        Me.btnSettingsInformation.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnSettingsInformation, "btnSettingsInformation")
        Me.btnSettingsInformation.Name = "btnSettingsInformation"
        Me.btnSettingsInformation.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Name = "Label5"
        '
        'lblUpdate
        '
        resources.ApplyResources(Me.lblUpdate, "lblUpdate")
        Me.lblUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUpdate.Name = "lblUpdate"
        '
        'radIncremental
        '
        resources.ApplyResources(Me.radIncremental, "radIncremental")
        Me.radIncremental.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radIncremental.Name = "radIncremental"
        Me.radIncremental.UseVisualStyleBackColor = True
        '
        'btnUpdateInformation
        '
        Me.btnUpdateInformation.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnUpdateInformation, "btnUpdateInformation")
        Me.btnUpdateInformation.Name = "btnUpdateInformation"
        Me.btnUpdateInformation.UseVisualStyleBackColor = True
        '
        'radFull
        '
        resources.ApplyResources(Me.radFull, "radFull")
        Me.radFull.Checked = True
        Me.radFull.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radFull.Name = "radFull"
        Me.radFull.TabStop = True
        Me.radFull.UseVisualStyleBackColor = True
        '
        'gbUpdate
        '
        resources.ApplyResources(Me.gbUpdate, "gbUpdate")
        Me.gbUpdate.Controls.Add(Me.dtLastUpdated)
        Me.gbUpdate.Controls.Add(Me.Label5)
        Me.gbUpdate.Controls.Add(Me.lblUpdate)
        Me.gbUpdate.Controls.Add(Me.radIncremental)
        Me.gbUpdate.Controls.Add(Me.radFull)
        Me.gbUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbUpdate.Name = "gbUpdate"
        Me.gbUpdate.TabStop = False
        '
        'lvScopes
        '
        resources.ApplyResources(Me.lvScopes, "lvScopes")
        Me.lvScopes.CheckBoxes = True
        Me.lvScopes.Name = "lvScopes"
        Me.lvScopes.UseCompatibleStateImageBehavior = False
        Me.lvScopes.View = System.Windows.Forms.View.List
        '
        'gbSettings
        '
        resources.ApplyResources(Me.gbSettings, "gbSettings")
        Me.gbSettings.Controls.Add(Me.lvScopes)
        Me.gbSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.TabStop = False
        '
        'GlobalSearchUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.btnSettingsInformation)
        Me.Controls.Add(Me.btnUpdateInformation)
        Me.Controls.Add(Me.gbUpdate)
        Me.Controls.Add(Me.gbSettings)
        Me.Name = "GlobalSearchUC"
        Me.gbUpdate.ResumeLayout(False)
        Me.gbUpdate.PerformLayout()
        Me.gbSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dtLastUpdated As DateTimePicker
    Friend WithEvents btnSettingsInformation As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents lblUpdate As Label
    Friend WithEvents radIncremental As RadioButton
    Friend WithEvents btnUpdateInformation As Button
    Friend WithEvents radFull As RadioButton
    Friend WithEvents gbUpdate As GroupBox
    Friend WithEvents lvScopes As ListView
    Friend WithEvents gbSettings As GroupBox
End Class
End Namespace
