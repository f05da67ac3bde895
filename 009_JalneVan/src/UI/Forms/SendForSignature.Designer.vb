Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SendForSignature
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SendForSignature))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEmailSubject = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dgvRecipients = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtEmailBody = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ddlSenders = New System.Windows.Forms.ComboBox()
        Me.ddlTemplates = New System.Windows.Forms.ComboBox()
        Me.ddlTemplatesLabel = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        CType(Me.dgvRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtEmailSubject
        '
        resources.ApplyResources(Me.txtEmailSubject, "txtEmailSubject")
        Me.txtEmailSubject.Name = "txtEmailSubject"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnSend
        '
        resources.ApplyResources(Me.btnSend, "btnSend")
        Me.btnSend.Name = "btnSend"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dgvRecipients
        '
        Me.dgvRecipients.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvRecipients, "dgvRecipients")
        Me.dgvRecipients.Name = "dgvRecipients"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtEmailBody
        '
        resources.ApplyResources(Me.txtEmailBody, "txtEmailBody")
        Me.txtEmailBody.Name = "txtEmailBody"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ddlSenders
        '
        Me.ddlSenders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSenders.FormattingEnabled = True
        resources.ApplyResources(Me.ddlSenders, "ddlSenders")
        Me.ddlSenders.Name = "ddlSenders"
        '
        'ddlTemplates
        '
        Me.ddlTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ddlTemplates, "ddlTemplates")
        Me.ddlTemplates.FormattingEnabled = True
        Me.ddlTemplates.Name = "ddlTemplates"
        '
        'ddlTemplatesLabel
        '
        resources.ApplyResources(Me.ddlTemplatesLabel, "ddlTemplatesLabel")
        Me.ddlTemplatesLabel.Name = "ddlTemplatesLabel"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'SendForSignature
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.ddlTemplatesLabel)
        Me.Controls.Add(Me.ddlTemplates)
        Me.Controls.Add(Me.ddlSenders)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEmailBody)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dgvRecipients)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtEmailSubject)
        Me.Controls.Add(Me.Label4)
        Me.Name = "SendForSignature"
        Me.ShowIcon = False
        CType(Me.dgvRecipients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEmailSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvRecipients As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEmailBody As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ddlSenders As System.Windows.Forms.ComboBox
    Friend WithEvents ddlTemplates As System.Windows.Forms.ComboBox
    Friend WithEvents ddlTemplatesLabel As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
End Namespace
