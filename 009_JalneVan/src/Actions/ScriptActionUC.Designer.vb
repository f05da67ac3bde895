Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScriptActionUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScriptActionUC))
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
        Me.cmbScriptType.Items.AddRange(New Object() {resources.GetString("cmbScriptType.Items"), resources.GetString("cmbScriptType.Items1")})
        resources.ApplyResources(Me.cmbScriptType, "cmbScriptType")
        Me.cmbScriptType.Name = "cmbScriptType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtScript
        '
        resources.ApplyResources(Me.txtScript, "txtScript")
        Me.txtScript.Name = "txtScript"
        '
        'grpSave
        '
        Me.grpSave.Controls.Add(Me.pnlObjectProp)
        Me.grpSave.Controls.Add(Me.radObjectProperty)
        Me.grpSave.Controls.Add(Me.txtDictionaryVariable)
        Me.grpSave.Controls.Add(Me.radVariable)
        resources.ApplyResources(Me.grpSave, "grpSave")
        Me.grpSave.Name = "grpSave"
        Me.grpSave.TabStop = False
        '
        'pnlObjectProp
        '
        Me.pnlObjectProp.Controls.Add(Me.Label2)
        Me.pnlObjectProp.Controls.Add(Me.Label4)
        Me.pnlObjectProp.Controls.Add(Me.txtObjectName)
        Me.pnlObjectProp.Controls.Add(Me.txtProperty)
        resources.ApplyResources(Me.pnlObjectProp, "pnlObjectProp")
        Me.pnlObjectProp.Name = "pnlObjectProp"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtObjectName
        '
        resources.ApplyResources(Me.txtObjectName, "txtObjectName")
        Me.txtObjectName.Name = "txtObjectName"
        '
        'txtProperty
        '
        resources.ApplyResources(Me.txtProperty, "txtProperty")
        Me.txtProperty.Name = "txtProperty"
        '
        'radObjectProperty
        '
        resources.ApplyResources(Me.radObjectProperty, "radObjectProperty")
        Me.radObjectProperty.Name = "radObjectProperty"
        Me.radObjectProperty.TabStop = True
        Me.radObjectProperty.UseVisualStyleBackColor = True
        '
        'txtDictionaryVariable
        '
        resources.ApplyResources(Me.txtDictionaryVariable, "txtDictionaryVariable")
        Me.txtDictionaryVariable.Name = "txtDictionaryVariable"
        '
        'radVariable
        '
        resources.ApplyResources(Me.radVariable, "radVariable")
        Me.radVariable.Name = "radVariable"
        Me.radVariable.TabStop = True
        Me.radVariable.UseVisualStyleBackColor = True
        '
        'chkSaveResults
        '
        resources.ApplyResources(Me.chkSaveResults, "chkSaveResults")
        Me.chkSaveResults.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaveResults.Name = "chkSaveResults"
        Me.chkSaveResults.UseVisualStyleBackColor = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ScriptActionUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.cmbScriptType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtScript)
        Me.Controls.Add(Me.chkSaveResults)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpSave)
        Me.Name = "ScriptActionUC"
        Me.grpSave.ResumeLayout(False)
        Me.grpSave.PerformLayout()
        Me.pnlObjectProp.ResumeLayout(False)
        Me.pnlObjectProp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txtScript As TextBox
    Friend WithEvents grpSave As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbScriptType As ComboBox
    Friend WithEvents chkSaveResults As CheckBox
    Friend WithEvents pnlObjectProp As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtObjectName As TextBox
    Friend WithEvents txtProperty As TextBox
    Friend WithEvents radObjectProperty As RadioButton
    Friend WithEvents txtDictionaryVariable As TextBox
    Friend WithEvents radVariable As RadioButton
End Class
End Namespace
