<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduledJobsDisplay_GS
    Inherits ScheduledJobsDisplay_Standard

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduledJobsDisplay_GS))
        Me.btnSettingsInformation = New System.Windows.Forms.Button()
        Me.btnUpdateInformation = New System.Windows.Forms.Button()
        Me.gbUpdate = New System.Windows.Forms.GroupBox()
        Me.dtLastUpdated = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.radIncremental = New System.Windows.Forms.RadioButton()
        Me.radFull = New System.Windows.Forms.RadioButton()
        Me.gbSettings = New System.Windows.Forms.GroupBox()
        Me.lvScopes = New System.Windows.Forms.ListView()
        Me.gbUpdate.SuspendLayout()
        Me.gbSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSettingsInformation
        '
        Me.btnSettingsInformation.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnSettingsInformation, "btnSettingsInformation")
        Me.btnSettingsInformation.Name = "btnSettingsInformation"
        Me.btnSettingsInformation.UseVisualStyleBackColor = True
        '
        'btnUpdateInformation
        '
        Me.btnUpdateInformation.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnUpdateInformation, "btnUpdateInformation")
        Me.btnUpdateInformation.Name = "btnUpdateInformation"
        Me.btnUpdateInformation.UseVisualStyleBackColor = True
        '
        'gbUpdate
        '
        Me.gbUpdate.Controls.Add(Me.dtLastUpdated)
        Me.gbUpdate.Controls.Add(Me.Label5)
        Me.gbUpdate.Controls.Add(Me.lblUpdate)
        Me.gbUpdate.Controls.Add(Me.radIncremental)
        Me.gbUpdate.Controls.Add(Me.radFull)
        Me.gbUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.gbUpdate, "gbUpdate")
        Me.gbUpdate.Name = "gbUpdate"
        Me.gbUpdate.TabStop = False
        '
        'dtLastUpdated
        '
        resources.ApplyResources(Me.dtLastUpdated, "dtLastUpdated")
        Me.dtLastUpdated.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtLastUpdated.Name = "dtLastUpdated"
        Me.dtLastUpdated.Value = New Date(1990, 1, 1, 0, 0, 0, 0)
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
        Me.radIncremental.TabStop = True
        Me.radIncremental.UseVisualStyleBackColor = True
        '
        'radFull
        '
        resources.ApplyResources(Me.radFull, "radFull")
        Me.radFull.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radFull.Name = "radFull"
        Me.radFull.TabStop = True
        Me.radFull.UseVisualStyleBackColor = True
        '
        'gbSettings
        '
        Me.gbSettings.Controls.Add(Me.lvScopes)
        Me.gbSettings.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.gbSettings, "gbSettings")
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.TabStop = False
        '
        'lvScopes
        '
        Me.lvScopes.CheckBoxes = True
        resources.ApplyResources(Me.lvScopes, "lvScopes")
        Me.lvScopes.Name = "lvScopes"
        Me.lvScopes.UseCompatibleStateImageBehavior = False
        Me.lvScopes.View = System.Windows.Forms.View.List
        '
        'ScheduledJobsDisplay_GS
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnSettingsInformation)
        Me.Controls.Add(Me.btnUpdateInformation)
        Me.Controls.Add(Me.gbUpdate)
        Me.Controls.Add(Me.gbSettings)
        Me.Name = "ScheduledJobsDisplay_GS"
        Me.Controls.SetChildIndex(Me.gbSettings, 0)
        Me.Controls.SetChildIndex(Me.gbUpdate, 0)
        Me.Controls.SetChildIndex(Me.btnUpdateInformation, 0)
        Me.Controls.SetChildIndex(Me.btnSettingsInformation, 0)
        Me.gbUpdate.ResumeLayout(False)
        Me.gbUpdate.PerformLayout()
        Me.gbSettings.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSettingsInformation As System.Windows.Forms.Button
    Friend WithEvents btnUpdateInformation As System.Windows.Forms.Button
    Friend WithEvents gbUpdate As System.Windows.Forms.GroupBox
    Friend WithEvents dtLastUpdated As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblUpdate As System.Windows.Forms.Label
    Friend WithEvents radIncremental As System.Windows.Forms.RadioButton
    Friend WithEvents radFull As System.Windows.Forms.RadioButton
    Friend WithEvents gbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lvScopes As System.Windows.Forms.ListView

End Class
