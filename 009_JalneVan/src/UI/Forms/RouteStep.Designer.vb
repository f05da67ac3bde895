Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RouteStep
    Inherits JalneVan.UI.Forms.BaseControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Control Designer
    'It can be modified using the Control Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RouteStep))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabStepInformation = New System.Windows.Forms.TabPage()
        Me.Description = New FBTextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.RejectStep = New FBCollectionCombo()
        Me.WaitOnStep = New FBCheckBox()
        Me.ChildRoute = New FBCollectionCombo()
        Me.ID = New FBTextBox()
        Me.StepName = New FBTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.TabWhenToPerform = New System.Windows.Forms.TabPage()
        Me.ValueCheck = New FBCollectionCombo()
        Me.RouteDirection = New FBEnumerationCombo()
        Me.StepPercentage = New FBTextBox()
        Me.PanelValue = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PanelString = New System.Windows.Forms.Panel()
        Me.txtCheckString = New FBTextBox()
        Me.PanelNumber = New System.Windows.Forms.Panel()
        Me.txtCheckFrom = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCheckTo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabWhoPerforms = New System.Windows.Forms.TabPage()
        Me.pnlPercent = New System.Windows.Forms.Panel()
        Me.VoteWaitForAll = New FBCheckBox()
        Me.FbTextBox1 = New FBTextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.NotifyUsers = New FBCheckBox()
        Me.FieldValue = New FBCollectionCombo()
        Me.DueWithinHours = New FBTextBox()
        Me.DueWithinDays = New FBTextBox()
        Me.StepType = New FBEnumerationCombo()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.llbMultiVote = New System.Windows.Forms.LinkLabel()
        Me.llbMultiQueue = New System.Windows.Forms.LinkLabel()
        Me.llblMultiLoad = New System.Windows.Forms.LinkLabel()
        Me.llblMultiAll = New System.Windows.Forms.LinkLabel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtUserID = New FBTextBox()
        Me.btnUser = New System.Windows.Forms.Button()
        Me.pnlMultiple = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PnlCboUser = New System.Windows.Forms.Panel()
        Me.PerformByUsers = New FBEditCollection()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PerformByGroups = New FBEditCollection()
        Me.TabMisc = New System.Windows.Forms.TabPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.IDCodeBox = New FBTextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.dvFieldUpdate = New System.Windows.Forms.DataGridView()
        Me.Field = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnEditFieldUpdate = New System.Windows.Forms.Button()
        Me.btnRemoveFieldUpdate = New System.Windows.Forms.Button()
        Me.btnAddFieldUpdate = New System.Windows.Forms.Button()
        Me.StatusFlag = New FBEnumerationCombo()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ShowButtonReassign = New FBCheckBox()
        Me.PromptReject = New FBTextBox()
        Me.PromptComplete = New FBTextBox()
        Me.ShowButtonReject = New FBCheckBox()
        Me.ShowButtonComplete = New FBCheckBox()
        Me.FbCheckBox1 = New FBCheckBox()
        Me.Authenticate = New FBCheckBox()
        Me.PnlField = New System.Windows.Forms.Panel()
        Me.PnlStatFlag = New System.Windows.Forms.Panel()
        Me.PnlSetField = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblCompletionPrompt = New System.Windows.Forms.Label()
        Me.TabTasks = New System.Windows.Forms.TabPage()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.btnEditTask = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnRemoveTask = New System.Windows.Forms.Button()
        Me.btnAddTask = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.tabRSChkLst = New System.Windows.Forms.TabPage()
        Me.lstChklst = New System.Windows.Forms.ListView()
        Me.clmChecklistItem = New System.Windows.Forms.ColumnHeader()
        Me.clmRequired = New System.Windows.Forms.ColumnHeader()
        Me.btnEditChklst = New System.Windows.Forms.Button()
        Me.btnMoveDownChklst = New System.Windows.Forms.Button()
        Me.btnMoveUpChklst = New System.Windows.Forms.Button()
        Me.btnRmvChklst = New System.Windows.Forms.Button()
        Me.btnAddChklst = New System.Windows.Forms.Button()
        Me.lblChklst = New System.Windows.Forms.Label()
        Me.tabCustomEmail = New System.Windows.Forms.TabPage()
        Me.CustomEmail1 = New CustomEmail()
        Me.tabAdvancedRoutingRules = New System.Windows.Forms.TabPage()
        Me.RoutingRules1 = New RoutingRules()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabStepInformation.SuspendLayout()
        Me.TabWhenToPerform.SuspendLayout()
        Me.PanelValue.SuspendLayout()
        Me.PanelString.SuspendLayout()
        Me.PanelNumber.SuspendLayout()
        Me.TabWhoPerforms.SuspendLayout()
        Me.pnlPercent.SuspendLayout()
        Me.pnlStandard.SuspendLayout()
        Me.pnlMultiple.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PnlCboUser.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabMisc.SuspendLayout()
        CType(Me.dvFieldUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlField.SuspendLayout()
        Me.TabTasks.SuspendLayout()
        Me.tabRSChkLst.SuspendLayout()
        Me.tabCustomEmail.SuspendLayout()
        Me.tabAdvancedRoutingRules.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabStepInformation)
        Me.TabControl1.Controls.Add(Me.TabWhenToPerform)
        Me.TabControl1.Controls.Add(Me.TabWhoPerforms)
        Me.TabControl1.Controls.Add(Me.TabMisc)
        Me.TabControl1.Controls.Add(Me.TabTasks)
        Me.TabControl1.Controls.Add(Me.tabRSChkLst)
        Me.TabControl1.Controls.Add(Me.tabCustomEmail)
        Me.TabControl1.Controls.Add(Me.tabAdvancedRoutingRules)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabStepInformation
        '
        Me.TabStepInformation.BackColor = System.Drawing.Color.Transparent
        Me.TabStepInformation.Controls.Add(Me.Description)
        Me.TabStepInformation.Controls.Add(Me.Label35)
        Me.TabStepInformation.Controls.Add(Me.RejectStep)
        Me.TabStepInformation.Controls.Add(Me.WaitOnStep)
        Me.TabStepInformation.Controls.Add(Me.ChildRoute)
        Me.TabStepInformation.Controls.Add(Me.ID)
        Me.TabStepInformation.Controls.Add(Me.StepName)
        Me.TabStepInformation.Controls.Add(Me.Label5)
        Me.TabStepInformation.Controls.Add(Me.Label3)
        Me.TabStepInformation.Controls.Add(Me.Label2)
        Me.TabStepInformation.Controls.Add(Me.Label1)
        Me.TabStepInformation.Controls.Add(Me.Label4)
        Me.TabStepInformation.Controls.Add(Me.lblName)
        resources.ApplyResources(Me.TabStepInformation, "TabStepInformation")
        Me.TabStepInformation.Name = "TabStepInformation"
        Me.TabStepInformation.UseVisualStyleBackColor = True
        '
        'Description
        '
        Me.Description.FBObject = Nothing
        Me.Description.FBProperty = "Description"
        resources.ApplyResources(Me.Description, "Description")
        Me.Description.Name = "Description"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'RejectStep
        '
        Me.RejectStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RejectStep.FBCollection = "Route.RouteSteps"
        Me.RejectStep.FBDisplay = "Name"
        Me.RejectStep.FBObject = Nothing
        Me.RejectStep.FBProperty = "RejectToStep"
        Me.RejectStep.FBValue = "StepNumber"
        resources.ApplyResources(Me.RejectStep, "RejectStep")
        Me.RejectStep.FormattingEnabled = True
        Me.RejectStep.Name = "RejectStep"
        '
        'WaitOnStep
        '
        resources.ApplyResources(Me.WaitOnStep, "WaitOnStep")
        Me.WaitOnStep.FBObject = Nothing
        Me.WaitOnStep.FBProperty = "RouteWait"
        Me.WaitOnStep.Name = "WaitOnStep"
        Me.WaitOnStep.UseVisualStyleBackColor = True
        '
        'ChildRoute
        '
        Me.ChildRoute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ChildRoute.FBCollection = "Project.Routes"
        Me.ChildRoute.FBDisplay = "Name"
        Me.ChildRoute.FBObject = Nothing
        Me.ChildRoute.FBProperty = "NextRouteID"
        Me.ChildRoute.FBValue = "RouteID"
        Me.ChildRoute.FormattingEnabled = True
        resources.ApplyResources(Me.ChildRoute, "ChildRoute")
        Me.ChildRoute.Name = "ChildRoute"
        '
        'ID
        '
        Me.ID.FBObject = Nothing
        Me.ID.FBProperty = "RouteStepID"
        resources.ApplyResources(Me.ID, "ID")
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.TabStop = False
        '
        'StepName
        '
        Me.StepName.FBObject = Nothing
        Me.StepName.FBProperty = "Name"
        resources.ApplyResources(Me.StepName, "StepName")
        Me.StepName.Name = "StepName"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'TabWhenToPerform
        '
        Me.TabWhenToPerform.BackColor = System.Drawing.Color.Transparent
        Me.TabWhenToPerform.Controls.Add(Me.ValueCheck)
        Me.TabWhenToPerform.Controls.Add(Me.RouteDirection)
        Me.TabWhenToPerform.Controls.Add(Me.StepPercentage)
        Me.TabWhenToPerform.Controls.Add(Me.PanelValue)
        Me.TabWhenToPerform.Controls.Add(Me.Label6)
        Me.TabWhenToPerform.Controls.Add(Me.Label8)
        Me.TabWhenToPerform.Controls.Add(Me.Label9)
        Me.TabWhenToPerform.Controls.Add(Me.Label10)
        Me.TabWhenToPerform.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.TabWhenToPerform, "TabWhenToPerform")
        Me.TabWhenToPerform.Name = "TabWhenToPerform"
        Me.TabWhenToPerform.UseVisualStyleBackColor = True
        '
        'ValueCheck
        '
        Me.ValueCheck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ValueCheck.FBCollection = "Project.Fields"
        Me.ValueCheck.FBDisplay = "Name"
        Me.ValueCheck.FBObject = Nothing
        Me.ValueCheck.FBProperty = "FieldNumber"
        Me.ValueCheck.FBValue = "Number"
        Me.ValueCheck.FormattingEnabled = True
        resources.ApplyResources(Me.ValueCheck, "ValueCheck")
        Me.ValueCheck.Name = "ValueCheck"
        '
        'RouteDirection
        '
        Me.RouteDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RouteDirection.FBEnumeration = "RouteDirection"
        Me.RouteDirection.FBObject = Nothing
        Me.RouteDirection.FBProperty = "RouteDirection"
        Me.RouteDirection.FormattingEnabled = True
        resources.ApplyResources(Me.RouteDirection, "RouteDirection")
        Me.RouteDirection.Name = "RouteDirection"
        '
        'StepPercentage
        '
        Me.StepPercentage.FBObject = Nothing
        Me.StepPercentage.FBProperty = "StepPercent"
        resources.ApplyResources(Me.StepPercentage, "StepPercentage")
        Me.StepPercentage.Name = "StepPercentage"
        '
        'PanelValue
        '
        Me.PanelValue.Controls.Add(Me.Label12)
        Me.PanelValue.Controls.Add(Me.PanelString)
        Me.PanelValue.Controls.Add(Me.PanelNumber)
        resources.ApplyResources(Me.PanelValue, "PanelValue")
        Me.PanelValue.Name = "PanelValue"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'PanelString
        '
        Me.PanelString.Controls.Add(Me.txtCheckString)
        resources.ApplyResources(Me.PanelString, "PanelString")
        Me.PanelString.Name = "PanelString"
        '
        'txtCheckString
        '
        Me.txtCheckString.FBObject = Nothing
        Me.txtCheckString.FBProperty = My.Resources.Route_Step_Checklist_String1
        resources.ApplyResources(Me.txtCheckString, "txtCheckString")
        Me.txtCheckString.Name = "txtCheckString"
        '
        'PanelNumber
        '
        Me.PanelNumber.Controls.Add(Me.txtCheckFrom)
        Me.PanelNumber.Controls.Add(Me.Label7)
        Me.PanelNumber.Controls.Add(Me.txtCheckTo)
        resources.ApplyResources(Me.PanelNumber, "PanelNumber")
        Me.PanelNumber.Name = "PanelNumber"
        '
        'txtCheckFrom
        '
        resources.ApplyResources(Me.txtCheckFrom, "txtCheckFrom")
        Me.txtCheckFrom.Name = "txtCheckFrom"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtCheckTo
        '
        resources.ApplyResources(Me.txtCheckTo, "txtCheckTo")
        Me.txtCheckTo.Name = "txtCheckTo"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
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
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'TabWhoPerforms
        '
        Me.TabWhoPerforms.BackColor = System.Drawing.Color.Transparent
        Me.TabWhoPerforms.Controls.Add(Me.pnlPercent)
        Me.TabWhoPerforms.Controls.Add(Me.NotifyUsers)
        Me.TabWhoPerforms.Controls.Add(Me.FieldValue)
        Me.TabWhoPerforms.Controls.Add(Me.DueWithinHours)
        Me.TabWhoPerforms.Controls.Add(Me.DueWithinDays)
        Me.TabWhoPerforms.Controls.Add(Me.StepType)
        Me.TabWhoPerforms.Controls.Add(Me.Label19)
        Me.TabWhoPerforms.Controls.Add(Me.Label18)
        Me.TabWhoPerforms.Controls.Add(Me.Label16)
        Me.TabWhoPerforms.Controls.Add(Me.Label14)
        Me.TabWhoPerforms.Controls.Add(Me.Label13)
        Me.TabWhoPerforms.Controls.Add(Me.Label17)
        Me.TabWhoPerforms.Controls.Add(Me.pnlStandard)
        Me.TabWhoPerforms.Controls.Add(Me.pnlMultiple)
        resources.ApplyResources(Me.TabWhoPerforms, "TabWhoPerforms")
        Me.TabWhoPerforms.Name = "TabWhoPerforms"
        Me.TabWhoPerforms.UseVisualStyleBackColor = True
        '
        'pnlPercent
        '
        Me.pnlPercent.Controls.Add(Me.VoteWaitForAll)
        Me.pnlPercent.Controls.Add(Me.FbTextBox1)
        Me.pnlPercent.Controls.Add(Me.Label34)
        Me.pnlPercent.Controls.Add(Me.Label33)
        resources.ApplyResources(Me.pnlPercent, "pnlPercent")
        Me.pnlPercent.Name = "pnlPercent"
        '
        'VoteWaitForAll
        '
        resources.ApplyResources(Me.VoteWaitForAll, "VoteWaitForAll")
        Me.VoteWaitForAll.FBObject = Nothing
        Me.VoteWaitForAll.FBProperty = "VoteWaitForAll"
        Me.VoteWaitForAll.Name = "VoteWaitForAll"
        Me.VoteWaitForAll.UseVisualStyleBackColor = True
        '
        'FbTextBox1
        '
        Me.FbTextBox1.FBObject = Nothing
        Me.FbTextBox1.FBProperty = "VotePercent"
        resources.ApplyResources(Me.FbTextBox1, "FbTextBox1")
        Me.FbTextBox1.Name = "FbTextBox1"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'NotifyUsers
        '
        resources.ApplyResources(Me.NotifyUsers, "NotifyUsers")
        Me.NotifyUsers.FBObject = Nothing
        Me.NotifyUsers.FBProperty = "NotifyEmail"
        Me.NotifyUsers.Name = "NotifyUsers"
        Me.NotifyUsers.UseVisualStyleBackColor = True
        '
        'FieldValue
        '
        Me.FieldValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FieldValue.FBCollection = "Project.Fields"
        Me.FieldValue.FBDisplay = "Name"
        Me.FieldValue.FBObject = Nothing
        Me.FieldValue.FBProperty = "DueField"
        Me.FieldValue.FBValue = "Number"
        Me.FieldValue.FormattingEnabled = True
        resources.ApplyResources(Me.FieldValue, "FieldValue")
        Me.FieldValue.Name = "FieldValue"
        '
        'DueWithinHours
        '
        Me.DueWithinHours.FBObject = Nothing
        Me.DueWithinHours.FBProperty = "DueHours"
        resources.ApplyResources(Me.DueWithinHours, "DueWithinHours")
        Me.DueWithinHours.Name = "DueWithinHours"
        '
        'DueWithinDays
        '
        Me.DueWithinDays.FBObject = Nothing
        Me.DueWithinDays.FBProperty = "DueDays"
        resources.ApplyResources(Me.DueWithinDays, "DueWithinDays")
        Me.DueWithinDays.Name = "DueWithinDays"
        '
        'StepType
        '
        Me.StepType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StepType.FBEnumeration = "RouteStepType"
        Me.StepType.FBObject = Nothing
        Me.StepType.FBProperty = "StepType"
        Me.StepType.FormattingEnabled = True
        resources.ApplyResources(Me.StepType, "StepType")
        Me.StepType.Name = "StepType"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'pnlStandard
        '
        Me.pnlStandard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStandard.Controls.Add(Me.llbMultiVote)
        Me.pnlStandard.Controls.Add(Me.llbMultiQueue)
        Me.pnlStandard.Controls.Add(Me.llblMultiLoad)
        Me.pnlStandard.Controls.Add(Me.llblMultiAll)
        Me.pnlStandard.Controls.Add(Me.Label32)
        Me.pnlStandard.Controls.Add(Me.txtUserName)
        Me.pnlStandard.Controls.Add(Me.Label31)
        Me.pnlStandard.Controls.Add(Me.Label30)
        Me.pnlStandard.Controls.Add(Me.txtUserID)
        Me.pnlStandard.Controls.Add(Me.btnUser)
        resources.ApplyResources(Me.pnlStandard, "pnlStandard")
        Me.pnlStandard.Name = "pnlStandard"
        '
        'llbMultiVote
        '
        resources.ApplyResources(Me.llbMultiVote, "llbMultiVote")
        Me.llbMultiVote.Name = "llbMultiVote"
        Me.llbMultiVote.TabStop = True
        '
        'llbMultiQueue
        '
        resources.ApplyResources(Me.llbMultiQueue, "llbMultiQueue")
        Me.llbMultiQueue.Name = "llbMultiQueue"
        Me.llbMultiQueue.TabStop = True
        '
        'llblMultiLoad
        '
        resources.ApplyResources(Me.llblMultiLoad, "llblMultiLoad")
        Me.llblMultiLoad.Name = "llblMultiLoad"
        Me.llblMultiLoad.TabStop = True
        '
        'llblMultiAll
        '
        resources.ApplyResources(Me.llblMultiAll, "llblMultiAll")
        Me.llblMultiAll.Name = "llblMultiAll"
        Me.llblMultiAll.TabStop = True
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtUserID
        '
        Me.txtUserID.FBObject = Nothing
        Me.txtUserID.FBProperty = "UserID"
        resources.ApplyResources(Me.txtUserID, "txtUserID")
        Me.txtUserID.Name = "txtUserID"
        '
        'btnUser
        '
        resources.ApplyResources(Me.btnUser, "btnUser")
        Me.btnUser.Name = "btnUser"
        Me.btnUser.UseVisualStyleBackColor = True
        '
        'pnlMultiple
        '
        Me.pnlMultiple.Controls.Add(Me.GroupBox1)
        Me.pnlMultiple.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.pnlMultiple, "pnlMultiple")
        Me.pnlMultiple.Name = "pnlMultiple"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PnlCboUser)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'PnlCboUser
        '
        Me.PnlCboUser.Controls.Add(Me.PerformByUsers)
        resources.ApplyResources(Me.PnlCboUser, "PnlCboUser")
        Me.PnlCboUser.Name = "PnlCboUser"
        '
        'PerformByUsers
        '
        Me.PerformByUsers.FBObject = Nothing
        Me.PerformByUsers.FBParent = Nothing
        Me.PerformByUsers.FBProperty = My.Resources.Route_Step_Checklist_String1
        Me.PerformByUsers.FBSource = "Business.Users"
        resources.ApplyResources(Me.PerformByUsers, "PerformByUsers")
        Me.PerformByUsers.Name = "PerformByUsers"
        Me.PerformByUsers.TempCol = Nothing
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PerformByGroups)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'PerformByGroups
        '
        Me.PerformByGroups.FBObject = Nothing
        Me.PerformByGroups.FBParent = Nothing
        Me.PerformByGroups.FBProperty = "Groups"
        Me.PerformByGroups.FBSource = "Project.Groups"
        resources.ApplyResources(Me.PerformByGroups, "PerformByGroups")
        Me.PerformByGroups.Name = "PerformByGroups"
        Me.PerformByGroups.TempCol = Nothing
        '
        'TabMisc
        '
        Me.TabMisc.BackColor = System.Drawing.Color.Transparent
        Me.TabMisc.Controls.Add(Me.Label28)
        Me.TabMisc.Controls.Add(Me.IDCodeBox)
        Me.TabMisc.Controls.Add(Me.Label24)
        Me.TabMisc.Controls.Add(Me.dvFieldUpdate)
        Me.TabMisc.Controls.Add(Me.btnEditFieldUpdate)
        Me.TabMisc.Controls.Add(Me.btnRemoveFieldUpdate)
        Me.TabMisc.Controls.Add(Me.btnAddFieldUpdate)
        Me.TabMisc.Controls.Add(Me.StatusFlag)
        Me.TabMisc.Controls.Add(Me.Label29)
        Me.TabMisc.Controls.Add(Me.ShowButtonReassign)
        Me.TabMisc.Controls.Add(Me.PromptReject)
        Me.TabMisc.Controls.Add(Me.PromptComplete)
        Me.TabMisc.Controls.Add(Me.ShowButtonReject)
        Me.TabMisc.Controls.Add(Me.ShowButtonComplete)
        Me.TabMisc.Controls.Add(Me.FbCheckBox1)
        Me.TabMisc.Controls.Add(Me.Authenticate)
        Me.TabMisc.Controls.Add(Me.PnlField)
        Me.TabMisc.Controls.Add(Me.Label25)
        Me.TabMisc.Controls.Add(Me.lblCompletionPrompt)
        resources.ApplyResources(Me.TabMisc, "TabMisc")
        Me.TabMisc.Name = "TabMisc"
        Me.TabMisc.UseVisualStyleBackColor = True
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'IDCodeBox
        '
        Me.IDCodeBox.FBObject = Nothing
        Me.IDCodeBox.FBProperty = "IDCode"
        resources.ApplyResources(Me.IDCodeBox, "IDCodeBox")
        Me.IDCodeBox.Name = "IDCodeBox"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'dvFieldUpdate
        '
        Me.dvFieldUpdate.AllowUserToAddRows = False
        Me.dvFieldUpdate.AllowUserToDeleteRows = False
        Me.dvFieldUpdate.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dvFieldUpdate.BackgroundColor = System.Drawing.Color.White
        Me.dvFieldUpdate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dvFieldUpdate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dvFieldUpdate.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Field, Me.Value, Me.Time})
        resources.ApplyResources(Me.dvFieldUpdate, "dvFieldUpdate")
        Me.dvFieldUpdate.MultiSelect = False
        Me.dvFieldUpdate.Name = "dvFieldUpdate"
        Me.dvFieldUpdate.ReadOnly = True
        Me.dvFieldUpdate.RowHeadersVisible = False
        Me.dvFieldUpdate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Field
        '
        resources.ApplyResources(Me.Field, "Field")
        Me.Field.Name = "Field"
        Me.Field.ReadOnly = True
        '
        'Value
        '
        resources.ApplyResources(Me.Value, "Value")
        Me.Value.Name = "Value"
        Me.Value.ReadOnly = True
        '
        'Time
        '
        resources.ApplyResources(Me.Time, "Time")
        Me.Time.Name = "Time"
        Me.Time.ReadOnly = True
        '
        'btnEditFieldUpdate
        '
        resources.ApplyResources(Me.btnEditFieldUpdate, "btnEditFieldUpdate")
        Me.btnEditFieldUpdate.Name = "btnEditFieldUpdate"
        Me.btnEditFieldUpdate.UseVisualStyleBackColor = True
        '
        'btnRemoveFieldUpdate
        '
        resources.ApplyResources(Me.btnRemoveFieldUpdate, "btnRemoveFieldUpdate")
        Me.btnRemoveFieldUpdate.Name = "btnRemoveFieldUpdate"
        Me.btnRemoveFieldUpdate.UseVisualStyleBackColor = True
        '
        'btnAddFieldUpdate
        '
        resources.ApplyResources(Me.btnAddFieldUpdate, "btnAddFieldUpdate")
        Me.btnAddFieldUpdate.Name = "btnAddFieldUpdate"
        Me.btnAddFieldUpdate.UseVisualStyleBackColor = True
        '
        'StatusFlag
        '
        Me.StatusFlag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StatusFlag.FBEnumeration = "RouteStepStatusFlag"
        Me.StatusFlag.FBObject = Nothing
        Me.StatusFlag.FBProperty = "StatusFlag"
        Me.StatusFlag.FormattingEnabled = True
        resources.ApplyResources(Me.StatusFlag, "StatusFlag")
        Me.StatusFlag.Name = "StatusFlag"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'ShowButtonReassign
        '
        resources.ApplyResources(Me.ShowButtonReassign, "ShowButtonReassign")
        Me.ShowButtonReassign.FBObject = Nothing
        Me.ShowButtonReassign.FBProperty = "ShowButtonReassign"
        Me.ShowButtonReassign.Name = "ShowButtonReassign"
        Me.ShowButtonReassign.UseVisualStyleBackColor = True
        '
        'PromptReject
        '
        Me.PromptReject.FBObject = Nothing
        Me.PromptReject.FBProperty = "PromptReject"
        resources.ApplyResources(Me.PromptReject, "PromptReject")
        Me.PromptReject.Name = "PromptReject"
        '
        'PromptComplete
        '
        Me.PromptComplete.FBObject = Nothing
        Me.PromptComplete.FBProperty = "PromptComplete"
        resources.ApplyResources(Me.PromptComplete, "PromptComplete")
        Me.PromptComplete.Name = "PromptComplete"
        '
        'ShowButtonReject
        '
        resources.ApplyResources(Me.ShowButtonReject, "ShowButtonReject")
        Me.ShowButtonReject.FBObject = Nothing
        Me.ShowButtonReject.FBProperty = "ShowButtonReject"
        Me.ShowButtonReject.Name = "ShowButtonReject"
        Me.ShowButtonReject.UseVisualStyleBackColor = True
        '
        'ShowButtonComplete
        '
        resources.ApplyResources(Me.ShowButtonComplete, "ShowButtonComplete")
        Me.ShowButtonComplete.FBObject = Nothing
        Me.ShowButtonComplete.FBProperty = "ShowButtonComplete"
        Me.ShowButtonComplete.Name = "ShowButtonComplete"
        Me.ShowButtonComplete.UseVisualStyleBackColor = True
        '
        'FbCheckBox1
        '
        resources.ApplyResources(Me.FbCheckBox1, "FbCheckBox1")
        Me.FbCheckBox1.FBObject = Nothing
        Me.FbCheckBox1.FBProperty = "PromptUser"
        Me.FbCheckBox1.Name = "FbCheckBox1"
        Me.FbCheckBox1.UseVisualStyleBackColor = True
        '
        'Authenticate
        '
        resources.ApplyResources(Me.Authenticate, "Authenticate")
        Me.Authenticate.FBObject = Nothing
        Me.Authenticate.FBProperty = "Authenticate"
        Me.Authenticate.Name = "Authenticate"
        Me.Authenticate.UseVisualStyleBackColor = True
        '
        'PnlField
        '
        Me.PnlField.Controls.Add(Me.PnlStatFlag)
        Me.PnlField.Controls.Add(Me.PnlSetField)
        resources.ApplyResources(Me.PnlField, "PnlField")
        Me.PnlField.Name = "PnlField"
        '
        'PnlStatFlag
        '
        resources.ApplyResources(Me.PnlStatFlag, "PnlStatFlag")
        Me.PnlStatFlag.Name = "PnlStatFlag"
        '
        'PnlSetField
        '
        resources.ApplyResources(Me.PnlSetField, "PnlSetField")
        Me.PnlSetField.Name = "PnlSetField"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'lblCompletionPrompt
        '
        resources.ApplyResources(Me.lblCompletionPrompt, "lblCompletionPrompt")
        Me.lblCompletionPrompt.Name = "lblCompletionPrompt"
        '
        'TabTasks
        '
        Me.TabTasks.Controls.Add(Me.Label26)
        Me.TabTasks.Controls.Add(Me.btnEditTask)
        Me.TabTasks.Controls.Add(Me.btnMoveDown)
        Me.TabTasks.Controls.Add(Me.btnMoveUp)
        Me.TabTasks.Controls.Add(Me.btnRemoveTask)
        Me.TabTasks.Controls.Add(Me.btnAddTask)
        Me.TabTasks.Controls.Add(Me.ListBox1)
        resources.ApplyResources(Me.TabTasks, "TabTasks")
        Me.TabTasks.Name = "TabTasks"
        Me.TabTasks.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'btnEditTask
        '
        resources.ApplyResources(Me.btnEditTask, "btnEditTask")
        Me.btnEditTask.Name = "btnEditTask"
        Me.btnEditTask.UseVisualStyleBackColor = True
        '
        'btnMoveDown
        '
        resources.ApplyResources(Me.btnMoveDown, "btnMoveDown")
        Me.btnMoveDown.ImageList = Me.ImageList1
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "FB_UserDel_16.gif")
        Me.ImageList1.Images.SetKeyName(1, "FB_add_16.gif")
        Me.ImageList1.Images.SetKeyName(2, "FB_Admin_16.gif")
        Me.ImageList1.Images.SetKeyName(3, "FB_Cancel_16.gif")
        Me.ImageList1.Images.SetKeyName(4, "FB_Checkin_16.gif")
        Me.ImageList1.Images.SetKeyName(5, "FB_Checklist_16.gif")
        Me.ImageList1.Images.SetKeyName(6, "FB_Checkout_16.gif")
        Me.ImageList1.Images.SetKeyName(7, "FB_Clipboard_16.gif")
        Me.ImageList1.Images.SetKeyName(8, "FB_Close_16.gif")
        Me.ImageList1.Images.SetKeyName(9, "FB_Connect_16.gif")
        Me.ImageList1.Images.SetKeyName(10, "FB_Copy_16.gif")
        Me.ImageList1.Images.SetKeyName(11, "FB_Delete_16.gif")
        Me.ImageList1.Images.SetKeyName(12, "FB_Disconnect_16.gif")
        Me.ImageList1.Images.SetKeyName(13, "FB_DocLocation_16.gif")
        Me.ImageList1.Images.SetKeyName(14, "FB_Documents_16.gif")
        Me.ImageList1.Images.SetKeyName(15, "FB_edit_16.gif")
        Me.ImageList1.Images.SetKeyName(16, "FB_Fields_16.gif")
        Me.ImageList1.Images.SetKeyName(17, "FB_Group_16.gif")
        Me.ImageList1.Images.SetKeyName(18, "FB_Logout_16.gif")
        Me.ImageList1.Images.SetKeyName(19, "FB_New_16.gif")
        Me.ImageList1.Images.SetKeyName(20, "FB_Options_16.gif")
        Me.ImageList1.Images.SetKeyName(21, "FB_Password_16.gif")
        Me.ImageList1.Images.SetKeyName(22, "FB_Plugin_16.gif")
        Me.ImageList1.Images.SetKeyName(23, "FB_Project_16.gif")
        Me.ImageList1.Images.SetKeyName(24, "FB_Projects_16.GIF")
        Me.ImageList1.Images.SetKeyName(25, "FB_Register_16.gif")
        Me.ImageList1.Images.SetKeyName(26, "FB_Save_16.gif")
        Me.ImageList1.Images.SetKeyName(27, "FB_Stamp_16.gif")
        Me.ImageList1.Images.SetKeyName(28, "FB_Unlock_16.gif")
        Me.ImageList1.Images.SetKeyName(29, "FB_User_16.gif")
        Me.ImageList1.Images.SetKeyName(30, "FB_UserAdd_16.gif")
        Me.ImageList1.Images.SetKeyName(31, "FB_Related_16.gif")
        Me.ImageList1.Images.SetKeyName(32, "FB_COLD_16.gif")
        Me.ImageList1.Images.SetKeyName(33, "FB_DivSep_16.gif")
        Me.ImageList1.Images.SetKeyName(34, "FB_Labels_16.gif")
        Me.ImageList1.Images.SetKeyName(35, "FB_Sep_16.GIF")
        Me.ImageList1.Images.SetKeyName(36, "FB_Workflow_16.gif")
        Me.ImageList1.Images.SetKeyName(37, "FB_Up_16.gif")
        Me.ImageList1.Images.SetKeyName(38, "FB_Down_16.gif")
        Me.ImageList1.Images.SetKeyName(39, "FB_Sort_AZ_16.gif")
        Me.ImageList1.Images.SetKeyName(40, "FB_Eform_16.gif")
        Me.ImageList1.Images.SetKeyName(41, "FB_Eform_Process_16.gif")
        Me.ImageList1.Images.SetKeyName(42, "FB_Vendor_16.gif")
        '
        'btnMoveUp
        '
        resources.ApplyResources(Me.btnMoveUp, "btnMoveUp")
        Me.btnMoveUp.ImageList = Me.ImageList1
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'btnRemoveTask
        '
        resources.ApplyResources(Me.btnRemoveTask, "btnRemoveTask")
        Me.btnRemoveTask.Name = "btnRemoveTask"
        Me.btnRemoveTask.UseVisualStyleBackColor = True
        '
        'btnAddTask
        '
        resources.ApplyResources(Me.btnAddTask, "btnAddTask")
        Me.btnAddTask.Name = "btnAddTask"
        Me.btnAddTask.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.Name = "ListBox1"
        '
        'tabRSChkLst
        '
        Me.tabRSChkLst.Controls.Add(Me.lstChklst)
        Me.tabRSChkLst.Controls.Add(Me.btnEditChklst)
        Me.tabRSChkLst.Controls.Add(Me.btnMoveDownChklst)
        Me.tabRSChkLst.Controls.Add(Me.btnMoveUpChklst)
        Me.tabRSChkLst.Controls.Add(Me.btnRmvChklst)
        Me.tabRSChkLst.Controls.Add(Me.btnAddChklst)
        Me.tabRSChkLst.Controls.Add(Me.lblChklst)
        resources.ApplyResources(Me.tabRSChkLst, "tabRSChkLst")
        Me.tabRSChkLst.Name = "tabRSChkLst"
        Me.tabRSChkLst.UseVisualStyleBackColor = True
        '
        'lstChklst
        '
        Me.lstChklst.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmChecklistItem, Me.clmRequired})
        Me.lstChklst.FullRowSelect = True
        resources.ApplyResources(Me.lstChklst, "lstChklst")
        Me.lstChklst.MultiSelect = False
        Me.lstChklst.Name = "lstChklst"
        Me.lstChklst.UseCompatibleStateImageBehavior = False
        Me.lstChklst.View = System.Windows.Forms.View.Details
        '
        'clmChecklistItem
        '
        resources.ApplyResources(Me.clmChecklistItem, "clmChecklistItem")
        '
        'clmRequired
        '
        resources.ApplyResources(Me.clmRequired, "clmRequired")
        '
        'btnEditChklst
        '
        resources.ApplyResources(Me.btnEditChklst, "btnEditChklst")
        Me.btnEditChklst.Name = "btnEditChklst"
        Me.btnEditChklst.UseVisualStyleBackColor = True
        '
        'btnMoveDownChklst
        '
        resources.ApplyResources(Me.btnMoveDownChklst, "btnMoveDownChklst")
        Me.btnMoveDownChklst.Name = "btnMoveDownChklst"
        Me.btnMoveDownChklst.UseVisualStyleBackColor = True
        '
        'btnMoveUpChklst
        '
        resources.ApplyResources(Me.btnMoveUpChklst, "btnMoveUpChklst")
        Me.btnMoveUpChklst.Name = "btnMoveUpChklst"
        Me.btnMoveUpChklst.UseVisualStyleBackColor = True
        '
        'btnRmvChklst
        '
        resources.ApplyResources(Me.btnRmvChklst, "btnRmvChklst")
        Me.btnRmvChklst.Name = "btnRmvChklst"
        Me.btnRmvChklst.UseVisualStyleBackColor = True
        '
        'btnAddChklst
        '
        resources.ApplyResources(Me.btnAddChklst, "btnAddChklst")
        Me.btnAddChklst.Name = "btnAddChklst"
        Me.btnAddChklst.UseVisualStyleBackColor = True
        '
        'lblChklst
        '
        resources.ApplyResources(Me.lblChklst, "lblChklst")
        Me.lblChklst.Name = "lblChklst"
        '
        'tabCustomEmail
        '
        Me.tabCustomEmail.Controls.Add(Me.CustomEmail1)
        resources.ApplyResources(Me.tabCustomEmail, "tabCustomEmail")
        Me.tabCustomEmail.Name = "tabCustomEmail"
        Me.tabCustomEmail.UseVisualStyleBackColor = True
        '
        'CustomEmail1
        '
        resources.ApplyResources(Me.CustomEmail1, "CustomEmail1")
        Me.CustomEmail1.Name = "CustomEmail1"
        '
        'tabAdvancedRoutingRules
        '
        Me.tabAdvancedRoutingRules.Controls.Add(Me.RoutingRules1)
        resources.ApplyResources(Me.tabAdvancedRoutingRules, "tabAdvancedRoutingRules")
        Me.tabAdvancedRoutingRules.Name = "tabAdvancedRoutingRules"
        Me.tabAdvancedRoutingRules.UseVisualStyleBackColor = True
        '
        'RoutingRules1
        '
        Me.RoutingRules1.BackColor = System.Drawing.SystemColors.Control
        Me.RoutingRules1.Context = Nothing
        resources.ApplyResources(Me.RoutingRules1, "RoutingRules1")
        Me.RoutingRules1.Name = "RoutingRules1"
        Me.RoutingRules1.Rules = Nothing
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'RouteStep
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "RouteStep"
        Me.TabControl1.ResumeLayout(False)
        Me.TabStepInformation.ResumeLayout(False)
        Me.TabStepInformation.PerformLayout()
        Me.TabWhenToPerform.ResumeLayout(False)
        Me.TabWhenToPerform.PerformLayout()
        Me.PanelValue.ResumeLayout(False)
        Me.PanelString.ResumeLayout(False)
        Me.PanelString.PerformLayout()
        Me.PanelNumber.ResumeLayout(False)
        Me.PanelNumber.PerformLayout()
        Me.TabWhoPerforms.ResumeLayout(False)
        Me.TabWhoPerforms.PerformLayout()
        Me.pnlPercent.ResumeLayout(False)
        Me.pnlPercent.PerformLayout()
        Me.pnlStandard.ResumeLayout(False)
        Me.pnlStandard.PerformLayout()
        Me.pnlMultiple.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PnlCboUser.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabMisc.ResumeLayout(False)
        Me.TabMisc.PerformLayout()
        CType(Me.dvFieldUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlField.ResumeLayout(False)
        Me.TabTasks.ResumeLayout(False)
        Me.TabTasks.PerformLayout()
        Me.tabRSChkLst.ResumeLayout(False)
        Me.tabRSChkLst.PerformLayout()
        Me.tabCustomEmail.ResumeLayout(False)
        Me.tabAdvancedRoutingRules.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabStepInformation As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents TabWhenToPerform As System.Windows.Forms.TabPage
    Friend WithEvents PanelValue As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PanelString As System.Windows.Forms.Panel
    Friend WithEvents PanelNumber As System.Windows.Forms.Panel
    Friend WithEvents txtCheckFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCheckTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabWhoPerforms As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlCboUser As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TabMisc As System.Windows.Forms.TabPage
    Friend WithEvents PnlField As System.Windows.Forms.Panel
    Friend WithEvents PnlStatFlag As System.Windows.Forms.Panel
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents PnlSetField As System.Windows.Forms.Panel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblCompletionPrompt As System.Windows.Forms.Label
    Friend WithEvents ChildRoute As FBCollectionCombo
    Friend WithEvents ID As FBTextBox
    Friend WithEvents StepName As FBTextBox
    Friend WithEvents RejectStep As FBCollectionCombo
    Friend WithEvents WaitOnStep As FBCheckBox
    Friend WithEvents StepPercentage As FBTextBox
    Friend WithEvents ValueCheck As FBCollectionCombo
    Friend WithEvents RouteDirection As FBEnumerationCombo
    Friend WithEvents txtCheckString As FBTextBox
    Friend WithEvents StepType As FBEnumerationCombo
    Friend WithEvents FieldValue As FBCollectionCombo
    Friend WithEvents DueWithinHours As FBTextBox
    Friend WithEvents DueWithinDays As FBTextBox
    Friend WithEvents NotifyUsers As FBCheckBox
    Friend WithEvents PerformByUsers As FBEditCollection
    Friend WithEvents PerformByGroups As FBEditCollection
    Friend WithEvents txtUserID As FBTextBox
    Friend WithEvents FbCheckBox1 As FBCheckBox
    Friend WithEvents Authenticate As FBCheckBox
    Friend WithEvents PromptReject As FBTextBox
    Friend WithEvents PromptComplete As FBTextBox
    Friend WithEvents ShowButtonReject As FBCheckBox
    Friend WithEvents ShowButtonComplete As FBCheckBox
    Friend WithEvents StatusFlag As FBEnumerationCombo
    Friend WithEvents btnUser As System.Windows.Forms.Button
    Friend WithEvents pnlStandard As System.Windows.Forms.Panel
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents pnlMultiple As System.Windows.Forms.Panel
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents llblMultiAll As System.Windows.Forms.LinkLabel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents llblMultiLoad As System.Windows.Forms.LinkLabel
    Friend WithEvents llbMultiQueue As System.Windows.Forms.LinkLabel
    Friend WithEvents llbMultiVote As System.Windows.Forms.LinkLabel
    Friend WithEvents TabTasks As System.Windows.Forms.TabPage
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnRemoveTask As System.Windows.Forms.Button
    Friend WithEvents btnAddTask As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnEditTask As System.Windows.Forms.Button
    Friend WithEvents FbTextBox1 As FBTextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents pnlPercent As System.Windows.Forms.Panel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Description As FBTextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents ShowButtonReassign As FBCheckBox
    Friend WithEvents tabCustomEmail As System.Windows.Forms.TabPage
    Friend WithEvents CustomEmail1 As CustomEmail
    Friend WithEvents btnEditFieldUpdate As System.Windows.Forms.Button
    Friend WithEvents btnRemoveFieldUpdate As System.Windows.Forms.Button
    Friend WithEvents btnAddFieldUpdate As System.Windows.Forms.Button
    Friend WithEvents dvFieldUpdate As System.Windows.Forms.DataGridView
    Friend WithEvents Field As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents tabRSChkLst As System.Windows.Forms.TabPage
    Friend WithEvents btnEditChklst As System.Windows.Forms.Button
    Friend WithEvents btnMoveDownChklst As System.Windows.Forms.Button
    Friend WithEvents btnMoveUpChklst As System.Windows.Forms.Button
    Friend WithEvents btnRmvChklst As System.Windows.Forms.Button
    Friend WithEvents btnAddChklst As System.Windows.Forms.Button
    Friend WithEvents lblChklst As System.Windows.Forms.Label
    Friend WithEvents tabAdvancedRoutingRules As TabPage
    Friend WithEvents RoutingRules1 As RoutingRules
    Friend WithEvents VoteWaitForAll As FBCheckBox
    Friend WithEvents IDCodeBox As FBTextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents lstChklst As System.Windows.Forms.ListView
    Friend WithEvents clmChecklistItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmRequired As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label28 As System.Windows.Forms.Label
End Class
End Namespace
