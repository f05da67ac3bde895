<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ctlPDFExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlPDFExport))
        Me.lblSelectLevel = New System.Windows.Forms.Label()
        Me.grpEmail = New System.Windows.Forms.GroupBox()
        Me.radEmailPDFAutomatic = New System.Windows.Forms.RadioButton()
        Me.radEmailPDFPrompt = New System.Windows.Forms.RadioButton()
        Me.radEmailPDFNone = New System.Windows.Forms.RadioButton()
        Me.grpExport = New System.Windows.Forms.GroupBox()
        Me.radExportPDFAutomatic = New System.Windows.Forms.RadioButton()
        Me.radExportPDFPrompt = New System.Windows.Forms.RadioButton()
        Me.radExportPDFNone = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblSupportedDocType = New System.Windows.Forms.Label()
        Me.grpScan = New System.Windows.Forms.GroupBox()
        Me.radScanToPDFConvert = New System.Windows.Forms.RadioButton()
        Me.radScanToPDFNone = New System.Windows.Forms.RadioButton()
        Me.grpEmail.SuspendLayout()
        Me.grpExport.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpScan.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSelectLevel
        '
        resources.ApplyResources(Me.lblSelectLevel, "lblSelectLevel")
        Me.lblSelectLevel.Name = "lblSelectLevel"
        '
        'grpEmail
        '
        Me.grpEmail.Controls.Add(Me.radEmailPDFAutomatic)
        Me.grpEmail.Controls.Add(Me.radEmailPDFPrompt)
        Me.grpEmail.Controls.Add(Me.radEmailPDFNone)
        resources.ApplyResources(Me.grpEmail, "grpEmail")
        Me.grpEmail.Name = "grpEmail"
        Me.grpEmail.TabStop = False
        '
        'radEmailPDFAutomatic
        '
        resources.ApplyResources(Me.radEmailPDFAutomatic, "radEmailPDFAutomatic")
        Me.radEmailPDFAutomatic.Name = "radEmailPDFAutomatic"
        Me.radEmailPDFAutomatic.TabStop = True
        Me.radEmailPDFAutomatic.UseVisualStyleBackColor = True
        '
        'radEmailPDFPrompt
        '
        resources.ApplyResources(Me.radEmailPDFPrompt, "radEmailPDFPrompt")
        Me.radEmailPDFPrompt.Name = "radEmailPDFPrompt"
        Me.radEmailPDFPrompt.TabStop = True
        Me.radEmailPDFPrompt.UseVisualStyleBackColor = True
        '
        'radEmailPDFNone
        '
        resources.ApplyResources(Me.radEmailPDFNone, "radEmailPDFNone")
        Me.radEmailPDFNone.Name = "radEmailPDFNone"
        Me.radEmailPDFNone.TabStop = True
        Me.radEmailPDFNone.UseVisualStyleBackColor = True
        '
        'grpExport
        '
        Me.grpExport.Controls.Add(Me.radExportPDFAutomatic)
        Me.grpExport.Controls.Add(Me.radExportPDFPrompt)
        Me.grpExport.Controls.Add(Me.radExportPDFNone)
        resources.ApplyResources(Me.grpExport, "grpExport")
        Me.grpExport.Name = "grpExport"
        Me.grpExport.TabStop = False
        '
        'radExportPDFAutomatic
        '
        resources.ApplyResources(Me.radExportPDFAutomatic, "radExportPDFAutomatic")
        Me.radExportPDFAutomatic.Name = "radExportPDFAutomatic"
        Me.radExportPDFAutomatic.TabStop = True
        Me.radExportPDFAutomatic.UseVisualStyleBackColor = True
        '
        'radExportPDFPrompt
        '
        resources.ApplyResources(Me.radExportPDFPrompt, "radExportPDFPrompt")
        Me.radExportPDFPrompt.Name = "radExportPDFPrompt"
        Me.radExportPDFPrompt.TabStop = True
        Me.radExportPDFPrompt.UseVisualStyleBackColor = True
        '
        'radExportPDFNone
        '
        resources.ApplyResources(Me.radExportPDFNone, "radExportPDFNone")
        Me.radExportPDFNone.Name = "radExportPDFNone"
        Me.radExportPDFNone.TabStop = True
        Me.radExportPDFNone.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lblSupportedDocType
        '
        resources.ApplyResources(Me.lblSupportedDocType, "lblSupportedDocType")
        Me.lblSupportedDocType.Name = "lblSupportedDocType"
        '
        'grpScan
        '
        Me.grpScan.Controls.Add(Me.radScanToPDFConvert)
        Me.grpScan.Controls.Add(Me.radScanToPDFNone)
        resources.ApplyResources(Me.grpScan, "grpScan")
        Me.grpScan.Name = "grpScan"
        Me.grpScan.TabStop = False
        '
        'radScanToPDFConvert
        '
        resources.ApplyResources(Me.radScanToPDFConvert, "radScanToPDFConvert")
        Me.radScanToPDFConvert.Name = "radScanToPDFConvert"
        Me.radScanToPDFConvert.TabStop = True
        Me.radScanToPDFConvert.UseVisualStyleBackColor = True
        '
        'radScanToPDFNone
        '
        resources.ApplyResources(Me.radScanToPDFNone, "radScanToPDFNone")
        Me.radScanToPDFNone.Name = "radScanToPDFNone"
        Me.radScanToPDFNone.TabStop = True
        Me.radScanToPDFNone.UseVisualStyleBackColor = True
        '
        'ctlPDFExport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpScan)
        Me.Controls.Add(Me.lblSupportedDocType)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.grpExport)
        Me.Controls.Add(Me.grpEmail)
        Me.Controls.Add(Me.lblSelectLevel)
        Me.Name = "ctlPDFExport"
        Me.grpEmail.ResumeLayout(False)
        Me.grpEmail.PerformLayout()
        Me.grpExport.ResumeLayout(False)
        Me.grpExport.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpScan.ResumeLayout(False)
        Me.grpScan.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectLevel As Label
    Friend WithEvents grpEmail As GroupBox
    Friend WithEvents grpExport As GroupBox
    Friend WithEvents radEmailPDFAutomatic As RadioButton
    Friend WithEvents radEmailPDFPrompt As RadioButton
    Friend WithEvents radEmailPDFNone As RadioButton
    Friend WithEvents radExportPDFAutomatic As RadioButton
    Friend WithEvents radExportPDFPrompt As RadioButton
    Friend WithEvents radExportPDFNone As RadioButton
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblSupportedDocType As Label
    Friend WithEvents grpScan As GroupBox
    Friend WithEvents radScanToPDFConvert As RadioButton
    Friend WithEvents radScanToPDFNone As RadioButton
End Class
