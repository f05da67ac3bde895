<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RuleName_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RuleName_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chkOnEnterStep = New System.Windows.Forms.CheckBox()
        Me.chkOnLeaveStep = New System.Windows.Forms.CheckBox()
        Me.chkOnPreStep = New System.Windows.Forms.CheckBox()
        Me.chkAutomation = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chkOnEnterStep
        '
        resources.ApplyResources(Me.chkOnEnterStep, "chkOnEnterStep")
        Me.chkOnEnterStep.Checked = True
        Me.chkOnEnterStep.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnEnterStep.Name = "chkOnEnterStep"
        Me.chkOnEnterStep.UseVisualStyleBackColor = True
        '
        'chkOnLeaveStep
        '
        resources.ApplyResources(Me.chkOnLeaveStep, "chkOnLeaveStep")
        Me.chkOnLeaveStep.Name = "chkOnLeaveStep"
        Me.chkOnLeaveStep.UseVisualStyleBackColor = True
        '
        'chkOnPreStep
        '
        resources.ApplyResources(Me.chkOnPreStep, "chkOnPreStep")
        Me.chkOnPreStep.Name = "chkOnPreStep"
        Me.chkOnPreStep.UseVisualStyleBackColor = True
        '
        'chkAutomation
        '
        resources.ApplyResources(Me.chkAutomation, "chkAutomation")
        Me.chkAutomation.Name = "chkAutomation"
        Me.chkAutomation.UseVisualStyleBackColor = True
        '
        'RuleName_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkAutomation)
        Me.Controls.Add(Me.chkOnPreStep)
        Me.Controls.Add(Me.chkOnLeaveStep)
        Me.Controls.Add(Me.chkOnEnterStep)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "RuleName_Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents chkOnEnterStep As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnLeaveStep As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnPreStep As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutomation As System.Windows.Forms.CheckBox
End Class
