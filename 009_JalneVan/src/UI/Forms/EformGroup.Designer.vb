Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EformGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EformGroup))
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboEForms = New FBCollectionCombo()
        Me.cboGroups = New FBCollectionCombo()
        Me.Priority = New FBTextBox()
        Me.ID = New FBTextBox()
        Me.SuspendLayout()
        '
        'Label23
        '
        Me.Label23.AccessibleDescription = Nothing
        Me.Label23.AccessibleName = Nothing
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Font = Nothing
        Me.Label23.Name = "Label23"
        '
        'lblPriority
        '
        Me.lblPriority.AccessibleDescription = Nothing
        Me.lblPriority.AccessibleName = Nothing
        resources.ApplyResources(Me.lblPriority, "lblPriority")
        Me.lblPriority.Font = Nothing
        Me.lblPriority.Name = "lblPriority"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        '
        'cboEForms
        '
        Me.cboEForms.AccessibleDescription = Nothing
        Me.cboEForms.AccessibleName = Nothing
        resources.ApplyResources(Me.cboEForms, "cboEForms")
        Me.cboEForms.BackgroundImage = Nothing
        Me.cboEForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEForms.FBCollection = "Project.Eforms"
        Me.cboEForms.FBDisplay = "Name"
        Me.cboEForms.FBObject = Nothing
        Me.cboEForms.FBProperty = "EformID"
        Me.cboEForms.FBValue = "EformID"
        Me.cboEForms.Font = Nothing
        Me.cboEForms.FormattingEnabled = True
        Me.cboEForms.Name = "cboEForms"
        '
        'cboGroups
        '
        Me.cboGroups.AccessibleDescription = Nothing
        Me.cboGroups.AccessibleName = Nothing
        resources.ApplyResources(Me.cboGroups, "cboGroups")
        Me.cboGroups.BackgroundImage = Nothing
        Me.cboGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroups.FBCollection = "Project.Groups"
        Me.cboGroups.FBDisplay = "Name"
        Me.cboGroups.FBObject = Nothing
        Me.cboGroups.FBProperty = "GroupID"
        Me.cboGroups.FBValue = "GroupID"
        Me.cboGroups.Font = Nothing
        Me.cboGroups.FormattingEnabled = True
        Me.cboGroups.Name = "cboGroups"
        '
        'Priority
        '
        Me.Priority.AccessibleDescription = Nothing
        Me.Priority.AccessibleName = Nothing
        resources.ApplyResources(Me.Priority, "Priority")
        Me.Priority.BackgroundImage = Nothing
        Me.Priority.FBObject = Nothing
        Me.Priority.FBProperty = "Priority"
        Me.Priority.Font = Nothing
        Me.Priority.Name = "Priority"
        '
        'ID
        '
        Me.ID.AccessibleDescription = Nothing
        Me.ID.AccessibleName = Nothing
        resources.ApplyResources(Me.ID, "ID")
        Me.ID.BackgroundImage = Nothing
        Me.ID.FBObject = Nothing
        Me.ID.FBProperty = "EformGroupID"
        Me.ID.Font = Nothing
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        '
        'EformGroup
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Priority)
        Me.Controls.Add(Me.cboGroups)
        Me.Controls.Add(Me.cboEForms)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.lblPriority)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Font = Nothing
        Me.Name = "EformGroup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboEForms As FBCollectionCombo
    Friend WithEvents cboGroups As FBCollectionCombo
    Friend WithEvents Priority As FBTextBox
    Friend WithEvents ID As FBTextBox

End Class
End Namespace
