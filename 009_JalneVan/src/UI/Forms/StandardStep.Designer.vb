Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StandardStep
    Inherits JalneVan.UI.Forms.BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StandardStep))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tabAdvancedRoutingRules = New System.Windows.Forms.TabPage()
        Me.RoutingRules1 = New JalneVan.RoutingRules()
        Me.tabAssigntoUser = New System.Windows.Forms.TabPage()
        Me.cmbNameUser = New ProjectLinkComboBox.CustomComboBox()
        Me.chkUnlockDocument1 = New System.Windows.Forms.CheckBox()
        Me.chkLockDocument1 = New System.Windows.Forms.CheckBox()
        Me.cboStepType = New System.Windows.Forms.ComboBox()
        Me.lblStepType = New System.Windows.Forms.Label()
        Me.lblDefHelp = New System.Windows.Forms.Label()
        Me.TermUC_StandardStep_AssignUser = New JalneVan.Conditions.TermUC()
        Me.lblTerm = New System.Windows.Forms.Label()
        Me.lbUser = New System.Windows.Forms.Label()
        Me.lblMQueWarning = New System.Windows.Forms.Label()
        Me.tabNewStepInfo = New System.Windows.Forms.TabPage()
        Me.pnlPercent = New System.Windows.Forms.Panel()
        Me.lblRejectLabel = New System.Windows.Forms.Label()
        Me.lblApproveLabel = New System.Windows.Forms.Label()
        Me.txtBoxPromptReject = New JalneVan.UI.Forms.FBTextBox()
        Me.txtBoxPromptComplete = New JalneVan.UI.Forms.FBTextBox()
        Me.VoteWaitForAll = New JalneVan.UI.Forms.FBCheckBox()
        Me.FbTextBox1 = New JalneVan.UI.Forms.FBTextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblQAction = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.pnlQAction = New System.Windows.Forms.Panel()
        Me.rdbLIFO = New System.Windows.Forms.RadioButton()
        Me.rdbFIFO = New System.Windows.Forms.RadioButton()
        Me.StatusFlag = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.FbCheckBox1 = New JalneVan.UI.Forms.FBCheckBox()
        Me.Authenticate = New JalneVan.UI.Forms.FBCheckBox()
        Me.NotifyUsers = New JalneVan.UI.Forms.FBCheckBox()
        Me.FieldValue = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.DueWithinHours = New JalneVan.UI.Forms.FBTextBox()
        Me.DueWithinDays = New JalneVan.UI.Forms.FBTextBox()
        Me.Description = New JalneVan.UI.Forms.FBTextBox()
        Me.ID = New JalneVan.UI.Forms.FBTextBox()
        Me.StepName = New JalneVan.UI.Forms.FBTextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.termDueDateUC = New JalneVan.Conditions.TermUC()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cb_prsvDueDate = New System.Windows.Forms.CheckBox()
        Me.cb_prsvUser = New System.Windows.Forms.CheckBox()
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
        Me.CustomEmail1 = New JalneVan.CustomEmail()
        Me.TabTasks = New System.Windows.Forms.TabPage()
        Me.btnEditTask = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnRemoveTask = New System.Windows.Forms.Button()
        Me.btnAddTask = New System.Windows.Forms.Button()
        Me.lstTasklst = New System.Windows.Forms.ListBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabAnonymous = New System.Windows.Forms.TabPage()
        Me.grpAnonSettings = New System.Windows.Forms.GroupBox()
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.lblFormSelection = New System.Windows.Forms.Label()
        Me.NotifyAnonymous = New System.Windows.Forms.CheckBox()
        Me.btnSetVisitEmail = New System.Windows.Forms.Button()
        Me.chkAnonymousDontWait = New System.Windows.Forms.CheckBox()
        Me.lblNewVisitEmail = New System.Windows.Forms.Label()
        Me.btnAnonymousDontWait = New System.Windows.Forms.Button()
        Me.termNewVisitEmail = New JalneVan.Conditions.TermUC()
        Me.chkSetVisitEmail = New System.Windows.Forms.CheckBox()
        Me.tabMultiUser = New System.Windows.Forms.TabPage()
        Me.chkUnlockDocument2 = New System.Windows.Forms.CheckBox()
        Me.chkLockDocument2 = New System.Windows.Forms.CheckBox()
        Me.lblUserList = New System.Windows.Forms.Label()
        Me.cmbNameUsers = New System.Windows.Forms.ComboBox()
        Me.pnlMultiple = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PerformByUsers = New JalneVan.UI.Forms.FBEditCollection()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PerformByGroups = New JalneVan.UI.Forms.FBEditCollection()
        Me.tabReminders = New System.Windows.Forms.TabPage()
        Me.lstReminderActions = New System.Windows.Forms.ListBox()
        Me.btnReminderEdit = New System.Windows.Forms.Button()
        Me.btnReminderMoveDown = New System.Windows.Forms.Button()
        Me.btnReminderMoveUp = New System.Windows.Forms.Button()
        Me.btnReminderRemove = New System.Windows.Forms.Button()
        Me.btnReminderAdd = New System.Windows.Forms.Button()
        Me.lblReminderItems = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabAdvancedRoutingRules.SuspendLayout()
        Me.tabAssigntoUser.SuspendLayout()
        Me.tabNewStepInfo.SuspendLayout()
        Me.pnlPercent.SuspendLayout()
        Me.pnlQAction.SuspendLayout()
        Me.tabRSChkLst.SuspendLayout()
        Me.tabCustomEmail.SuspendLayout()
        Me.TabTasks.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabAnonymous.SuspendLayout()
        Me.grpAnonSettings.SuspendLayout()
        Me.tabMultiUser.SuspendLayout()
        Me.pnlMultiple.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabReminders.SuspendLayout()
        Me.SuspendLayout()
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
        'tabAssigntoUser
        '
        Me.tabAssigntoUser.Controls.Add(Me.cmbNameUser)
        Me.tabAssigntoUser.Controls.Add(Me.chkUnlockDocument1)
        Me.tabAssigntoUser.Controls.Add(Me.chkLockDocument1)
        Me.tabAssigntoUser.Controls.Add(Me.cboStepType)
        Me.tabAssigntoUser.Controls.Add(Me.lblStepType)
        Me.tabAssigntoUser.Controls.Add(Me.lblDefHelp)
        Me.tabAssigntoUser.Controls.Add(Me.TermUC_StandardStep_AssignUser)
        Me.tabAssigntoUser.Controls.Add(Me.lblTerm)
        Me.tabAssigntoUser.Controls.Add(Me.lbUser)
        Me.tabAssigntoUser.Controls.Add(Me.lblMQueWarning)
        resources.ApplyResources(Me.tabAssigntoUser, "tabAssigntoUser")
        Me.tabAssigntoUser.Name = "tabAssigntoUser"
        Me.tabAssigntoUser.UseVisualStyleBackColor = True
        '
        'cmbNameUser
        '
        Me.cmbNameUser.AllowResizeDropDown = False
        Me.cmbNameUser.BackColor = System.Drawing.Color.White
        Me.cmbNameUser.ClearFilterBoxOnOpen = True
        Me.cmbNameUser.ControlSize = New System.Drawing.Size(310, 250)
        Me.cmbNameUser.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbNameUser.DropSize = New System.Drawing.Size(121, 106)
        Me.cmbNameUser.EnableEnterKey = True
        Me.cmbNameUser.FilterFiles = Nothing
        Me.cmbNameUser.FilterValue = ""
        resources.ApplyResources(Me.cmbNameUser, "cmbNameUser")
        Me.cmbNameUser.Name = "cmbNameUser"
        Me.cmbNameUser.OpenDropdownOnFocus = True
        Me.cmbNameUser.SelectedIndexInList = 0
        Me.cmbNameUser.Tag1 = Nothing
        Me.cmbNameUser.Tag2 = Nothing
        '
        'chkUnlockDocument1
        '
        resources.ApplyResources(Me.chkUnlockDocument1, "chkUnlockDocument1")
        Me.chkUnlockDocument1.Name = "chkUnlockDocument1"
        Me.chkUnlockDocument1.UseVisualStyleBackColor = True
        '
        'chkLockDocument1
        '
        resources.ApplyResources(Me.chkLockDocument1, "chkLockDocument1")
        Me.chkLockDocument1.Name = "chkLockDocument1"
        Me.chkLockDocument1.UseVisualStyleBackColor = True
        '
        'cboStepType
        '
        Me.cboStepType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStepType.FormattingEnabled = True
        Me.cboStepType.Items.AddRange(New Object() {resources.GetString("cboStepType.Items"), resources.GetString("cboStepType.Items1"), resources.GetString("cboStepType.Items2")})
        resources.ApplyResources(Me.cboStepType, "cboStepType")
        Me.cboStepType.Name = "cboStepType"
        '
        'lblStepType
        '
        resources.ApplyResources(Me.lblStepType, "lblStepType")
        Me.lblStepType.Name = "lblStepType"
        '
        'lblDefHelp
        '
        resources.ApplyResources(Me.lblDefHelp, "lblDefHelp")
        Me.lblDefHelp.Name = "lblDefHelp"
        '
        'TermUC_StandardStep_AssignUser
        '
        Me.TermUC_StandardStep_AssignUser.Context = Nothing
        Me.TermUC_StandardStep_AssignUser.Debugging = False
        resources.ApplyResources(Me.TermUC_StandardStep_AssignUser, "TermUC_StandardStep_AssignUser")
        Me.TermUC_StandardStep_AssignUser.Name = "TermUC_StandardStep_AssignUser"
        Me.TermUC_StandardStep_AssignUser.Term = Nothing
        '
        'lblTerm
        '
        resources.ApplyResources(Me.lblTerm, "lblTerm")
        Me.lblTerm.Name = "lblTerm"
        '
        'lbUser
        '
        resources.ApplyResources(Me.lbUser, "lbUser")
        Me.lbUser.Name = "lbUser"
        '
        'lblMQueWarning
        '
        resources.ApplyResources(Me.lblMQueWarning, "lblMQueWarning")
        Me.lblMQueWarning.Name = "lblMQueWarning"
        '
        'tabNewStepInfo
        '
        Me.tabNewStepInfo.Controls.Add(Me.pnlPercent)
        Me.tabNewStepInfo.Controls.Add(Me.lblQAction)
        Me.tabNewStepInfo.Controls.Add(Me.Label19)
        Me.tabNewStepInfo.Controls.Add(Me.pnlQAction)
        Me.tabNewStepInfo.Controls.Add(Me.StatusFlag)
        Me.tabNewStepInfo.Controls.Add(Me.Label45)
        Me.tabNewStepInfo.Controls.Add(Me.FbCheckBox1)
        Me.tabNewStepInfo.Controls.Add(Me.Authenticate)
        Me.tabNewStepInfo.Controls.Add(Me.NotifyUsers)
        Me.tabNewStepInfo.Controls.Add(Me.FieldValue)
        Me.tabNewStepInfo.Controls.Add(Me.DueWithinHours)
        Me.tabNewStepInfo.Controls.Add(Me.DueWithinDays)
        Me.tabNewStepInfo.Controls.Add(Me.Description)
        Me.tabNewStepInfo.Controls.Add(Me.ID)
        Me.tabNewStepInfo.Controls.Add(Me.StepName)
        Me.tabNewStepInfo.Controls.Add(Me.Label39)
        Me.tabNewStepInfo.Controls.Add(Me.Label40)
        Me.tabNewStepInfo.Controls.Add(Me.Label41)
        Me.tabNewStepInfo.Controls.Add(Me.Label37)
        Me.tabNewStepInfo.Controls.Add(Me.Label26)
        Me.tabNewStepInfo.Controls.Add(Me.Label28)
        Me.tabNewStepInfo.Controls.Add(Me.termDueDateUC)
        Me.tabNewStepInfo.Controls.Add(Me.Label38)
        Me.tabNewStepInfo.Controls.Add(Me.cb_prsvDueDate)
        Me.tabNewStepInfo.Controls.Add(Me.cb_prsvUser)
        resources.ApplyResources(Me.tabNewStepInfo, "tabNewStepInfo")
        Me.tabNewStepInfo.Name = "tabNewStepInfo"
        Me.tabNewStepInfo.UseVisualStyleBackColor = True
        '
        'pnlPercent
        '
        Me.pnlPercent.Controls.Add(Me.lblRejectLabel)
        Me.pnlPercent.Controls.Add(Me.lblApproveLabel)
        Me.pnlPercent.Controls.Add(Me.txtBoxPromptReject)
        Me.pnlPercent.Controls.Add(Me.txtBoxPromptComplete)
        Me.pnlPercent.Controls.Add(Me.VoteWaitForAll)
        Me.pnlPercent.Controls.Add(Me.FbTextBox1)
        Me.pnlPercent.Controls.Add(Me.Label33)
        resources.ApplyResources(Me.pnlPercent, "pnlPercent")
        Me.pnlPercent.Name = "pnlPercent"
        '
        'lblRejectLabel
        '
        resources.ApplyResources(Me.lblRejectLabel, "lblRejectLabel")
        Me.lblRejectLabel.Name = "lblRejectLabel"
        '
        'lblApproveLabel
        '
        resources.ApplyResources(Me.lblApproveLabel, "lblApproveLabel")
        Me.lblApproveLabel.Name = "lblApproveLabel"
        '
        'txtBoxPromptReject
        '
        Me.txtBoxPromptReject.FBObject = Nothing
        Me.txtBoxPromptReject.FBProperty = "PromptReject"
        resources.ApplyResources(Me.txtBoxPromptReject, "txtBoxPromptReject")
        Me.txtBoxPromptReject.Name = "txtBoxPromptReject"
        '
        'txtBoxPromptComplete
        '
        Me.txtBoxPromptComplete.FBObject = Nothing
        Me.txtBoxPromptComplete.FBProperty = "PromptComplete"
        resources.ApplyResources(Me.txtBoxPromptComplete, "txtBoxPromptComplete")
        Me.txtBoxPromptComplete.Name = "txtBoxPromptComplete"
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
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'lblQAction
        '
        resources.ApplyResources(Me.lblQAction, "lblQAction")
        Me.lblQAction.Name = "lblQAction"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'pnlQAction
        '
        Me.pnlQAction.Controls.Add(Me.rdbLIFO)
        Me.pnlQAction.Controls.Add(Me.rdbFIFO)
        resources.ApplyResources(Me.pnlQAction, "pnlQAction")
        Me.pnlQAction.Name = "pnlQAction"
        '
        'rdbLIFO
        '
        resources.ApplyResources(Me.rdbLIFO, "rdbLIFO")
        Me.rdbLIFO.Name = "rdbLIFO"
        Me.rdbLIFO.TabStop = True
        Me.rdbLIFO.UseVisualStyleBackColor = True
        '
        'rdbFIFO
        '
        resources.ApplyResources(Me.rdbFIFO, "rdbFIFO")
        Me.rdbFIFO.Name = "rdbFIFO"
        Me.rdbFIFO.TabStop = True
        Me.rdbFIFO.UseVisualStyleBackColor = True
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
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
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
        'Description
        '
        Me.Description.FBObject = Nothing
        Me.Description.FBProperty = "Description"
        resources.ApplyResources(Me.Description, "Description")
        Me.Description.Name = "Description"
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
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'termDueDateUC
        '
        Me.termDueDateUC.Context = Nothing
        Me.termDueDateUC.Debugging = False
        resources.ApplyResources(Me.termDueDateUC, "termDueDateUC")
        Me.termDueDateUC.Name = "termDueDateUC"
        Me.termDueDateUC.Term = Nothing
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'cb_prsvDueDate
        '
        resources.ApplyResources(Me.cb_prsvDueDate, "cb_prsvDueDate")
        Me.cb_prsvDueDate.Name = "cb_prsvDueDate"
        Me.cb_prsvDueDate.UseVisualStyleBackColor = True
        '
        'cb_prsvUser
        '
        resources.ApplyResources(Me.cb_prsvUser, "cb_prsvUser")
        Me.cb_prsvUser.Name = "cb_prsvUser"
        Me.cb_prsvUser.UseVisualStyleBackColor = True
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
        Me.lstChklst.HideSelection = False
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
        Me.CustomEmail1.Context = Nothing
        resources.ApplyResources(Me.CustomEmail1, "CustomEmail1")
        Me.CustomEmail1.Name = "CustomEmail1"
        '
        'TabTasks
        '
        Me.TabTasks.Controls.Add(Me.btnEditTask)
        Me.TabTasks.Controls.Add(Me.btnMoveDown)
        Me.TabTasks.Controls.Add(Me.btnMoveUp)
        Me.TabTasks.Controls.Add(Me.btnRemoveTask)
        Me.TabTasks.Controls.Add(Me.btnAddTask)
        Me.TabTasks.Controls.Add(Me.lstTasklst)
        resources.ApplyResources(Me.TabTasks, "TabTasks")
        Me.TabTasks.Name = "TabTasks"
        Me.TabTasks.UseVisualStyleBackColor = True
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
        'lstTasklst
        '
        Me.lstTasklst.FormattingEnabled = True
        resources.ApplyResources(Me.lstTasklst, "lstTasklst")
        Me.lstTasklst.Name = "lstTasklst"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabNewStepInfo)
        Me.TabControl1.Controls.Add(Me.tabAnonymous)
        Me.TabControl1.Controls.Add(Me.tabAssigntoUser)
        Me.TabControl1.Controls.Add(Me.tabMultiUser)
        Me.TabControl1.Controls.Add(Me.TabTasks)
        Me.TabControl1.Controls.Add(Me.tabCustomEmail)
        Me.TabControl1.Controls.Add(Me.tabRSChkLst)
        Me.TabControl1.Controls.Add(Me.tabAdvancedRoutingRules)
        Me.TabControl1.Controls.Add(Me.tabReminders)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabAnonymous
        '
        Me.tabAnonymous.Controls.Add(Me.cboForms)
        Me.tabAnonymous.Controls.Add(Me.lblFormSelection)
        Me.tabAnonymous.Controls.Add(Me.grpAnonSettings)
        resources.ApplyResources(Me.tabAnonymous, "tabAnonymous")
        Me.tabAnonymous.Name = "tabAnonymous"
        Me.tabAnonymous.UseVisualStyleBackColor = True
        '
        'grpAnonSettings
        '
        Me.grpAnonSettings.Controls.Add(Me.NotifyAnonymous)
        Me.grpAnonSettings.Controls.Add(Me.btnSetVisitEmail)
        Me.grpAnonSettings.Controls.Add(Me.chkAnonymousDontWait)
        Me.grpAnonSettings.Controls.Add(Me.lblNewVisitEmail)
        Me.grpAnonSettings.Controls.Add(Me.btnAnonymousDontWait)
        Me.grpAnonSettings.Controls.Add(Me.termNewVisitEmail)
        Me.grpAnonSettings.Controls.Add(Me.chkSetVisitEmail)
        resources.ApplyResources(Me.grpAnonSettings, "grpAnonSettings")
        Me.grpAnonSettings.Name = "grpAnonSettings"
        Me.grpAnonSettings.TabStop = False
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FormattingEnabled = True
        resources.ApplyResources(Me.cboForms, "cboForms")
        Me.cboForms.Name = "cboForms"
        '
        'lblFormSelection
        '
        resources.ApplyResources(Me.lblFormSelection, "lblFormSelection")
        Me.lblFormSelection.Name = "lblFormSelection"
        '
        'NotifyAnonymous
        '
        resources.ApplyResources(Me.NotifyAnonymous, "NotifyAnonymous")
        Me.NotifyAnonymous.Name = "NotifyAnonymous"
        Me.NotifyAnonymous.UseVisualStyleBackColor = True
        '
        'btnSetVisitEmail
        '
        Me.btnSetVisitEmail.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnSetVisitEmail, "btnSetVisitEmail")
        Me.btnSetVisitEmail.Name = "btnSetVisitEmail"
        Me.btnSetVisitEmail.UseVisualStyleBackColor = True
        '
        'chkAnonymousDontWait
        '
        resources.ApplyResources(Me.chkAnonymousDontWait, "chkAnonymousDontWait")
        Me.chkAnonymousDontWait.Name = "chkAnonymousDontWait"
        Me.chkAnonymousDontWait.UseVisualStyleBackColor = True
        '
        'lblNewVisitEmail
        '
        resources.ApplyResources(Me.lblNewVisitEmail, "lblNewVisitEmail")
        Me.lblNewVisitEmail.Name = "lblNewVisitEmail"
        '
        'btnAnonymousDontWait
        '
        Me.btnAnonymousDontWait.Image = Global.JalneVan.My.Resources.Resources.FB_Info_16
        resources.ApplyResources(Me.btnAnonymousDontWait, "btnAnonymousDontWait")
        Me.btnAnonymousDontWait.Name = "btnAnonymousDontWait"
        Me.btnAnonymousDontWait.UseVisualStyleBackColor = True
        '
        'termNewVisitEmail
        '
        Me.termNewVisitEmail.Context = Nothing
        Me.termNewVisitEmail.Debugging = False
        resources.ApplyResources(Me.termNewVisitEmail, "termNewVisitEmail")
        Me.termNewVisitEmail.Name = "termNewVisitEmail"
        Me.termNewVisitEmail.Term = Nothing
        '
        'chkSetVisitEmail
        '
        resources.ApplyResources(Me.chkSetVisitEmail, "chkSetVisitEmail")
        Me.chkSetVisitEmail.Name = "chkSetVisitEmail"
        Me.chkSetVisitEmail.UseVisualStyleBackColor = True
        '
        'tabMultiUser
        '
        Me.tabMultiUser.Controls.Add(Me.chkUnlockDocument2)
        Me.tabMultiUser.Controls.Add(Me.chkLockDocument2)
        Me.tabMultiUser.Controls.Add(Me.lblUserList)
        Me.tabMultiUser.Controls.Add(Me.cmbNameUsers)
        Me.tabMultiUser.Controls.Add(Me.pnlMultiple)
        resources.ApplyResources(Me.tabMultiUser, "tabMultiUser")
        Me.tabMultiUser.Name = "tabMultiUser"
        Me.tabMultiUser.UseVisualStyleBackColor = True
        '
        'chkUnlockDocument2
        '
        resources.ApplyResources(Me.chkUnlockDocument2, "chkUnlockDocument2")
        Me.chkUnlockDocument2.Name = "chkUnlockDocument2"
        Me.chkUnlockDocument2.UseVisualStyleBackColor = True
        '
        'chkLockDocument2
        '
        resources.ApplyResources(Me.chkLockDocument2, "chkLockDocument2")
        Me.chkLockDocument2.Name = "chkLockDocument2"
        Me.chkLockDocument2.UseVisualStyleBackColor = True
        '
        'lblUserList
        '
        resources.ApplyResources(Me.lblUserList, "lblUserList")
        Me.lblUserList.Name = "lblUserList"
        '
        'cmbNameUsers
        '
        Me.cmbNameUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNameUsers.FormattingEnabled = True
        resources.ApplyResources(Me.cmbNameUsers, "cmbNameUsers")
        Me.cmbNameUsers.Name = "cmbNameUsers"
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
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.PerformByUsers)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'PerformByUsers
        '
        resources.ApplyResources(Me.PerformByUsers, "PerformByUsers")
        Me.PerformByUsers.FBObject = Nothing
        Me.PerformByUsers.FBParent = Nothing
        Me.PerformByUsers.FBProperty = Global.JalneVan.My.Resources.Resources.Route_Step_Checklist_String1
        Me.PerformByUsers.FBSource = "Business.Users"
        Me.PerformByUsers.Name = "PerformByUsers"
        Me.PerformByUsers.TempCol = Nothing
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.PerformByGroups)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'PerformByGroups
        '
        resources.ApplyResources(Me.PerformByGroups, "PerformByGroups")
        Me.PerformByGroups.FBObject = Nothing
        Me.PerformByGroups.FBParent = Nothing
        Me.PerformByGroups.FBProperty = "Groups"
        Me.PerformByGroups.FBSource = "Project.Groups"
        Me.PerformByGroups.Name = "PerformByGroups"
        Me.PerformByGroups.TempCol = Nothing
        '
        'tabReminders
        '
        Me.tabReminders.Controls.Add(Me.lstReminderActions)
        Me.tabReminders.Controls.Add(Me.btnReminderEdit)
        Me.tabReminders.Controls.Add(Me.btnReminderMoveDown)
        Me.tabReminders.Controls.Add(Me.btnReminderMoveUp)
        Me.tabReminders.Controls.Add(Me.btnReminderRemove)
        Me.tabReminders.Controls.Add(Me.btnReminderAdd)
        Me.tabReminders.Controls.Add(Me.lblReminderItems)
        resources.ApplyResources(Me.tabReminders, "tabReminders")
        Me.tabReminders.Name = "tabReminders"
        Me.tabReminders.UseVisualStyleBackColor = True
        '
        'lstReminderActions
        '
        Me.lstReminderActions.FormattingEnabled = True
        resources.ApplyResources(Me.lstReminderActions, "lstReminderActions")
        Me.lstReminderActions.Name = "lstReminderActions"
        '
        'btnReminderEdit
        '
        resources.ApplyResources(Me.btnReminderEdit, "btnReminderEdit")
        Me.btnReminderEdit.Name = "btnReminderEdit"
        Me.btnReminderEdit.UseVisualStyleBackColor = True
        '
        'btnReminderMoveDown
        '
        resources.ApplyResources(Me.btnReminderMoveDown, "btnReminderMoveDown")
        Me.btnReminderMoveDown.Name = "btnReminderMoveDown"
        Me.btnReminderMoveDown.UseVisualStyleBackColor = True
        '
        'btnReminderMoveUp
        '
        resources.ApplyResources(Me.btnReminderMoveUp, "btnReminderMoveUp")
        Me.btnReminderMoveUp.Name = "btnReminderMoveUp"
        Me.btnReminderMoveUp.UseVisualStyleBackColor = True
        '
        'btnReminderRemove
        '
        resources.ApplyResources(Me.btnReminderRemove, "btnReminderRemove")
        Me.btnReminderRemove.Name = "btnReminderRemove"
        Me.btnReminderRemove.UseVisualStyleBackColor = True
        '
        'btnReminderAdd
        '
        resources.ApplyResources(Me.btnReminderAdd, "btnReminderAdd")
        Me.btnReminderAdd.Name = "btnReminderAdd"
        Me.btnReminderAdd.UseVisualStyleBackColor = True
        '
        'lblReminderItems
        '
        resources.ApplyResources(Me.lblReminderItems, "lblReminderItems")
        Me.lblReminderItems.Name = "lblReminderItems"
        '
        'StandardStep
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "StandardStep"
        Me.tabAdvancedRoutingRules.ResumeLayout(False)
        Me.tabAssigntoUser.ResumeLayout(False)
        Me.tabAssigntoUser.PerformLayout()
        Me.tabNewStepInfo.ResumeLayout(False)
        Me.tabNewStepInfo.PerformLayout()
        Me.pnlPercent.ResumeLayout(False)
        Me.pnlPercent.PerformLayout()
        Me.pnlQAction.ResumeLayout(False)
        Me.pnlQAction.PerformLayout()
        Me.tabRSChkLst.ResumeLayout(False)
        Me.tabRSChkLst.PerformLayout()
        Me.tabCustomEmail.ResumeLayout(False)
        Me.TabTasks.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabAnonymous.ResumeLayout(False)
        Me.grpAnonSettings.ResumeLayout(False)
        Me.grpAnonSettings.PerformLayout()
        Me.tabMultiUser.ResumeLayout(False)
        Me.tabMultiUser.PerformLayout()
        Me.pnlMultiple.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.tabReminders.ResumeLayout(False)
        Me.tabReminders.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents tabAdvancedRoutingRules As TabPage
    Friend WithEvents RoutingRules1 As RoutingRules
    Friend WithEvents tabAssigntoUser As TabPage
    Friend WithEvents tabNewStepInfo As TabPage
    Friend WithEvents StatusFlag As FBEnumerationCombo
    Friend WithEvents Label45 As Label
    Friend WithEvents FbCheckBox1 As FBCheckBox
    Friend WithEvents Authenticate As FBCheckBox
    Friend WithEvents NotifyUsers As FBCheckBox
    Friend WithEvents FieldValue As FBCollectionCombo
    Friend WithEvents DueWithinHours As FBTextBox
    Friend WithEvents DueWithinDays As FBTextBox
    Friend WithEvents Description As FBTextBox
    Friend WithEvents ID As FBTextBox
    Friend WithEvents StepName As FBTextBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents tabRSChkLst As TabPage
    Friend WithEvents btnEditChklst As Button
    Friend WithEvents btnMoveDownChklst As Button
    Friend WithEvents btnMoveUpChklst As Button
    Friend WithEvents btnRmvChklst As Button
    Friend WithEvents btnAddChklst As Button
    Friend WithEvents lblChklst As Label
    Friend WithEvents tabCustomEmail As TabPage
    Friend WithEvents CustomEmail1 As CustomEmail
    Friend WithEvents TabTasks As TabPage
    Friend WithEvents btnEditTask As Button
    Friend WithEvents btnMoveDown As Button
    Friend WithEvents btnMoveUp As Button
    Friend WithEvents btnRemoveTask As Button
    Friend WithEvents btnAddTask As Button
    Friend WithEvents lstTasklst As ListBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabMultiUser As TabPage
    Friend WithEvents pnlMultiple As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents PerformByUsers As FBEditCollection
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents PerformByGroups As FBEditCollection
    Friend WithEvents pnlPercent As Panel
    Friend WithEvents VoteWaitForAll As FBCheckBox
    Friend WithEvents FbTextBox1 As FBTextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents lbUser As Label
    Friend WithEvents TermUC_StandardStep_AssignUser As JalneVan.Conditions.TermUC
    Friend WithEvents lblTerm As Label
    Friend WithEvents lblDefHelp As Label
    Friend WithEvents lstChklst As ListView
    Friend WithEvents clmChecklistItem As ColumnHeader
    Friend WithEvents clmRequired As ColumnHeader
    Friend WithEvents Label19 As Label
    Friend WithEvents termDueDateUC As JalneVan.Conditions.TermUC
    Friend WithEvents tabReminders As TabPage
    Friend WithEvents btnReminderEdit As Button
    Friend WithEvents btnReminderMoveDown As Button
    Friend WithEvents btnReminderMoveUp As Button
    Friend WithEvents btnReminderRemove As Button
    Friend WithEvents btnReminderAdd As Button
    Friend WithEvents lblReminderItems As Label
    Friend WithEvents lstReminderActions As ListBox
    Friend WithEvents cboStepType As ComboBox
    Friend WithEvents lblStepType As Label
    Friend WithEvents lblMQueWarning As Label
    Friend WithEvents cb_prsvDueDate As CheckBox
    Friend WithEvents cb_prsvUser As CheckBox
    Friend WithEvents lblUserList As Label
    Friend WithEvents cmbNameUsers As ComboBox
    Friend WithEvents pnlQAction As Panel
    Friend WithEvents lblQAction As Label
    Friend WithEvents rdbLIFO As RadioButton
    Friend WithEvents rdbFIFO As RadioButton
    Friend WithEvents txtBoxPromptComplete As FBTextBox
    Friend WithEvents lblRejectLabel As Label
    Friend WithEvents lblApproveLabel As Label
    Friend WithEvents txtBoxPromptReject As FBTextBox
    Friend WithEvents chkUnlockDocument1 As CheckBox
    Friend WithEvents chkLockDocument1 As CheckBox
    Friend WithEvents chkUnlockDocument2 As CheckBox
    Friend WithEvents chkLockDocument2 As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tabAnonymous As TabPage
    Friend WithEvents NotifyAnonymous As CheckBox
    Friend WithEvents cboForms As ComboBox
    Friend WithEvents lblFormSelection As Label
    Friend WithEvents btnAnonymousDontWait As Button
    Friend WithEvents chkAnonymousDontWait As CheckBox
    Friend WithEvents termNewVisitEmail As JalneVan.Conditions.TermUC
    Friend WithEvents chkSetVisitEmail As CheckBox
    Friend WithEvents lblNewVisitEmail As Label
    Friend WithEvents cmbNameUser As ProjectLinkComboBox.CustomComboBox
    Friend WithEvents btnSetVisitEmail As Button
    Friend WithEvents grpAnonSettings As GroupBox
End Class
End Namespace
