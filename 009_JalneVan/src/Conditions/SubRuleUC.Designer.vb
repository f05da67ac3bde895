Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubRuleUC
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubRuleUC))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.txtRuleName = New System.Windows.Forms.TextBox()
    Me.cbEvaluationType = New System.Windows.Forms.ComboBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.lblEvalExplaination = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.Name = "Label1"
    '
    'Label2
    '
    resources.ApplyResources(Me.Label2, "Label2")
    Me.Label2.Name = "Label2"
    '
    'txtRuleName
    '
    resources.ApplyResources(Me.txtRuleName, "txtRuleName")
    Me.txtRuleName.Name = "txtRuleName"
    '
    'cbEvaluationType
    '
    Me.cbEvaluationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbEvaluationType.FormattingEnabled = True
    Me.cbEvaluationType.Items.AddRange(New Object() {resources.GetString("cbEvaluationType.Items"), resources.GetString("cbEvaluationType.Items1")})
    resources.ApplyResources(Me.cbEvaluationType, "cbEvaluationType")
    Me.cbEvaluationType.Name = "cbEvaluationType"
    '
    'Label3
    '
    resources.ApplyResources(Me.Label3, "Label3")
    Me.Label3.Name = "Label3"
    '
    'lblEvalExplaination
    '
    resources.ApplyResources(Me.lblEvalExplaination, "lblEvalExplaination")
    Me.lblEvalExplaination.Name = "lblEvalExplaination"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label1)
    resources.ApplyResources(Me.GroupBox1, "GroupBox1")
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.TabStop = False
    '
    'SubRuleUC
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.lblEvalExplaination)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.cbEvaluationType)
    Me.Controls.Add(Me.txtRuleName)
    Me.Controls.Add(Me.Label2)
    Me.Name = "SubRuleUC"
    Me.GroupBox1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtRuleName As System.Windows.Forms.TextBox
  Friend WithEvents cbEvaluationType As System.Windows.Forms.ComboBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents lblEvalExplaination As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As GroupBox
End Class
End Namespace
