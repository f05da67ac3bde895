Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_ScriptActionUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cmbScriptType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtScript = New System.Windows.Forms.TextBox()
        Me.grpSave = New System.Windows.Forms.GroupBox()
        Me.pnlObjectProp = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtObjectName = New System.Windows.Forms.TextBox()
        Me.txtProperty = New System.Windows.Forms.TextBox()
        Me.radObjectProperty = New System.Windows.Forms.RadioButton()
        Me.txtDictionaryVariable = New System.Windows.Forms.TextBox()
        Me.radVariable = New System.Windows.Forms.RadioButton()
        Me.chkSaveResults = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpSave.SuspendLayout()
        Me.pnlObjectProp.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbScriptType
        '
        Me.cmbScriptType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScriptType.FormattingEnabled = True
        Me.cmbScriptType.Items.AddRange(New Object() {"PowerShell", "VBScript"})
        Me.cmbScriptType.Location = New System.Drawing.Point(73, 7)
        Me.cmbScriptType.Name = "cmbScriptType"
        Me.cmbScriptType.Size = New System.Drawing.Size(141, 21)
        Me.cmbScriptType.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Script Text:"
        '
        'txtScript
        '
        Me.txtScript.Location = New System.Drawing.Point(73, 34)
        Me.txtScript.Name = "txtScript"
        Me.txtScript.Size = New System.Drawing.Size(436, 20)
        Me.txtScript.TabIndex = 1
        '
        'grpSave
        '
        Me.grpSave.Controls.Add(Me.pnlObjectProp)
        Me.grpSave.Controls.Add(Me.radObjectProperty)
        Me.grpSave.Controls.Add(Me.txtDictionaryVariable)
        Me.grpSave.Controls.Add(Me.radVariable)
        Me.grpSave.Location = New System.Drawing.Point(73, 60)
        Me.grpSave.Name = "grpSave"
        Me.grpSave.Size = New System.Drawing.Size(436, 139)
        Me.grpSave.TabIndex = 9
        Me.grpSave.TabStop = False
        Me.grpSave.Visible = False
        '
        'pnlObjectProp
        '
        Me.pnlObjectProp.Controls.Add(Me.Label2)
        Me.pnlObjectProp.Controls.Add(Me.Label4)
        Me.pnlObjectProp.Controls.Add(Me.txtObjectName)
        Me.pnlObjectProp.Controls.Add(Me.txtProperty)
        Me.pnlObjectProp.Location = New System.Drawing.Point(21, 65)
        Me.pnlObjectProp.Name = "pnlObjectProp"
        Me.pnlObjectProp.Size = New System.Drawing.Size(260, 59)
        Me.pnlObjectProp.TabIndex = 15
        Me.pnlObjectProp.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Object:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Property:"
        '
        'txtObjectName
        '
        Me.txtObjectName.Location = New System.Drawing.Point(68, 6)
        Me.txtObjectName.Name = "txtObjectName"
        Me.txtObjectName.Size = New System.Drawing.Size(173, 20)
        Me.txtObjectName.TabIndex = 3
        '
        'txtProperty
        '
        Me.txtProperty.Location = New System.Drawing.Point(68, 32)
        Me.txtProperty.Name = "txtProperty"
        Me.txtProperty.Size = New System.Drawing.Size(173, 20)
        Me.txtProperty.TabIndex = 5
        '
        'radObjectProperty
        '
        Me.radObjectProperty.AutoSize = True
        Me.radObjectProperty.Location = New System.Drawing.Point(6, 48)
        Me.radObjectProperty.Name = "radObjectProperty"
        Me.radObjectProperty.Size = New System.Drawing.Size(124, 17)
        Me.radObjectProperty.TabIndex = 14
        Me.radObjectProperty.TabStop = True
        Me.radObjectProperty.Text = "in an Object Property"
        Me.radObjectProperty.UseVisualStyleBackColor = True
        '
        'txtDictionaryVariable
        '
        Me.txtDictionaryVariable.Location = New System.Drawing.Point(145, 22)
        Me.txtDictionaryVariable.Name = "txtDictionaryVariable"
        Me.txtDictionaryVariable.Size = New System.Drawing.Size(109, 20)
        Me.txtDictionaryVariable.TabIndex = 13
        '
        'radVariable
        '
        Me.radVariable.AutoSize = True
        Me.radVariable.Location = New System.Drawing.Point(6, 22)
        Me.radVariable.Name = "radVariable"
        Me.radVariable.Size = New System.Drawing.Size(133, 17)
        Me.radVariable.TabIndex = 12
        Me.radVariable.TabStop = True
        Me.radVariable.Text = "in a Dictionary Variable"
        Me.radVariable.UseVisualStyleBackColor = True
        '
        'chkSaveResults
        '
        Me.chkSaveResults.AutoSize = True
        Me.chkSaveResults.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaveResults.Location = New System.Drawing.Point(79, 59)
        Me.chkSaveResults.Name = "chkSaveResults"
        Me.chkSaveResults.Size = New System.Drawing.Size(89, 17)
        Me.chkSaveResults.TabIndex = 11
        Me.chkSaveResults.Text = "Save Results"
        Me.chkSaveResults.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Script Type:"
        '
        'ScriptActionUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.cmbScriptType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtScript)
        Me.Controls.Add(Me.chkSaveResults)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpSave)
        Me.Name = "ScriptActionUC"
        Me.Size = New System.Drawing.Size(520, 210)
        Me.grpSave.ResumeLayout(False)
        Me.grpSave.PerformLayout()
        Me.pnlObjectProp.ResumeLayout(False)
        Me.pnlObjectProp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtScript As System.Windows.Forms.TextBox
    Friend WithEvents grpSave As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbScriptType As System.Windows.Forms.ComboBox
    Friend WithEvents chkSaveResults As System.Windows.Forms.CheckBox
    Friend WithEvents pnlObjectProp As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtObjectName As System.Windows.Forms.TextBox
    Friend WithEvents txtProperty As System.Windows.Forms.TextBox
    Friend WithEvents radObjectProperty As System.Windows.Forms.RadioButton
    Friend WithEvents txtDictionaryVariable As System.Windows.Forms.TextBox
    Friend WithEvents radVariable As System.Windows.Forms.RadioButton

End Class
End Namespace
