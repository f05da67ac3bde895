Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RouteStepTask
    Inherits JalneVan.UI.Forms.BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RouteStepTask))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabTaskInformation = New System.Windows.Forms.TabPage()
        Me.ButtonCaption = New FBTextBox()
        Me.RouteStepTaskID = New FBTextBox()
        Me.TaskName = New FBTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.TabButtonAction = New System.Windows.Forms.TabPage()
        Me.FbCcNewRoute = New FBCollectionCombo()
        Me.rdoNewRoute = New System.Windows.Forms.RadioButton()
        Me.rdoAssignToMe = New System.Windows.Forms.RadioButton()
        Me.rdoReassign = New System.Windows.Forms.RadioButton()
        Me.rdoShowChecklist = New System.Windows.Forms.RadioButton()
        Me.FbCcPlugin = New FBCollectionCombo()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rdoPlugin = New System.Windows.Forms.RadioButton()
        Me.rdoPrint = New System.Windows.Forms.RadioButton()
        Me.rdoNoAction = New System.Windows.Forms.RadioButton()
        Me.TabWorkflowAction = New System.Windows.Forms.TabPage()
        Me.rdoWFMoveStepWithList = New System.Windows.Forms.RadioButton()
        Me.WorkflowMoveStepWithList = New FBCollectionCombo()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rdoWFMoveStep = New System.Windows.Forms.RadioButton()
        Me.rdoWFCancel = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdoWFReject = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdoWFComplete = New System.Windows.Forms.RadioButton()
        Me.rdoWFNoAction = New System.Windows.Forms.RadioButton()
        Me.WorkflowMoveStep = New FBCollectionCombo()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlIcon = New System.Windows.Forms.FlowLayoutPanel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.FbCollectionCombo1 = New FBCollectionCombo()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabTaskInformation.SuspendLayout()
        Me.TabButtonAction.SuspendLayout()
        Me.TabWorkflowAction.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabTaskInformation)
        Me.TabControl1.Controls.Add(Me.TabButtonAction)
        Me.TabControl1.Controls.Add(Me.TabWorkflowAction)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabTaskInformation
        '
        Me.TabTaskInformation.Controls.Add(Me.ButtonCaption)
        Me.TabTaskInformation.Controls.Add(Me.RouteStepTaskID)
        Me.TabTaskInformation.Controls.Add(Me.TaskName)
        Me.TabTaskInformation.Controls.Add(Me.Label23)
        Me.TabTaskInformation.Controls.Add(Me.Label4)
        Me.TabTaskInformation.Controls.Add(Me.lblName)
        resources.ApplyResources(Me.TabTaskInformation, "TabTaskInformation")
        Me.TabTaskInformation.Name = "TabTaskInformation"
        Me.TabTaskInformation.UseVisualStyleBackColor = True
        '
        'ButtonCaption
        '
        Me.ButtonCaption.FBObject = Nothing
        Me.ButtonCaption.FBProperty = "Caption"
        resources.ApplyResources(Me.ButtonCaption, "ButtonCaption")
        Me.ButtonCaption.Name = "ButtonCaption"
        '
        'RouteStepTaskID
        '
        Me.RouteStepTaskID.FBObject = Nothing
        Me.RouteStepTaskID.FBProperty = "RouteStepTaskID"
        resources.ApplyResources(Me.RouteStepTaskID, "RouteStepTaskID")
        Me.RouteStepTaskID.Name = "RouteStepTaskID"
        Me.RouteStepTaskID.ReadOnly = True
        Me.RouteStepTaskID.TabStop = False
        '
        'TaskName
        '
        Me.TaskName.FBObject = Nothing
        Me.TaskName.FBProperty = "Name"
        resources.ApplyResources(Me.TaskName, "TaskName")
        Me.TaskName.Name = "TaskName"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'TabButtonAction
        '
        Me.TabButtonAction.BackColor = System.Drawing.Color.Transparent
        Me.TabButtonAction.Controls.Add(Me.FbCcNewRoute)
        Me.TabButtonAction.Controls.Add(Me.rdoNewRoute)
        Me.TabButtonAction.Controls.Add(Me.rdoAssignToMe)
        Me.TabButtonAction.Controls.Add(Me.rdoReassign)
        Me.TabButtonAction.Controls.Add(Me.rdoShowChecklist)
        Me.TabButtonAction.Controls.Add(Me.FbCcPlugin)
        Me.TabButtonAction.Controls.Add(Me.Label8)
        Me.TabButtonAction.Controls.Add(Me.Label7)
        Me.TabButtonAction.Controls.Add(Me.rdoPlugin)
        Me.TabButtonAction.Controls.Add(Me.rdoPrint)
        Me.TabButtonAction.Controls.Add(Me.rdoNoAction)
        resources.ApplyResources(Me.TabButtonAction, "TabButtonAction")
        Me.TabButtonAction.Name = "TabButtonAction"
        Me.TabButtonAction.UseVisualStyleBackColor = True
        '
        'FbCcNewRoute
        '
        Me.FbCcNewRoute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FbCcNewRoute.FBCollection = "Project.Projects"
        Me.FbCcNewRoute.FBDisplay = "Name"
        Me.FbCcNewRoute.FBObject = Nothing
        Me.FbCcNewRoute.FBProperty = "ActionNum"
        Me.FbCcNewRoute.FBValue = "RouteID"
        Me.FbCcNewRoute.FormattingEnabled = True
        resources.ApplyResources(Me.FbCcNewRoute, "FbCcNewRoute")
        Me.FbCcNewRoute.Name = "FbCcNewRoute"
        '
        'rdoNewRoute
        '
        resources.ApplyResources(Me.rdoNewRoute, "rdoNewRoute")
        Me.rdoNewRoute.Name = "rdoNewRoute"
        Me.rdoNewRoute.TabStop = True
        Me.rdoNewRoute.UseVisualStyleBackColor = True
        '
        'rdoAssignToMe
        '
        resources.ApplyResources(Me.rdoAssignToMe, "rdoAssignToMe")
        Me.rdoAssignToMe.Name = "rdoAssignToMe"
        Me.rdoAssignToMe.UseVisualStyleBackColor = True
        '
        'rdoReassign
        '
        resources.ApplyResources(Me.rdoReassign, "rdoReassign")
        Me.rdoReassign.Name = "rdoReassign"
        Me.rdoReassign.UseVisualStyleBackColor = True
        '
        'rdoShowChecklist
        '
        resources.ApplyResources(Me.rdoShowChecklist, "rdoShowChecklist")
        Me.rdoShowChecklist.Name = "rdoShowChecklist"
        Me.rdoShowChecklist.UseVisualStyleBackColor = True
        '
        'FbCcPlugin
        '
        Me.FbCcPlugin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FbCcPlugin.FBCollection = "Project.Plugins"
        Me.FbCcPlugin.FBDisplay = "Name"
        Me.FbCcPlugin.FBObject = Nothing
        Me.FbCcPlugin.FBProperty = "ActionNum"
        Me.FbCcPlugin.FBValue = "PluginID"
        Me.FbCcPlugin.FormattingEnabled = True
        resources.ApplyResources(Me.FbCcPlugin, "FbCcPlugin")
        Me.FbCcPlugin.Name = "FbCcPlugin"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'rdoPlugin
        '
        resources.ApplyResources(Me.rdoPlugin, "rdoPlugin")
        Me.rdoPlugin.Name = "rdoPlugin"
        Me.rdoPlugin.UseVisualStyleBackColor = True
        '
        'rdoPrint
        '
        resources.ApplyResources(Me.rdoPrint, "rdoPrint")
        Me.rdoPrint.Name = "rdoPrint"
        Me.rdoPrint.UseVisualStyleBackColor = True
        '
        'rdoNoAction
        '
        resources.ApplyResources(Me.rdoNoAction, "rdoNoAction")
        Me.rdoNoAction.Checked = True
        Me.rdoNoAction.Name = "rdoNoAction"
        Me.rdoNoAction.TabStop = True
        Me.rdoNoAction.UseVisualStyleBackColor = True
        '
        'TabWorkflowAction
        '
        Me.TabWorkflowAction.BackColor = System.Drawing.Color.Transparent
        Me.TabWorkflowAction.Controls.Add(Me.rdoWFMoveStepWithList)
        Me.TabWorkflowAction.Controls.Add(Me.WorkflowMoveStepWithList)
        Me.TabWorkflowAction.Controls.Add(Me.Label13)
        Me.TabWorkflowAction.Controls.Add(Me.rdoWFMoveStep)
        Me.TabWorkflowAction.Controls.Add(Me.rdoWFCancel)
        Me.TabWorkflowAction.Controls.Add(Me.Label6)
        Me.TabWorkflowAction.Controls.Add(Me.Label5)
        Me.TabWorkflowAction.Controls.Add(Me.rdoWFReject)
        Me.TabWorkflowAction.Controls.Add(Me.Label1)
        Me.TabWorkflowAction.Controls.Add(Me.rdoWFComplete)
        Me.TabWorkflowAction.Controls.Add(Me.rdoWFNoAction)
        Me.TabWorkflowAction.Controls.Add(Me.WorkflowMoveStep)
        resources.ApplyResources(Me.TabWorkflowAction, "TabWorkflowAction")
        Me.TabWorkflowAction.Name = "TabWorkflowAction"
        Me.TabWorkflowAction.UseVisualStyleBackColor = True
        '
        'rdoWFMoveStepWithList
        '
        resources.ApplyResources(Me.rdoWFMoveStepWithList, "rdoWFMoveStepWithList")
        Me.rdoWFMoveStepWithList.Name = "rdoWFMoveStepWithList"
        Me.rdoWFMoveStepWithList.UseVisualStyleBackColor = True
        '
        'WorkflowMoveStepWithList
        '
        Me.WorkflowMoveStepWithList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WorkflowMoveStepWithList.FBCollection = "Route.RouteSteps"
        Me.WorkflowMoveStepWithList.FBDisplay = "Name"
        Me.WorkflowMoveStepWithList.FBObject = Nothing
        Me.WorkflowMoveStepWithList.FBProperty = "AutoNum"
        Me.WorkflowMoveStepWithList.FBValue = "StepNumber"
        Me.WorkflowMoveStepWithList.FormattingEnabled = True
        resources.ApplyResources(Me.WorkflowMoveStepWithList, "WorkflowMoveStepWithList")
        Me.WorkflowMoveStepWithList.Name = "WorkflowMoveStepWithList"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'rdoWFMoveStep
        '
        resources.ApplyResources(Me.rdoWFMoveStep, "rdoWFMoveStep")
        Me.rdoWFMoveStep.Name = "rdoWFMoveStep"
        Me.rdoWFMoveStep.UseVisualStyleBackColor = True
        '
        'rdoWFCancel
        '
        resources.ApplyResources(Me.rdoWFCancel, "rdoWFCancel")
        Me.rdoWFCancel.Name = "rdoWFCancel"
        Me.rdoWFCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'rdoWFReject
        '
        resources.ApplyResources(Me.rdoWFReject, "rdoWFReject")
        Me.rdoWFReject.Name = "rdoWFReject"
        Me.rdoWFReject.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'rdoWFComplete
        '
        resources.ApplyResources(Me.rdoWFComplete, "rdoWFComplete")
        Me.rdoWFComplete.Name = "rdoWFComplete"
        Me.rdoWFComplete.UseVisualStyleBackColor = True
        '
        'rdoWFNoAction
        '
        resources.ApplyResources(Me.rdoWFNoAction, "rdoWFNoAction")
        Me.rdoWFNoAction.Checked = True
        Me.rdoWFNoAction.Name = "rdoWFNoAction"
        Me.rdoWFNoAction.TabStop = True
        Me.rdoWFNoAction.UseVisualStyleBackColor = True
        '
        'WorkflowMoveStep
        '
        Me.WorkflowMoveStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WorkflowMoveStep.FBCollection = "Route.RouteSteps"
        Me.WorkflowMoveStep.FBDisplay = "Name"
        Me.WorkflowMoveStep.FBObject = Nothing
        Me.WorkflowMoveStep.FBProperty = "AutoNum"
        Me.WorkflowMoveStep.FBValue = "StepNumber"
        Me.WorkflowMoveStep.FormattingEnabled = True
        resources.ApplyResources(Me.WorkflowMoveStep, "WorkflowMoveStep")
        Me.WorkflowMoveStep.Name = "WorkflowMoveStep"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pnlIcon)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlIcon
        '
        resources.ApplyResources(Me.pnlIcon, "pnlIcon")
        Me.pnlIcon.Name = "pnlIcon"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'RadioButton3
        '
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        resources.ApplyResources(Me.RadioButton4, "RadioButton4")
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'FbCollectionCombo1
        '
        Me.FbCollectionCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FbCollectionCombo1.FBCollection = "Route.RouteSteps"
        Me.FbCollectionCombo1.FBDisplay = "Name"
        Me.FbCollectionCombo1.FBObject = Nothing
        Me.FbCollectionCombo1.FBProperty = "AutoNum"
        Me.FbCollectionCombo1.FBValue = "StepNumber"
        Me.FbCollectionCombo1.FormattingEnabled = True
        resources.ApplyResources(Me.FbCollectionCombo1, "FbCollectionCombo1")
        Me.FbCollectionCombo1.Name = "FbCollectionCombo1"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'RouteStepTask
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "RouteStepTask"
        Me.TabControl1.ResumeLayout(False)
        Me.TabTaskInformation.ResumeLayout(False)
        Me.TabTaskInformation.PerformLayout()
        Me.TabButtonAction.ResumeLayout(False)
        Me.TabButtonAction.PerformLayout()
        Me.TabWorkflowAction.ResumeLayout(False)
        Me.TabWorkflowAction.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabTaskInformation As System.Windows.Forms.TabPage
    Friend WithEvents TaskName As FBTextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents TabButtonAction As System.Windows.Forms.TabPage
    Friend WithEvents TabWorkflowAction As System.Windows.Forms.TabPage
    Friend WithEvents ButtonCaption As FBTextBox
    Friend WithEvents RouteStepTaskID As FBTextBox
    Friend WithEvents WorkflowMoveStep As FBCollectionCombo
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents pnlIcon As FlowLayoutPanel
    Friend WithEvents rdoPlugin As RadioButton
    Friend WithEvents rdoPrint As RadioButton
    Friend WithEvents rdoNoAction As RadioButton
    Friend WithEvents FbCcPlugin As FBCollectionCombo
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents rdoWFNoAction As RadioButton
    Friend WithEvents rdoWFCancel As RadioButton
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents rdoWFReject As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents rdoWFComplete As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents Label11 As Label
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents FbCollectionCombo1 As FBCollectionCombo
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents rdoWFMoveStep As RadioButton
    Friend WithEvents rdoShowChecklist As RadioButton
    Friend WithEvents rdoReassign As RadioButton
    Friend WithEvents rdoWFMoveStepWithList As RadioButton
    Friend WithEvents WorkflowMoveStepWithList As FBCollectionCombo
    Friend WithEvents rdoAssignToMe As RadioButton
    Friend WithEvents rdoNewRoute As RadioButton
    Friend WithEvents FbCcNewRoute As FBCollectionCombo
End Class
End Namespace
