Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AutoReportUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoReportUC))
        Me.lblReportType = New System.Windows.Forms.Label()
        Me.lblReport = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.cmbReport = New System.Windows.Forms.ComboBox()
        Me.gbReportCriteria = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ckbSendNotification = New System.Windows.Forms.CheckBox()
        Me.lblEmailError = New System.Windows.Forms.Label()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gbReportCriteria.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblReportType
        '
        resources.ApplyResources(Me.lblReportType, "lblReportType")
        Me.lblReportType.Name = "lblReportType"
        '
        'lblReport
        '
        resources.ApplyResources(Me.lblReport, "lblReport")
        Me.lblReport.Name = "lblReport"
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Items.AddRange(New Object() {resources.GetString("cmbReportType.Items")})
        resources.ApplyResources(Me.cmbReportType, "cmbReportType")
        Me.cmbReportType.Name = "cmbReportType"
        '
        'cmbReport
        '
        Me.cmbReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReport.FormattingEnabled = True
        Me.cmbReport.Items.AddRange(New Object() {resources.GetString("cmbReport.Items")})
        resources.ApplyResources(Me.cmbReport, "cmbReport")
        Me.cmbReport.Name = "cmbReport"
        '
        'gbReportCriteria
        '
        Me.gbReportCriteria.Controls.Add(Me.FlowLayoutPanel1)
        resources.ApplyResources(Me.gbReportCriteria, "gbReportCriteria")
        Me.gbReportCriteria.Name = "gbReportCriteria"
        Me.gbReportCriteria.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'ckbSendNotification
        '
        resources.ApplyResources(Me.ckbSendNotification, "ckbSendNotification")
        Me.ckbSendNotification.Name = "ckbSendNotification"
        Me.ckbSendNotification.UseVisualStyleBackColor = True
        '
        'lblEmailError
        '
        resources.ApplyResources(Me.lblEmailError, "lblEmailError")
        Me.lblEmailError.Name = "lblEmailError"
        '
        'txtEmailAddress
        '
        resources.ApplyResources(Me.txtEmailAddress, "txtEmailAddress")
        Me.txtEmailAddress.Name = "txtEmailAddress"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ckbSendNotification)
        Me.GroupBox1.Controls.Add(Me.lblEmailError)
        Me.GroupBox1.Controls.Add(Me.txtEmailAddress)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'AutoReportUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbReport)
        Me.Controls.Add(Me.cmbReportType)
        Me.Controls.Add(Me.gbReportCriteria)
        Me.Controls.Add(Me.lblReport)
        Me.Controls.Add(Me.lblReportType)
        Me.Name = "AutoReportUC"
        Me.gbReportCriteria.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblReportType As Label
    Friend WithEvents lblReport As Label
    Public WithEvents cmbReportType As ComboBox
    Public WithEvents cmbReport As ComboBox
    Friend WithEvents gbReportCriteria As GroupBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Public WithEvents ckbSendNotification As CheckBox
    Friend WithEvents lblEmailError As Label
    Public WithEvents txtEmailAddress As TextBox
    Friend WithEvents GroupBox1 As GroupBox
End Class
End Namespace
