Namespace StencilExtensions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OCRForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OCRForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.ckbSendErrorNotification = New System.Windows.Forms.CheckBox()
        Me.lblEmailNotify = New System.Windows.Forms.Label()
        Me.ckbStoreOCR = New System.Windows.Forms.CheckBox()
        Me.lblOCRData = New System.Windows.Forms.Label()
        Me.lblOCRPerf = New System.Windows.Forms.Label()
        Me.rbHigh = New System.Windows.Forms.RadioButton()
        Me.rbMedium = New System.Windows.Forms.RadioButton()
        Me.rbLow = New System.Windows.Forms.RadioButton()
        Me.ckbOverwrite = New System.Windows.Forms.CheckBox()
        Me.lblOverwrite = New System.Windows.Forms.Label()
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
        'ckbSendErrorNotification
        '
        resources.ApplyResources(Me.ckbSendErrorNotification, "ckbSendErrorNotification")
        Me.ckbSendErrorNotification.Name = "ckbSendErrorNotification"
        Me.ckbSendErrorNotification.UseVisualStyleBackColor = True
        '
        'lblEmailNotify
        '
        resources.ApplyResources(Me.lblEmailNotify, "lblEmailNotify")
        Me.lblEmailNotify.Name = "lblEmailNotify"
        '
        'ckbStoreOCR
        '
        resources.ApplyResources(Me.ckbStoreOCR, "ckbStoreOCR")
        Me.ckbStoreOCR.Name = "ckbStoreOCR"
        Me.ckbStoreOCR.UseVisualStyleBackColor = True
        '
        'lblOCRData
        '
        resources.ApplyResources(Me.lblOCRData, "lblOCRData")
        Me.lblOCRData.Name = "lblOCRData"
        '
        'lblOCRPerf
        '
        resources.ApplyResources(Me.lblOCRPerf, "lblOCRPerf")
        Me.lblOCRPerf.Name = "lblOCRPerf"
        '
        'rbHigh
        '
        resources.ApplyResources(Me.rbHigh, "rbHigh")
        Me.rbHigh.Name = "rbHigh"
        Me.rbHigh.TabStop = True
        Me.rbHigh.UseVisualStyleBackColor = True
        '
        'rbMedium
        '
        resources.ApplyResources(Me.rbMedium, "rbMedium")
        Me.rbMedium.Name = "rbMedium"
        Me.rbMedium.TabStop = True
        Me.rbMedium.UseVisualStyleBackColor = True
        '
        'rbLow
        '
        resources.ApplyResources(Me.rbLow, "rbLow")
        Me.rbLow.Name = "rbLow"
        Me.rbLow.TabStop = True
        Me.rbLow.UseVisualStyleBackColor = True
        '
        'ckbOverwrite
        '
        resources.ApplyResources(Me.ckbOverwrite, "ckbOverwrite")
        Me.ckbOverwrite.Checked = True
        Me.ckbOverwrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbOverwrite.Name = "ckbOverwrite"
        Me.ckbOverwrite.UseVisualStyleBackColor = True
        '
        'lblOverwrite
        '
        resources.ApplyResources(Me.lblOverwrite, "lblOverwrite")
        Me.lblOverwrite.Name = "lblOverwrite"
        '
        'OCRForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lblOverwrite)
        Me.Controls.Add(Me.ckbOverwrite)
        Me.Controls.Add(Me.rbLow)
        Me.Controls.Add(Me.rbMedium)
        Me.Controls.Add(Me.rbHigh)
        Me.Controls.Add(Me.lblOCRPerf)
        Me.Controls.Add(Me.lblOCRData)
        Me.Controls.Add(Me.ckbStoreOCR)
        Me.Controls.Add(Me.lblEmailNotify)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tbEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.ckbSendErrorNotification)
        Me.Name = "OCRForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents ckbSendErrorNotification As System.Windows.Forms.CheckBox
    Friend WithEvents lblEmailNotify As System.Windows.Forms.Label
    Friend WithEvents ckbStoreOCR As System.Windows.Forms.CheckBox
    Friend WithEvents lblOCRData As System.Windows.Forms.Label
    Friend WithEvents lblOCRPerf As System.Windows.Forms.Label
    Friend WithEvents rbHigh As System.Windows.Forms.RadioButton
    Friend WithEvents rbMedium As System.Windows.Forms.RadioButton
    Friend WithEvents rbLow As System.Windows.Forms.RadioButton
    Friend WithEvents ckbOverwrite As CheckBox
    Friend WithEvents lblOverwrite As Label
End Class
End Namespace
