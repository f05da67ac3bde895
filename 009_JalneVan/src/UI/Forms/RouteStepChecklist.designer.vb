Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RouteStepChecklist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RouteStepChecklist))
        Me.chkRequired = New JalneVan.UI.Forms.FBCheckBox()
        Me.txtName = New JalneVan.UI.Forms.FBTextBox()
        Me.txtDescription = New JalneVan.UI.Forms.FBTextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkRequired
        '
        resources.ApplyResources(Me.chkRequired, "chkRequired")
        Me.chkRequired.FBObject = Nothing
        Me.chkRequired.FBProperty = "Required"
        Me.chkRequired.Name = "chkRequired"
        Me.chkRequired.UseVisualStyleBackColor = True
        '
        'txtName
        '
        Me.txtName.FBObject = Nothing
        Me.txtName.FBProperty = "Name"
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'txtDescription
        '
        Me.txtDescription.FBObject = Nothing
        Me.txtDescription.FBProperty = "Description"
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'RouteStepChecklist
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.chkRequired)
        Me.Name = "RouteStepChecklist"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkRequired As FBCheckBox
    Friend WithEvents txtName As FBTextBox
    Friend WithEvents txtDescription As FBTextBox
    Friend WithEvents lblName As Label
    Friend WithEvents lblDescription As Label
End Class
End Namespace
