<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoutingRules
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoutingRules))
        Me.m_RuleTree = New System.Windows.Forms.TreeView()
        Me.m_TreeImages16 = New System.Windows.Forms.ImageList(Me.components)
        Me.m_UpButton = New System.Windows.Forms.Button()
        Me.m_RulesImages32 = New System.Windows.Forms.ImageList(Me.components)
        Me.m_DownButton = New System.Windows.Forms.Button()
        Me.cmnuRoot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu_Root_AddRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnu_Root_Export = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_Root_Import = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRule = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu_Rule_AddCondition = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_Rule_AddAction = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnu_Rule_ExportSingleRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnu_Rule_EditRuleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_Rule_RemoveRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAction = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu_Act_EditActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_Act_RemoveAction = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCondition = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu_Cond_EditConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_Cond_RemoveCondition = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_CondSR_AddSubRuleConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu_CondSR_AddSubRuleActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_upButtonTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_downButtonTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmnuRoot.SuspendLayout()
        Me.cmnuRule.SuspendLayout()
        Me.cmnuAction.SuspendLayout()
        Me.cmnuCondition.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_RuleTree
        '
        resources.ApplyResources(Me.m_RuleTree, "m_RuleTree")
        Me.m_RuleTree.ImageList = Me.m_TreeImages16
        Me.m_RuleTree.Name = "m_RuleTree"
        '
        'm_TreeImages16
        '
        Me.m_TreeImages16.ImageStream = CType(resources.GetObject("m_TreeImages16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.m_TreeImages16.TransparentColor = System.Drawing.Color.Transparent
        Me.m_TreeImages16.Images.SetKeyName(0, "Rules_16x16")
        Me.m_TreeImages16.Images.SetKeyName(1, "Rule_16x16")
        '
        'm_UpButton
        '
        resources.ApplyResources(Me.m_UpButton, "m_UpButton")
        Me.m_UpButton.ImageList = Me.m_RulesImages32
        Me.m_UpButton.Name = "m_UpButton"
        Me.m_upButtonTT.SetToolTip(Me.m_UpButton, resources.GetString("m_UpButton.ToolTip"))
        Me.m_UpButton.UseVisualStyleBackColor = True
        '
        'm_RulesImages32
        '
        Me.m_RulesImages32.ImageStream = CType(resources.GetObject("m_RulesImages32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.m_RulesImages32.TransparentColor = System.Drawing.Color.Transparent
        Me.m_RulesImages32.Images.SetKeyName(0, "FB_Down_32.gif")
        Me.m_RulesImages32.Images.SetKeyName(1, "FB_Up_32.gif")
        '
        'm_DownButton
        '
        resources.ApplyResources(Me.m_DownButton, "m_DownButton")
        Me.m_DownButton.ImageList = Me.m_RulesImages32
        Me.m_DownButton.Name = "m_DownButton"
        Me.m_downButtonTT.SetToolTip(Me.m_DownButton, resources.GetString("m_DownButton.ToolTip"))
        Me.m_DownButton.UseVisualStyleBackColor = True
        '
        'cmnuRoot
        '
        Me.cmnuRoot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu_Root_AddRule, Me.ToolStripSeparator1, Me.cmnu_Root_Export, Me.cmnu_Root_Import})
        Me.cmnuRoot.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmnuRoot, "cmnuRoot")
        '
        'cmnu_Root_AddRule
        '
        Me.cmnu_Root_AddRule.Name = "cmnu_Root_AddRule"
        resources.ApplyResources(Me.cmnu_Root_AddRule, "cmnu_Root_AddRule")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'cmnu_Root_Export
        '
        Me.cmnu_Root_Export.Name = "cmnu_Root_Export"
        resources.ApplyResources(Me.cmnu_Root_Export, "cmnu_Root_Export")
        '
        'cmnu_Root_Import
        '
        Me.cmnu_Root_Import.Name = "cmnu_Root_Import"
        resources.ApplyResources(Me.cmnu_Root_Import, "cmnu_Root_Import")
        '
        'cmnuRule
        '
        Me.cmnuRule.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu_Rule_AddCondition, Me.cmnu_Rule_AddAction, Me.ToolStripSeparator2, Me.cmnu_Rule_ExportSingleRule, Me.ToolStripSeparator3, Me.cmnu_Rule_EditRuleToolStripMenuItem, Me.cmnu_Rule_RemoveRule})
        Me.cmnuRule.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmnuRule, "cmnuRule")
        '
        'cmnu_Rule_AddCondition
        '
        Me.cmnu_Rule_AddCondition.Name = "cmnu_Rule_AddCondition"
        resources.ApplyResources(Me.cmnu_Rule_AddCondition, "cmnu_Rule_AddCondition")
        '
        'cmnu_Rule_AddAction
        '
        Me.cmnu_Rule_AddAction.Name = "cmnu_Rule_AddAction"
        resources.ApplyResources(Me.cmnu_Rule_AddAction, "cmnu_Rule_AddAction")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'cmnu_Rule_ExportSingleRule
        '
        Me.cmnu_Rule_ExportSingleRule.Name = "cmnu_Rule_ExportSingleRule"
        resources.ApplyResources(Me.cmnu_Rule_ExportSingleRule, "cmnu_Rule_ExportSingleRule")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'cmnu_Rule_EditRuleToolStripMenuItem
        '
        Me.cmnu_Rule_EditRuleToolStripMenuItem.Name = "cmnu_Rule_EditRuleToolStripMenuItem"
        resources.ApplyResources(Me.cmnu_Rule_EditRuleToolStripMenuItem, "cmnu_Rule_EditRuleToolStripMenuItem")
        '
        'cmnu_Rule_RemoveRule
        '
        Me.cmnu_Rule_RemoveRule.Name = "cmnu_Rule_RemoveRule"
        resources.ApplyResources(Me.cmnu_Rule_RemoveRule, "cmnu_Rule_RemoveRule")
        '
        'cmnuAction
        '
        Me.cmnuAction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu_Act_EditActionToolStripMenuItem, Me.cmnu_Act_RemoveAction})
        Me.cmnuAction.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmnuAction, "cmnuAction")
        '
        'cmnu_Act_EditActionToolStripMenuItem
        '
        Me.cmnu_Act_EditActionToolStripMenuItem.Name = "cmnu_Act_EditActionToolStripMenuItem"
        resources.ApplyResources(Me.cmnu_Act_EditActionToolStripMenuItem, "cmnu_Act_EditActionToolStripMenuItem")
        '
        'cmnu_Act_RemoveAction
        '
        Me.cmnu_Act_RemoveAction.Name = "cmnu_Act_RemoveAction"
        resources.ApplyResources(Me.cmnu_Act_RemoveAction, "cmnu_Act_RemoveAction")
        '
        'cmnuCondition
        '
        Me.cmnuCondition.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu_Cond_EditConditionToolStripMenuItem, Me.cmnu_Cond_RemoveCondition, Me.cmnu_CondSR_AddSubRuleConditionToolStripMenuItem, Me.cmnu_CondSR_AddSubRuleActionToolStripMenuItem})
        Me.cmnuCondition.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.cmnuCondition, "cmnuCondition")
        '
        'cmnu_Cond_EditConditionToolStripMenuItem
        '
        Me.cmnu_Cond_EditConditionToolStripMenuItem.Name = "cmnu_Cond_EditConditionToolStripMenuItem"
        resources.ApplyResources(Me.cmnu_Cond_EditConditionToolStripMenuItem, "cmnu_Cond_EditConditionToolStripMenuItem")
        '
        'cmnu_Cond_RemoveCondition
        '
        Me.cmnu_Cond_RemoveCondition.Name = "cmnu_Cond_RemoveCondition"
        resources.ApplyResources(Me.cmnu_Cond_RemoveCondition, "cmnu_Cond_RemoveCondition")
        '
        'cmnu_CondSR_AddSubRuleConditionToolStripMenuItem
        '
        Me.cmnu_CondSR_AddSubRuleConditionToolStripMenuItem.Name = "cmnu_CondSR_AddSubRuleConditionToolStripMenuItem"
        resources.ApplyResources(Me.cmnu_CondSR_AddSubRuleConditionToolStripMenuItem, "cmnu_CondSR_AddSubRuleConditionToolStripMenuItem")
        '
        'cmnu_CondSR_AddSubRuleActionToolStripMenuItem
        '
        Me.cmnu_CondSR_AddSubRuleActionToolStripMenuItem.Name = "cmnu_CondSR_AddSubRuleActionToolStripMenuItem"
        resources.ApplyResources(Me.cmnu_CondSR_AddSubRuleActionToolStripMenuItem, "cmnu_CondSR_AddSubRuleActionToolStripMenuItem")
        '
        'm_upButtonTT
        '
        Me.m_upButtonTT.IsBalloon = True
        Me.m_upButtonTT.ToolTipTitle = "Up Button"
        '
        'm_downButtonTT
        '
        Me.m_downButtonTT.IsBalloon = True
        Me.m_downButtonTT.ToolTipTitle = "Down Button"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "fbrr"
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "fbrr"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'RoutingRules
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.m_RuleTree)
        Me.Controls.Add(Me.m_DownButton)
        Me.Controls.Add(Me.m_UpButton)
        Me.Name = "RoutingRules"
        Me.cmnuRoot.ResumeLayout(False)
        Me.cmnuRule.ResumeLayout(False)
        Me.cmnuAction.ResumeLayout(False)
        Me.cmnuCondition.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents m_RuleTree As System.Windows.Forms.TreeView
    Friend WithEvents m_UpButton As System.Windows.Forms.Button
    Friend WithEvents m_DownButton As System.Windows.Forms.Button
    Friend WithEvents cmnuRoot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnu_Root_AddRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRule As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnu_Rule_AddCondition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_Rule_AddAction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_Rule_EditRuleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_Rule_RemoveRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAction As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnu_Act_EditActionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_Act_RemoveAction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCondition As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnu_Cond_EditConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_Cond_RemoveCondition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_CondSR_AddSubRuleConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_RulesImages32 As System.Windows.Forms.ImageList
    Friend WithEvents m_TreeImages16 As System.Windows.Forms.ImageList
    Friend WithEvents m_upButtonTT As System.Windows.Forms.ToolTip
    Friend WithEvents cmnu_CondSR_AddSubRuleActionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_downButtonTT As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnu_Root_Export As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_Root_Import As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnu_Rule_ExportSingleRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
