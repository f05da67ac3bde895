<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SendSummaryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SendSummaryForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.chkSendNotification = New System.Windows.Forms.CheckBox()
        Me.gbEmailReportSettings = New System.Windows.Forms.GroupBox()
        Me.gbReportFormat = New System.Windows.Forms.GroupBox()
        Me.rdCSV = New System.Windows.Forms.RadioButton()
        Me.rdPDF = New System.Windows.Forms.RadioButton()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.gbEmailReportSettings.SuspendLayout()
        Me.gbReportFormat.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbEmail)
        Me.GroupBox1.Controls.Add(Me.lblEmail)
        Me.GroupBox1.Controls.Add(Me.chkSendNotification)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'tbEmail
        '
        resources.ApplyResources(Me.tbEmail, "tbEmail")
        Me.tbEmail.Name = "tbEmail"
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        '
        'chkSendNotification
        '
        resources.ApplyResources(Me.chkSendNotification, "chkSendNotification")
        Me.chkSendNotification.Name = "chkSendNotification"
        Me.chkSendNotification.UseVisualStyleBackColor = True
        '
        'gbEmailReportSettings
        '
        Me.gbEmailReportSettings.Controls.Add(Me.gbReportFormat)
        Me.gbEmailReportSettings.Controls.Add(Me.txtEmailAddress)
        Me.gbEmailReportSettings.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.gbEmailReportSettings, "gbEmailReportSettings")
        Me.gbEmailReportSettings.Name = "gbEmailReportSettings"
        Me.gbEmailReportSettings.TabStop = False
        '
        'gbReportFormat
        '
        Me.gbReportFormat.Controls.Add(Me.rdCSV)
        Me.gbReportFormat.Controls.Add(Me.rdPDF)
        resources.ApplyResources(Me.gbReportFormat, "gbReportFormat")
        Me.gbReportFormat.Name = "gbReportFormat"
        Me.gbReportFormat.TabStop = False
        '
        'rdCSV
        '
        resources.ApplyResources(Me.rdCSV, "rdCSV")
        Me.rdCSV.Name = "rdCSV"
        Me.rdCSV.UseVisualStyleBackColor = True
        '
        'rdPDF
        '
        resources.ApplyResources(Me.rdPDF, "rdPDF")
        Me.rdPDF.Checked = True
        Me.rdPDF.Name = "rdPDF"
        Me.rdPDF.TabStop = True
        Me.rdPDF.UseVisualStyleBackColor = True
        '
        'txtEmailAddress
        '
        resources.ApplyResources(Me.txtEmailAddress, "txtEmailAddress")
        Me.txtEmailAddress.Name = "txtEmailAddress"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'SendSummaryForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gbEmailReportSettings)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SendSummaryForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbEmailReportSettings.ResumeLayout(False)
        Me.gbEmailReportSettings.PerformLayout()
        Me.gbReportFormat.ResumeLayout(False)
        Me.gbReportFormat.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents chkSendNotification As System.Windows.Forms.CheckBox
    Friend WithEvents gbEmailReportSettings As GroupBox
    Friend WithEvents gbReportFormat As GroupBox
    Friend WithEvents rdCSV As RadioButton
    Friend WithEvents rdPDF As RadioButton
    Friend WithEvents txtEmailAddress As TextBox
    Friend WithEvents Label1 As Label
End Class
