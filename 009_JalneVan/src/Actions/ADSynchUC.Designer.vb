Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ADSynchUC
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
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
		Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(ADSynchUC))
		Me.lblADPath = New System.Windows.Forms.Label()
		Me.lblDomains = New System.Windows.Forms.Label()
		Me.tbADPath = New System.Windows.Forms.TextBox()
		Me.tbDomains = New System.Windows.Forms.TextBox()
		Me.radSynchAll = New System.Windows.Forms.RadioButton()
		Me.radSynchAdmins = New System.Windows.Forms.RadioButton()
		Me.lblADPathDesc = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'lblADPath
		'
		resources.ApplyResources(Me.lblADPath, "lblADPath")
		Me.lblADPath.Name = "lblADPath"
		'
		'lblDomains
		'
		resources.ApplyResources(Me.lblDomains, "lblDomains")
		Me.lblDomains.Name = "lblDomains"
		'
		'tbADPath
		'
		resources.ApplyResources(Me.tbADPath, "tbADPath")
		Me.tbADPath.Name = "tbADPath"
		'
		'tbDomains
		'
		resources.ApplyResources(Me.tbDomains, "tbDomains")
		Me.tbDomains.Name = "tbDomains"
		'
		'radSynchAll
		'
		resources.ApplyResources(Me.radSynchAll, "radSynchAll")
		Me.radSynchAll.Name = "radSynchAll"
		Me.radSynchAll.TabStop = True
		Me.radSynchAll.UseVisualStyleBackColor = True
		'
		'radSynchAdmins
		'
		resources.ApplyResources(Me.radSynchAdmins, "radSynchAdmins")
		Me.radSynchAdmins.Name = "radSynchAdmins"
		Me.radSynchAdmins.TabStop = True
		Me.radSynchAdmins.UseVisualStyleBackColor = True
		'
		'lblADPathDesc
		'
		resources.ApplyResources(Me.lblADPathDesc, "lblADPathDesc")
		Me.lblADPathDesc.Name = "lblADPathDesc"
		'
		'ADSynchUC
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.lblADPathDesc)
		Me.Controls.Add(Me.radSynchAdmins)
		Me.Controls.Add(Me.radSynchAll)
		Me.Controls.Add(Me.tbDomains)
		Me.Controls.Add(Me.tbADPath)
		Me.Controls.Add(Me.lblDomains)
		Me.Controls.Add(Me.lblADPath)
		Me.Name = "ADSynchUC"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents lblADPath As Label
    Friend WithEvents lblDomains As Label
    Friend WithEvents tbADPath As TextBox
    Friend WithEvents tbDomains As TextBox
    Friend WithEvents radSynchAll As RadioButton
    Friend WithEvents radSynchAdmins As RadioButton
    Friend WithEvents lblADPathDesc As Label
End Class
End Namespace
