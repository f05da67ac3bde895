<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutomationProcessSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutomationProcessSetup))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDefaultEmail = New System.Windows.Forms.Label()
        Me.txtDefaultEmail = New System.Windows.Forms.TextBox()
        Me.chkEnableSchedule = New System.Windows.Forms.CheckBox()
        Me.EditSchedTaskUC1 = New EditSchedTaskUC()
        Me.SuspendLayout()
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tbName
        '
        resources.ApplyResources(Me.tbName, "tbName")
        Me.tbName.Name = "tbName"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'lblDefaultEmail
        '
        resources.ApplyResources(Me.lblDefaultEmail, "lblDefaultEmail")
        Me.lblDefaultEmail.Name = "lblDefaultEmail"
        '
        'txtDefaultEmail
        '
        resources.ApplyResources(Me.txtDefaultEmail, "txtDefaultEmail")
        Me.txtDefaultEmail.Name = "txtDefaultEmail"
        '
        'chkEnableSchedule
        '
        resources.ApplyResources(Me.chkEnableSchedule, "chkEnableSchedule")
        Me.chkEnableSchedule.Checked = True
        Me.chkEnableSchedule.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableSchedule.Name = "chkEnableSchedule"
        Me.chkEnableSchedule.UseVisualStyleBackColor = True
        '
        'EditSchedTaskUC1
        '
        resources.ApplyResources(Me.EditSchedTaskUC1, "EditSchedTaskUC1")
        Me.EditSchedTaskUC1.Name = "EditSchedTaskUC1"
        Me.EditSchedTaskUC1.Priority = CType(0, Long)
        Me.EditSchedTaskUC1.RouteType = JalneVan.FBEnumerations.RouteType.Regular
        Me.EditSchedTaskUC1.ServerGroupID = CType(0, Long)
        '
        'frmAutomationProcessSetup
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.chkEnableSchedule)
        Me.Controls.Add(Me.txtDefaultEmail)
        Me.Controls.Add(Me.lblDefaultEmail)
        Me.Controls.Add(Me.EditSchedTaskUC1)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmAutomationProcessSetup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents tbName As TextBox
    Friend WithEvents lblName As Label
    Friend WithEvents EditSchedTaskUC1 As EditSchedTaskUC
    Friend WithEvents lblDefaultEmail As Label
    Friend WithEvents txtDefaultEmail As TextBox
    Friend WithEvents chkEnableSchedule As CheckBox
End Class
