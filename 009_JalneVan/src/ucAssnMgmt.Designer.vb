<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucAssnMgmt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucAssnMgmt))
        Me.cmbProject = New System.Windows.Forms.ComboBox()
        Me.cmbUser = New System.Windows.Forms.ComboBox()
        Me.cmbWorkFlowRoute = New System.Windows.Forms.ComboBox()
        Me.cmbWorkFlowStep = New System.Windows.Forms.ComboBox()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblWorkFlowRoute = New System.Windows.Forms.Label()
        Me.lblWorkFlowStep = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbProject
        '
        Me.cmbProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProject.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProject, "cmbProject")
        Me.cmbProject.Name = "cmbProject"
        '
        'cmbUser
        '
        Me.cmbUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUser.FormattingEnabled = True
        resources.ApplyResources(Me.cmbUser, "cmbUser")
        Me.cmbUser.Name = "cmbUser"
        '
        'cmbWorkFlowRoute
        '
        Me.cmbWorkFlowRoute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWorkFlowRoute.FormattingEnabled = True
        resources.ApplyResources(Me.cmbWorkFlowRoute, "cmbWorkFlowRoute")
        Me.cmbWorkFlowRoute.Name = "cmbWorkFlowRoute"
        '
        'cmbWorkFlowStep
        '
        Me.cmbWorkFlowStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWorkFlowStep.FormattingEnabled = True
        resources.ApplyResources(Me.cmbWorkFlowStep, "cmbWorkFlowStep")
        Me.cmbWorkFlowStep.Name = "cmbWorkFlowStep"
        '
        'lblProject
        '
        resources.ApplyResources(Me.lblProject, "lblProject")
        Me.lblProject.Name = "lblProject"
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'lblWorkFlowRoute
        '
        resources.ApplyResources(Me.lblWorkFlowRoute, "lblWorkFlowRoute")
        Me.lblWorkFlowRoute.Name = "lblWorkFlowRoute"
        '
        'lblWorkFlowStep
        '
        resources.ApplyResources(Me.lblWorkFlowStep, "lblWorkFlowStep")
        Me.lblWorkFlowStep.Name = "lblWorkFlowStep"
        '
        'ucAssnMgmt
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblWorkFlowStep)
        Me.Controls.Add(Me.lblWorkFlowRoute)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.cmbWorkFlowStep)
        Me.Controls.Add(Me.cmbWorkFlowRoute)
        Me.Controls.Add(Me.cmbUser)
        Me.Controls.Add(Me.cmbProject)
        Me.Name = "ucAssnMgmt"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbProject As ComboBox
    Friend WithEvents cmbUser As ComboBox
    Friend WithEvents cmbWorkFlowRoute As ComboBox
    Friend WithEvents cmbWorkFlowStep As ComboBox
    Friend WithEvents lblProject As Label
    Friend WithEvents lblUser As Label
    Friend WithEvents lblWorkFlowRoute As Label
    Friend WithEvents lblWorkFlowStep As Label
End Class
