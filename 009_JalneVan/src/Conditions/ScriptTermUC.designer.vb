Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScriptTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScriptTermUC))
        Me.cmbScriptType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtScript = New System.Windows.Forms.TextBox()
        Me.radDate = New System.Windows.Forms.RadioButton()
        Me.radNumber = New System.Windows.Forms.RadioButton()
        Me.radText = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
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
        'radDate
        '
        resources.ApplyResources(Me.radDate, "radDate")
        Me.radDate.Name = "radDate"
        Me.radDate.TabStop = True
        Me.radDate.UseVisualStyleBackColor = True
        '
        'radNumber
        '
        resources.ApplyResources(Me.radNumber, "radNumber")
        Me.radNumber.Name = "radNumber"
        Me.radNumber.TabStop = True
        Me.radNumber.UseVisualStyleBackColor = True
        '
        'radText
        '
        resources.ApplyResources(Me.radText, "radText")
        Me.radText.Name = "radText"
        Me.radText.TabStop = True
        Me.radText.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radText)
        Me.GroupBox1.Controls.Add(Me.radDate)
        Me.GroupBox1.Controls.Add(Me.radNumber)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ScriptTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.cmbScriptType)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtScript)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ScriptTermUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtScript As TextBox
    Friend WithEvents radDate As RadioButton
    Friend WithEvents radNumber As RadioButton
    Friend WithEvents radText As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbScriptType As ComboBox
End Class
End Namespace
