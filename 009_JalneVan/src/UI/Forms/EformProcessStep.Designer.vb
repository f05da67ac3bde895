Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EformProcessStep
	Inherits BaseControl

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EformProcessStep))
		Me.cboDefaultPrinter = New System.Windows.Forms.ComboBox()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.Instructions = New FBTextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label23 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.StepName = New FBTextBox()
		Me.EForms = New FBCollectionCombo()
		Me.ExternalData = New FBTextBox()
		Me.ID = New FBTextBox()
		Me.cboRoutes = New System.Windows.Forms.ComboBox()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cboDefaultPrinter
		'
		resources.ApplyResources(Me.cboDefaultPrinter, "cboDefaultPrinter")
		Me.cboDefaultPrinter.FormattingEnabled = True
		Me.cboDefaultPrinter.Name = "cboDefaultPrinter"
		'
		'GroupBox1
		'
		resources.ApplyResources(Me.GroupBox1, "GroupBox1")
		Me.GroupBox1.Controls.Add(Me.Instructions)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.TabStop = False
		'
		'Instructions
		'
		resources.ApplyResources(Me.Instructions, "Instructions")
		Me.Instructions.FBObject = Nothing
		Me.Instructions.FBProperty = "Instructions"
		Me.Instructions.Name = "Instructions"
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.Name = "Label5"
		'
		'Label4
		'
		resources.ApplyResources(Me.Label4, "Label4")
		Me.Label4.Name = "Label4"
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.Name = "Label3"
		'
		'Label23
		'
		resources.ApplyResources(Me.Label23, "Label23")
		Me.Label23.Name = "Label23"
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.Name = "Label2"
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.Name = "Label1"
		'
		'Label9
		'
		resources.ApplyResources(Me.Label9, "Label9")
		Me.Label9.Name = "Label9"
		'
		'StepName
		'
		resources.ApplyResources(Me.StepName, "StepName")
		Me.StepName.FBObject = Nothing
		Me.StepName.FBProperty = "Name"
		Me.StepName.Name = "StepName"
		'
		'EForms
		'
		resources.ApplyResources(Me.EForms, "EForms")
		Me.EForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.EForms.FBCollection = "Project.Eforms"
		Me.EForms.FBDisplay = "Name"
		Me.EForms.FBObject = Nothing
		Me.EForms.FBProperty = "EformID"
		Me.EForms.FBValue = "EformID"
		Me.EForms.FormattingEnabled = True
		Me.EForms.Name = "EForms"
		'
		'ExternalData
		'
		resources.ApplyResources(Me.ExternalData, "ExternalData")
		Me.ExternalData.FBObject = Nothing
		Me.ExternalData.FBProperty = "ExtraData"
		Me.ExternalData.Name = "ExternalData"
		'
		'ID
		'
		resources.ApplyResources(Me.ID, "ID")
		Me.ID.FBObject = Nothing
		Me.ID.FBProperty = "EformProcessStepID"
		Me.ID.Name = "ID"
		Me.ID.ReadOnly = True
		Me.ID.TabStop = False
		'
		'cboRoutes
		'
		resources.ApplyResources(Me.cboRoutes, "cboRoutes")
		Me.cboRoutes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboRoutes.FormattingEnabled = True
		Me.cboRoutes.Name = "cboRoutes"
		'
		'EformProcessStep
		'
		resources.ApplyResources(Me, "$this")
		Me.BackColor = System.Drawing.Color.Transparent
		Me.Controls.Add(Me.cboRoutes)
		Me.Controls.Add(Me.ID)
		Me.Controls.Add(Me.ExternalData)
		Me.Controls.Add(Me.EForms)
		Me.Controls.Add(Me.StepName)
		Me.Controls.Add(Me.cboDefaultPrinter)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label23)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label9)
		Me.Name = "EformProcessStep"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents cboDefaultPrinter As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents StepName As FBTextBox
	Friend WithEvents EForms As FBCollectionCombo
	Friend WithEvents ExternalData As FBTextBox
	Friend WithEvents ID As FBTextBox
	Friend WithEvents Instructions As FBTextBox
	Friend WithEvents cboRoutes As ComboBox
End Class
End Namespace
