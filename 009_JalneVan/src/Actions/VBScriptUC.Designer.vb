Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VBScriptUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VBScriptUC))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtScript = New System.Windows.Forms.TextBox()
        Me.grpSave = New System.Windows.Forms.GroupBox()
        Me.pnlObjectProp = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtObjectName = New System.Windows.Forms.TextBox()
        Me.txtProperty = New System.Windows.Forms.TextBox()
        Me.radObjectProperty = New System.Windows.Forms.RadioButton()
        Me.txtDictionaryVariable = New System.Windows.Forms.TextBox()
        Me.radVariable = New System.Windows.Forms.RadioButton()
        Me.chkSaveResults = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpSave.SuspendLayout()
        Me.pnlObjectProp.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        Me.pnlObjectProp.Controls.Add(Me.Label3)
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
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        Me.chkSaveResults.Name = "chkSaveResults"
        Me.chkSaveResults.UseVisualStyleBackColor = True
        '
        'VBScriptUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkSaveResults)
        Me.Controls.Add(Me.grpSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtScript)
        Me.Name = "VBScriptUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpSave.ResumeLayout(False)
        Me.grpSave.PerformLayout()
        Me.pnlObjectProp.ResumeLayout(False)
        Me.pnlObjectProp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtScript As System.Windows.Forms.TextBox
    Friend WithEvents grpSave As System.Windows.Forms.GroupBox
    Friend WithEvents txtObjectName As System.Windows.Forms.TextBox
    Friend WithEvents radObjectProperty As System.Windows.Forms.RadioButton
    Friend WithEvents txtDictionaryVariable As System.Windows.Forms.TextBox
    Friend WithEvents radVariable As System.Windows.Forms.RadioButton
    Friend WithEvents chkSaveResults As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlObjectProp As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProperty As System.Windows.Forms.TextBox

End Class
End Namespace
