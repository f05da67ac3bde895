Namespace StencilExtensions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateMatchForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateMatchForm))
        Me.lblEmailNotify = New System.Windows.Forms.Label()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.ckbSendErrorNotification = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ckbApplyDocTypIndexing = New System.Windows.Forms.CheckBox()
        Me.lblTemplMatOpt = New System.Windows.Forms.Label()
        Me.ckbSendToQualityControl = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblEmailNotify
        '
        resources.ApplyResources(Me.lblEmailNotify, "lblEmailNotify")
        Me.lblEmailNotify.Name = "lblEmailNotify"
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
        'ckbApplyDocTypIndexing
        '
        resources.ApplyResources(Me.ckbApplyDocTypIndexing, "ckbApplyDocTypIndexing")
        Me.ckbApplyDocTypIndexing.Name = "ckbApplyDocTypIndexing"
        Me.ckbApplyDocTypIndexing.UseVisualStyleBackColor = True
        '
        'lblTemplMatOpt
        '
        resources.ApplyResources(Me.lblTemplMatOpt, "lblTemplMatOpt")
        Me.lblTemplMatOpt.Name = "lblTemplMatOpt"
        '
        'ckbSendToQualityControl
        '
        resources.ApplyResources(Me.ckbSendToQualityControl, "ckbSendToQualityControl")
        Me.ckbSendToQualityControl.Name = "ckbSendToQualityControl"
        Me.ckbSendToQualityControl.UseVisualStyleBackColor = True
        '
        'TemplateMatchForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.ckbSendToQualityControl)
        Me.Controls.Add(Me.lblTemplMatOpt)
        Me.Controls.Add(Me.ckbApplyDocTypIndexing)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblEmailNotify)
        Me.Controls.Add(Me.tbEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.ckbSendErrorNotification)
        Me.Name = "TemplateMatchForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEmailNotify As Label
    Friend WithEvents tbEmail As TextBox
    Friend WithEvents lblEmail As Label
    Friend WithEvents ckbSendErrorNotification As CheckBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents ckbApplyDocTypIndexing As CheckBox
    Friend WithEvents lblTemplMatOpt As Label
    Friend WithEvents ckbSendToQualityControl As CheckBox
End Class
End Namespace
