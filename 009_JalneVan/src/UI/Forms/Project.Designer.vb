Namespace UI.Forms
Partial Class Project
    Inherits BaseControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Project))
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.TabProject = New System.Windows.Forms.TabPage()
        Me.txtProjectTypeOther = New System.Windows.Forms.TextBox()
        Me.cboProjectType = New System.Windows.Forms.ComboBox()
        Me.lblProjectType = New System.Windows.Forms.Label()
        Me.txtProjectID = New FBTextBox()
        Me.txtUploadNotification = New FBTextBox()
        Me.txtFileRoomEmail = New FBTextBox()
        Me.txtProjectName = New FBTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblUploadNotification = New System.Windows.Forms.Label()
        Me.lblFileRoomEmail = New System.Windows.Forms.Label()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.TabGeneral = New System.Windows.Forms.TabPage()
        Me.lblSettingFileMerge = New System.Windows.Forms.Label()
        Me.cmbFileMerge = New FBEnumerationCombo()
        Me.lblFileMerge = New System.Windows.Forms.Label()
        Me.chkImaging = New FBCheckBox()
        Me.chkEnableInteractiveRevisions = New FBCheckBox()
        Me.chkHidden = New FBCheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtNumbeOfRevisions = New FBTextBox()
        Me.chkEnableReminder = New FBCheckBox()
        Me.chkEnableDocumentRevision = New FBCheckBox()
        Me.chkAutoAddFiles = New FBCheckBox()
        Me.chkTrackCARData = New FBCheckBox()
        Me.chkRememberBox = New FBCheckBox()
        Me.chkMakeBoxMandatory = New FBCheckBox()
        Me.chkEnableBoxTracking = New FBCheckBox()
        Me.chkFileTracking = New FBCheckBox()
        Me.chkShowSendEmail = New FBCheckBox()
        Me.ChkReportViewer = New FBCheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabSearch = New System.Windows.Forms.TabPage()
        Me.ChkDisplayFileChangeDate = New FBCheckBox()
        Me.chkEnableMultiKeySearch = New FBCheckBox()
        Me.chkEnableFullTextSearch = New FBCheckBox()
        Me.TabSecurity = New System.Windows.Forms.TabPage()
        Me.chkEnableDocSigRemoval = New FBCheckBox()
        Me.chkEnableDocumentLocking = New FBCheckBox()
        Me.chkEnableDividerSecurity = New FBCheckBox()
        Me.chkEnableSeparatorSecurity = New FBCheckBox()
        Me.chkEnableFieldSecurity = New FBCheckBox()
        Me.TabWorkFlow = New System.Windows.Forms.TabPage()
        Me.cboDocRouting = New System.Windows.Forms.ComboBox()
        Me.FbEnumerationCombo1 = New FBEnumerationCombo()
        Me.chkWorkflowQueueSelection = New FBCheckBox()
        Me.chkTaskManager = New FBCheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabSepDiv = New System.Windows.Forms.TabPage()
        Me.txtDividerLabel = New FBTextBox()
        Me.txtSeparatorLabel = New FBTextBox()
        Me.chkLockDividers = New FBCheckBox()
        Me.chkLockSeparators = New FBCheckBox()
        Me.chkSortDividersDesc = New FBCheckBox()
        Me.chkSortSeparatorsDesc = New FBCheckBox()
        Me.chkRemberDividersAdded = New FBCheckBox()
        Me.chkRememberSparatorsAdded = New FBCheckBox()
        Me.chkEnableSeparators = New FBCheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabGroups = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.FbSelector1 = New FBEditCollection()
        Me.TabHomePage = New System.Windows.Forms.TabPage()
        Me.FbCheckBox5 = New FBCheckBox()
        Me.FbCheckBox4 = New FBCheckBox()
        Me.FbCheckBox3 = New FBCheckBox()
        Me.FbCheckBox2 = New FBCheckBox()
        Me.FbCheckBox1 = New FBCheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabDocLocs = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnDocLocDelete = New System.Windows.Forms.Button()
        Me.btnDocLocEdit = New System.Windows.Forms.Button()
        Me.btnDocLocAdd = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colFirstDoc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDocLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabRenditions = New System.Windows.Forms.TabPage()
        Me.radMainRendSettings = New System.Windows.Forms.RadioButton()
        Me.radScheduledJob = New System.Windows.Forms.RadioButton()
        Me.radWhenViewed = New System.Windows.Forms.RadioButton()
        Me.radWhenUploaded = New System.Windows.Forms.RadioButton()
        Me.gbDescription = New System.Windows.Forms.GroupBox()
        Me.lblRenditions = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.radAllPages = New System.Windows.Forms.RadioButton()
        Me.lblRenditionsAction = New System.Windows.Forms.Label()
        Me.radFirstPage = New System.Windows.Forms.RadioButton()
        Me.TabServerOCR = New System.Windows.Forms.TabPage()
        Me.radMainSOCRSettings = New System.Windows.Forms.RadioButton()
        Me.gbExtensions = New System.Windows.Forms.GroupBox()
        Me.chkTxt = New System.Windows.Forms.CheckBox()
        Me.chkDocx = New System.Windows.Forms.CheckBox()
        Me.chkDoc = New System.Windows.Forms.CheckBox()
        Me.chkJpg = New System.Windows.Forms.CheckBox()
        Me.chkGif = New System.Windows.Forms.CheckBox()
        Me.chkPpt = New System.Windows.Forms.CheckBox()
        Me.chkHtml = New System.Windows.Forms.CheckBox()
        Me.chkTiff = New System.Windows.Forms.CheckBox()
        Me.chkXlsx = New System.Windows.Forms.CheckBox()
        Me.chkPdf = New System.Windows.Forms.CheckBox()
        Me.chkHtm = New System.Windows.Forms.CheckBox()
        Me.chkMsg = New System.Windows.Forms.CheckBox()
        Me.chkXls = New System.Windows.Forms.CheckBox()
        Me.chkTIF = New System.Windows.Forms.CheckBox()
        Me.gbSOCRDescrip = New System.Windows.Forms.GroupBox()
        Me.lblServerOCR = New System.Windows.Forms.RichTextBox()
        Me.radSOCRAndHighlight = New System.Windows.Forms.RadioButton()
        Me.radSOCR = New System.Windows.Forms.RadioButton()
        Me.radNoSOCR = New System.Windows.Forms.RadioButton()
        Me.TabSearchScreen = New System.Windows.Forms.TabPage()
        Me.btnSSFDown = New System.Windows.Forms.Button()
        Me.btnSSFUp = New System.Windows.Forms.Button()
        Me.dgvFields = New System.Windows.Forms.DataGridView()
        Me.TabRelationships = New System.Windows.Forms.TabPage()
        Me.TabFBDrive = New System.Windows.Forms.TabPage()
        Me.btn_FBDrive_Add = New System.Windows.Forms.Button()
        Me.tvFBDrive = New System.Windows.Forms.TreeView()
        Me.TabSearchPortal = New System.Windows.Forms.TabPage()
        Me.pnlSearchPortalAccessCodes = New System.Windows.Forms.Panel()
        Me.lvSearchPortalAccessCodeList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmbViewItems = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnDeleteSearchPortalAccessCodes = New System.Windows.Forms.Button()
        Me.btnAddSearchPortalAccessCode = New System.Windows.Forms.Button()
        Me.FBSecurityModes = New FBCollectionCombo()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.dgvSearchPortalFields = New System.Windows.Forms.DataGridView()
        Me.btnSearchPortalDown = New System.Windows.Forms.Button()
        Me.btnSearchPortalUp = New System.Windows.Forms.Button()
        Me.TabIntegrations = New System.Windows.Forms.TabPage()
        Me.btnRemoveIntegration = New System.Windows.Forms.Button()
        Me.btnEditIntegration = New System.Windows.Forms.Button()
        Me.btnAddIntegration = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.IntegrationName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.IntegrationType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabSettings.SuspendLayout()
        Me.TabProject.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.TabSearch.SuspendLayout()
        Me.TabSecurity.SuspendLayout()
        Me.TabWorkFlow.SuspendLayout()
        Me.TabSepDiv.SuspendLayout()
        Me.TabGroups.SuspendLayout()
        Me.TabHomePage.SuspendLayout()
        Me.TabDocLocs.SuspendLayout()
        Me.TabRenditions.SuspendLayout()
        Me.gbDescription.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabServerOCR.SuspendLayout()
        Me.gbExtensions.SuspendLayout()
        Me.gbSOCRDescrip.SuspendLayout()
        Me.TabSearchScreen.SuspendLayout()
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabFBDrive.SuspendLayout()
        Me.TabSearchPortal.SuspendLayout()
        Me.pnlSearchPortalAccessCodes.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.dgvSearchPortalFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabIntegrations.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabSettings
        '
        Me.tabSettings.CausesValidation = False
        Me.tabSettings.Controls.Add(Me.TabProject)
        Me.tabSettings.Controls.Add(Me.TabGeneral)
        Me.tabSettings.Controls.Add(Me.TabSearch)
        Me.tabSettings.Controls.Add(Me.TabSecurity)
        Me.tabSettings.Controls.Add(Me.TabWorkFlow)
        Me.tabSettings.Controls.Add(Me.TabSepDiv)
        Me.tabSettings.Controls.Add(Me.TabGroups)
        Me.tabSettings.Controls.Add(Me.TabHomePage)
        Me.tabSettings.Controls.Add(Me.TabDocLocs)
        Me.tabSettings.Controls.Add(Me.TabRenditions)
        Me.tabSettings.Controls.Add(Me.TabServerOCR)
        Me.tabSettings.Controls.Add(Me.TabSearchScreen)
        Me.tabSettings.Controls.Add(Me.TabRelationships)
        Me.tabSettings.Controls.Add(Me.TabFBDrive)
        Me.tabSettings.Controls.Add(Me.TabSearchPortal)
        Me.tabSettings.Controls.Add(Me.TabIntegrations)
        resources.ApplyResources(Me.tabSettings, "tabSettings")
        Me.tabSettings.HotTrack = True
        Me.tabSettings.Multiline = True
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        '
        'TabProject
        '
        Me.TabProject.Controls.Add(Me.txtProjectTypeOther)
        Me.TabProject.Controls.Add(Me.cboProjectType)
        Me.TabProject.Controls.Add(Me.lblProjectType)
        Me.TabProject.Controls.Add(Me.txtProjectID)
        Me.TabProject.Controls.Add(Me.txtUploadNotification)
        Me.TabProject.Controls.Add(Me.txtFileRoomEmail)
        Me.TabProject.Controls.Add(Me.txtProjectName)
        Me.TabProject.Controls.Add(Me.Label8)
        Me.TabProject.Controls.Add(Me.Label7)
        Me.TabProject.Controls.Add(Me.Label6)
        Me.TabProject.Controls.Add(Me.lblUploadNotification)
        Me.TabProject.Controls.Add(Me.lblFileRoomEmail)
        Me.TabProject.Controls.Add(Me.lblProjectName)
        resources.ApplyResources(Me.TabProject, "TabProject")
        Me.TabProject.Name = "TabProject"
        Me.TabProject.UseVisualStyleBackColor = True
        '
        'txtProjectTypeOther
        '
        resources.ApplyResources(Me.txtProjectTypeOther, "txtProjectTypeOther")
        Me.txtProjectTypeOther.Name = "txtProjectTypeOther"
        '
        'cboProjectType
        '
        Me.cboProjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjectType.FormattingEnabled = True
        resources.ApplyResources(Me.cboProjectType, "cboProjectType")
        Me.cboProjectType.Name = "cboProjectType"
        '
        'lblProjectType
        '
        resources.ApplyResources(Me.lblProjectType, "lblProjectType")
        Me.lblProjectType.Name = "lblProjectType"
        '
        'txtProjectID
        '
        Me.txtProjectID.FBObject = Nothing
        Me.txtProjectID.FBProperty = "ProjectID"
        resources.ApplyResources(Me.txtProjectID, "txtProjectID")
        Me.txtProjectID.Name = "txtProjectID"
        Me.txtProjectID.ReadOnly = True
        '
        'txtUploadNotification
        '
        Me.txtUploadNotification.FBObject = Nothing
        Me.txtUploadNotification.FBProperty = "BatchEmails"
        resources.ApplyResources(Me.txtUploadNotification, "txtUploadNotification")
        Me.txtUploadNotification.Name = "txtUploadNotification"
        '
        'txtFileRoomEmail
        '
        Me.txtFileRoomEmail.FBObject = Nothing
        Me.txtFileRoomEmail.FBProperty = "FileRoomEmails"
        resources.ApplyResources(Me.txtFileRoomEmail, "txtFileRoomEmail")
        Me.txtFileRoomEmail.Name = "txtFileRoomEmail"
        '
        'txtProjectName
        '
        Me.txtProjectName.FBObject = Nothing
        Me.txtProjectName.FBProperty = "Name"
        resources.ApplyResources(Me.txtProjectName, "txtProjectName")
        Me.txtProjectName.Name = "txtProjectName"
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
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblUploadNotification
        '
        resources.ApplyResources(Me.lblUploadNotification, "lblUploadNotification")
        Me.lblUploadNotification.Name = "lblUploadNotification"
        '
        'lblFileRoomEmail
        '
        resources.ApplyResources(Me.lblFileRoomEmail, "lblFileRoomEmail")
        Me.lblFileRoomEmail.Name = "lblFileRoomEmail"
        '
        'lblProjectName
        '
        resources.ApplyResources(Me.lblProjectName, "lblProjectName")
        Me.lblProjectName.Name = "lblProjectName"
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.lblSettingFileMerge)
        Me.TabGeneral.Controls.Add(Me.cmbFileMerge)
        Me.TabGeneral.Controls.Add(Me.lblFileMerge)
        Me.TabGeneral.Controls.Add(Me.chkImaging)
        Me.TabGeneral.Controls.Add(Me.chkEnableInteractiveRevisions)
        Me.TabGeneral.Controls.Add(Me.chkHidden)
        Me.TabGeneral.Controls.Add(Me.Label10)
        Me.TabGeneral.Controls.Add(Me.txtNumbeOfRevisions)
        Me.TabGeneral.Controls.Add(Me.chkEnableReminder)
        Me.TabGeneral.Controls.Add(Me.chkEnableDocumentRevision)
        Me.TabGeneral.Controls.Add(Me.chkAutoAddFiles)
        Me.TabGeneral.Controls.Add(Me.chkTrackCARData)
        Me.TabGeneral.Controls.Add(Me.chkRememberBox)
        Me.TabGeneral.Controls.Add(Me.chkMakeBoxMandatory)
        Me.TabGeneral.Controls.Add(Me.chkEnableBoxTracking)
        Me.TabGeneral.Controls.Add(Me.chkFileTracking)
        Me.TabGeneral.Controls.Add(Me.chkShowSendEmail)
        Me.TabGeneral.Controls.Add(Me.ChkReportViewer)
        Me.TabGeneral.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.TabGeneral, "TabGeneral")
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.UseVisualStyleBackColor = True
        '
        'lblSettingFileMerge
        '
        resources.ApplyResources(Me.lblSettingFileMerge, "lblSettingFileMerge")
        Me.lblSettingFileMerge.Name = "lblSettingFileMerge"
        '
        'cmbFileMerge
        '
        Me.cmbFileMerge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileMerge.FBEnumeration = "FileSaveStyle"
        Me.cmbFileMerge.FBObject = Nothing
        Me.cmbFileMerge.FBProperty = "SaveStyle"
        Me.cmbFileMerge.FormattingEnabled = True
        resources.ApplyResources(Me.cmbFileMerge, "cmbFileMerge")
        Me.cmbFileMerge.Name = "cmbFileMerge"
        '
        'lblFileMerge
        '
        resources.ApplyResources(Me.lblFileMerge, "lblFileMerge")
        Me.lblFileMerge.Name = "lblFileMerge"
        '
        'chkImaging
        '
        resources.ApplyResources(Me.chkImaging, "chkImaging")
        Me.chkImaging.FBObject = Nothing
        Me.chkImaging.FBProperty = "Imaging"
        Me.chkImaging.Name = "chkImaging"
        Me.chkImaging.UseVisualStyleBackColor = True
        '
        'chkEnableInteractiveRevisions
        '
        resources.ApplyResources(Me.chkEnableInteractiveRevisions, "chkEnableInteractiveRevisions")
        Me.chkEnableInteractiveRevisions.FBObject = Nothing
        Me.chkEnableInteractiveRevisions.FBProperty = "EnableInteractiveRevisions"
        Me.chkEnableInteractiveRevisions.Name = "chkEnableInteractiveRevisions"
        Me.chkEnableInteractiveRevisions.Tag = ""
        Me.chkEnableInteractiveRevisions.UseVisualStyleBackColor = True
        '
        'chkHidden
        '
        resources.ApplyResources(Me.chkHidden, "chkHidden")
        Me.chkHidden.FBObject = Nothing
        Me.chkHidden.FBProperty = "Hidden"
        Me.chkHidden.Name = "chkHidden"
        Me.chkHidden.Tag = ""
        Me.chkHidden.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtNumbeOfRevisions
        '
        Me.txtNumbeOfRevisions.FBObject = Nothing
        Me.txtNumbeOfRevisions.FBProperty = "NumRevisions"
        resources.ApplyResources(Me.txtNumbeOfRevisions, "txtNumbeOfRevisions")
        Me.txtNumbeOfRevisions.Name = "txtNumbeOfRevisions"
        '
        'chkEnableReminder
        '
        resources.ApplyResources(Me.chkEnableReminder, "chkEnableReminder")
        Me.chkEnableReminder.FBObject = Nothing
        Me.chkEnableReminder.FBProperty = ""
        Me.chkEnableReminder.Name = "chkEnableReminder"
        Me.chkEnableReminder.Tag = "ExtProp"
        Me.chkEnableReminder.UseVisualStyleBackColor = True
        '
        'chkEnableDocumentRevision
        '
        resources.ApplyResources(Me.chkEnableDocumentRevision, "chkEnableDocumentRevision")
        Me.chkEnableDocumentRevision.FBObject = Nothing
        Me.chkEnableDocumentRevision.FBProperty = "EnableRevisions"
        Me.chkEnableDocumentRevision.Name = "chkEnableDocumentRevision"
        Me.chkEnableDocumentRevision.Tag = ""
        Me.chkEnableDocumentRevision.UseVisualStyleBackColor = True
        '
        'chkAutoAddFiles
        '
        resources.ApplyResources(Me.chkAutoAddFiles, "chkAutoAddFiles")
        Me.chkAutoAddFiles.FBObject = Nothing
        Me.chkAutoAddFiles.FBProperty = ""
        Me.chkAutoAddFiles.Name = "chkAutoAddFiles"
        Me.chkAutoAddFiles.Tag = "ExtProp"
        Me.chkAutoAddFiles.UseVisualStyleBackColor = True
        '
        'chkTrackCARData
        '
        resources.ApplyResources(Me.chkTrackCARData, "chkTrackCARData")
        Me.chkTrackCARData.FBObject = Nothing
        Me.chkTrackCARData.FBProperty = "EnableCAR"
        Me.chkTrackCARData.Name = "chkTrackCARData"
        Me.chkTrackCARData.Tag = ""
        Me.chkTrackCARData.UseVisualStyleBackColor = True
        '
        'chkRememberBox
        '
        resources.ApplyResources(Me.chkRememberBox, "chkRememberBox")
        Me.chkRememberBox.FBObject = Nothing
        Me.chkRememberBox.FBProperty = "RememberBox"
        Me.chkRememberBox.Name = "chkRememberBox"
        Me.chkRememberBox.Tag = "ExtProp"
        Me.chkRememberBox.UseVisualStyleBackColor = True
        '
        'chkMakeBoxMandatory
        '
        resources.ApplyResources(Me.chkMakeBoxMandatory, "chkMakeBoxMandatory")
        Me.chkMakeBoxMandatory.FBObject = Nothing
        Me.chkMakeBoxMandatory.FBProperty = "RequireBox"
        Me.chkMakeBoxMandatory.Name = "chkMakeBoxMandatory"
        Me.chkMakeBoxMandatory.Tag = ""
        Me.chkMakeBoxMandatory.UseVisualStyleBackColor = True
        '
        'chkEnableBoxTracking
        '
        resources.ApplyResources(Me.chkEnableBoxTracking, "chkEnableBoxTracking")
        Me.chkEnableBoxTracking.FBObject = Nothing
        Me.chkEnableBoxTracking.FBProperty = "EnableBoxes"
        Me.chkEnableBoxTracking.Name = "chkEnableBoxTracking"
        Me.chkEnableBoxTracking.Tag = ""
        Me.chkEnableBoxTracking.UseVisualStyleBackColor = True
        '
        'chkFileTracking
        '
        resources.ApplyResources(Me.chkFileTracking, "chkFileTracking")
        Me.chkFileTracking.FBObject = Nothing
        Me.chkFileTracking.FBProperty = "EnableFileTracking"
        Me.chkFileTracking.Name = "chkFileTracking"
        Me.chkFileTracking.Tag = ""
        Me.chkFileTracking.UseVisualStyleBackColor = True
        '
        'chkShowSendEmail
        '
        resources.ApplyResources(Me.chkShowSendEmail, "chkShowSendEmail")
        Me.chkShowSendEmail.FBObject = Nothing
        Me.chkShowSendEmail.FBProperty = ""
        Me.chkShowSendEmail.Name = "chkShowSendEmail"
        Me.chkShowSendEmail.Tag = "ExtProp"
        Me.chkShowSendEmail.UseVisualStyleBackColor = True
        '
        'ChkReportViewer
        '
        resources.ApplyResources(Me.ChkReportViewer, "ChkReportViewer")
        Me.ChkReportViewer.FBObject = Nothing
        Me.ChkReportViewer.FBProperty = "ReportViewer"
        Me.ChkReportViewer.Name = "ChkReportViewer"
        Me.ChkReportViewer.Tag = "ExtProp"
        Me.ChkReportViewer.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TabSearch
        '
        Me.TabSearch.Controls.Add(Me.ChkDisplayFileChangeDate)
        Me.TabSearch.Controls.Add(Me.chkEnableMultiKeySearch)
        Me.TabSearch.Controls.Add(Me.chkEnableFullTextSearch)
        resources.ApplyResources(Me.TabSearch, "TabSearch")
        Me.TabSearch.Name = "TabSearch"
        Me.TabSearch.UseVisualStyleBackColor = True
        '
        'ChkDisplayFileChangeDate
        '
        resources.ApplyResources(Me.ChkDisplayFileChangeDate, "ChkDisplayFileChangeDate")
        Me.ChkDisplayFileChangeDate.FBObject = Nothing
        Me.ChkDisplayFileChangeDate.FBProperty = "ShowChangeDate"
        Me.ChkDisplayFileChangeDate.Name = "ChkDisplayFileChangeDate"
        Me.ChkDisplayFileChangeDate.Tag = ""
        Me.ChkDisplayFileChangeDate.UseVisualStyleBackColor = True
        '
        'chkEnableMultiKeySearch
        '
        resources.ApplyResources(Me.chkEnableMultiKeySearch, "chkEnableMultiKeySearch")
        Me.chkEnableMultiKeySearch.FBObject = Nothing
        Me.chkEnableMultiKeySearch.FBProperty = "EnableMultiKeySearch"
        Me.chkEnableMultiKeySearch.Name = "chkEnableMultiKeySearch"
        Me.chkEnableMultiKeySearch.Tag = ""
        Me.chkEnableMultiKeySearch.UseVisualStyleBackColor = True
        '
        'chkEnableFullTextSearch
        '
        resources.ApplyResources(Me.chkEnableFullTextSearch, "chkEnableFullTextSearch")
        Me.chkEnableFullTextSearch.FBObject = Nothing
        Me.chkEnableFullTextSearch.FBProperty = "EnableFullText"
        Me.chkEnableFullTextSearch.Name = "chkEnableFullTextSearch"
        Me.chkEnableFullTextSearch.Tag = ""
        Me.chkEnableFullTextSearch.UseVisualStyleBackColor = True
        '
        'TabSecurity
        '
        Me.TabSecurity.Controls.Add(Me.chkEnableDocSigRemoval)
        Me.TabSecurity.Controls.Add(Me.chkEnableDocumentLocking)
        Me.TabSecurity.Controls.Add(Me.chkEnableDividerSecurity)
        Me.TabSecurity.Controls.Add(Me.chkEnableSeparatorSecurity)
        Me.TabSecurity.Controls.Add(Me.chkEnableFieldSecurity)
        resources.ApplyResources(Me.TabSecurity, "TabSecurity")
        Me.TabSecurity.Name = "TabSecurity"
        Me.TabSecurity.UseVisualStyleBackColor = True
        '
        'chkEnableDocSigRemoval
        '
        resources.ApplyResources(Me.chkEnableDocSigRemoval, "chkEnableDocSigRemoval")
        Me.chkEnableDocSigRemoval.FBObject = Nothing
        Me.chkEnableDocSigRemoval.FBProperty = "AllowUnsign"
        Me.chkEnableDocSigRemoval.Name = "chkEnableDocSigRemoval"
        Me.chkEnableDocSigRemoval.Tag = ""
        Me.chkEnableDocSigRemoval.UseVisualStyleBackColor = True
        '
        'chkEnableDocumentLocking
        '
        resources.ApplyResources(Me.chkEnableDocumentLocking, "chkEnableDocumentLocking")
        Me.chkEnableDocumentLocking.FBObject = Nothing
        Me.chkEnableDocumentLocking.FBProperty = "EnableDocumentLocking"
        Me.chkEnableDocumentLocking.Name = "chkEnableDocumentLocking"
        Me.chkEnableDocumentLocking.Tag = ""
        Me.chkEnableDocumentLocking.UseVisualStyleBackColor = True
        '
        'chkEnableDividerSecurity
        '
        resources.ApplyResources(Me.chkEnableDividerSecurity, "chkEnableDividerSecurity")
        Me.chkEnableDividerSecurity.FBObject = Nothing
        Me.chkEnableDividerSecurity.FBProperty = "EnableDividerSecurity"
        Me.chkEnableDividerSecurity.Name = "chkEnableDividerSecurity"
        Me.chkEnableDividerSecurity.Tag = ""
        Me.chkEnableDividerSecurity.UseVisualStyleBackColor = True
        '
        'chkEnableSeparatorSecurity
        '
        resources.ApplyResources(Me.chkEnableSeparatorSecurity, "chkEnableSeparatorSecurity")
        Me.chkEnableSeparatorSecurity.FBObject = Nothing
        Me.chkEnableSeparatorSecurity.FBProperty = "EnableSeparatorSecurity"
        Me.chkEnableSeparatorSecurity.Name = "chkEnableSeparatorSecurity"
        Me.chkEnableSeparatorSecurity.Tag = ""
        Me.chkEnableSeparatorSecurity.UseVisualStyleBackColor = True
        '
        'chkEnableFieldSecurity
        '
        resources.ApplyResources(Me.chkEnableFieldSecurity, "chkEnableFieldSecurity")
        Me.chkEnableFieldSecurity.FBObject = Nothing
        Me.chkEnableFieldSecurity.FBProperty = "EnableFieldSecurity"
        Me.chkEnableFieldSecurity.Name = "chkEnableFieldSecurity"
        Me.chkEnableFieldSecurity.Tag = ""
        Me.chkEnableFieldSecurity.UseVisualStyleBackColor = True
        '
        'TabWorkFlow
        '
        Me.TabWorkFlow.Controls.Add(Me.cboDocRouting)
        Me.TabWorkFlow.Controls.Add(Me.FbEnumerationCombo1)
        Me.TabWorkFlow.Controls.Add(Me.chkWorkflowQueueSelection)
        Me.TabWorkFlow.Controls.Add(Me.chkTaskManager)
        Me.TabWorkFlow.Controls.Add(Me.Label2)
        Me.TabWorkFlow.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabWorkFlow, "TabWorkFlow")
        Me.TabWorkFlow.Name = "TabWorkFlow"
        Me.TabWorkFlow.UseVisualStyleBackColor = True
        '
        'cboDocRouting
        '
        Me.cboDocRouting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocRouting.FormattingEnabled = True
        resources.ApplyResources(Me.cboDocRouting, "cboDocRouting")
        Me.cboDocRouting.Name = "cboDocRouting"
        '
        'FbEnumerationCombo1
        '
        Me.FbEnumerationCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FbEnumerationCombo1.FBEnumeration = Nothing
        Me.FbEnumerationCombo1.FBObject = Nothing
        Me.FbEnumerationCombo1.FBProperty = Nothing
        Me.FbEnumerationCombo1.FormattingEnabled = True
        resources.ApplyResources(Me.FbEnumerationCombo1, "FbEnumerationCombo1")
        Me.FbEnumerationCombo1.Name = "FbEnumerationCombo1"
        '
        'chkWorkflowQueueSelection
        '
        resources.ApplyResources(Me.chkWorkflowQueueSelection, "chkWorkflowQueueSelection")
        Me.chkWorkflowQueueSelection.FBObject = Nothing
        Me.chkWorkflowQueueSelection.FBProperty = "EnableWFQueueSelection"
        Me.chkWorkflowQueueSelection.Name = "chkWorkflowQueueSelection"
        Me.chkWorkflowQueueSelection.Tag = ""
        Me.chkWorkflowQueueSelection.UseVisualStyleBackColor = True
        '
        'chkTaskManager
        '
        resources.ApplyResources(Me.chkTaskManager, "chkTaskManager")
        Me.chkTaskManager.FBObject = Nothing
        Me.chkTaskManager.FBProperty = "EnableTaskManager"
        Me.chkTaskManager.Name = "chkTaskManager"
        Me.chkTaskManager.Tag = ""
        Me.chkTaskManager.UseVisualStyleBackColor = True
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
        'TabSepDiv
        '
        Me.TabSepDiv.Controls.Add(Me.txtDividerLabel)
        Me.TabSepDiv.Controls.Add(Me.txtSeparatorLabel)
        Me.TabSepDiv.Controls.Add(Me.chkLockDividers)
        Me.TabSepDiv.Controls.Add(Me.chkLockSeparators)
        Me.TabSepDiv.Controls.Add(Me.chkSortDividersDesc)
        Me.TabSepDiv.Controls.Add(Me.chkSortSeparatorsDesc)
        Me.TabSepDiv.Controls.Add(Me.chkRemberDividersAdded)
        Me.TabSepDiv.Controls.Add(Me.chkRememberSparatorsAdded)
        Me.TabSepDiv.Controls.Add(Me.chkEnableSeparators)
        Me.TabSepDiv.Controls.Add(Me.Label3)
        Me.TabSepDiv.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.TabSepDiv, "TabSepDiv")
        Me.TabSepDiv.Name = "TabSepDiv"
        Me.TabSepDiv.UseVisualStyleBackColor = True
        '
        'txtDividerLabel
        '
        Me.txtDividerLabel.FBObject = Nothing
        Me.txtDividerLabel.FBProperty = "DividerLabel"
        resources.ApplyResources(Me.txtDividerLabel, "txtDividerLabel")
        Me.txtDividerLabel.Name = "txtDividerLabel"
        '
        'txtSeparatorLabel
        '
        Me.txtSeparatorLabel.FBObject = Nothing
        Me.txtSeparatorLabel.FBProperty = "SeparatorLabel"
        resources.ApplyResources(Me.txtSeparatorLabel, "txtSeparatorLabel")
        Me.txtSeparatorLabel.Name = "txtSeparatorLabel"
        '
        'chkLockDividers
        '
        resources.ApplyResources(Me.chkLockDividers, "chkLockDividers")
        Me.chkLockDividers.FBObject = Nothing
        Me.chkLockDividers.FBProperty = "EnableManualDividerEntry"
        Me.chkLockDividers.Name = "chkLockDividers"
        Me.chkLockDividers.Tag = ""
        Me.chkLockDividers.UseVisualStyleBackColor = True
        '
        'chkLockSeparators
        '
        resources.ApplyResources(Me.chkLockSeparators, "chkLockSeparators")
        Me.chkLockSeparators.FBObject = Nothing
        Me.chkLockSeparators.FBProperty = "EnableManualSeparatorEntry"
        Me.chkLockSeparators.Name = "chkLockSeparators"
        Me.chkLockSeparators.Tag = ""
        Me.chkLockSeparators.UseVisualStyleBackColor = True
        '
        'chkSortDividersDesc
        '
        resources.ApplyResources(Me.chkSortDividersDesc, "chkSortDividersDesc")
        Me.chkSortDividersDesc.FBObject = Nothing
        Me.chkSortDividersDesc.FBProperty = ""
        Me.chkSortDividersDesc.Name = "chkSortDividersDesc"
        Me.chkSortDividersDesc.Tag = ""
        Me.chkSortDividersDesc.UseVisualStyleBackColor = True
        '
        'chkSortSeparatorsDesc
        '
        resources.ApplyResources(Me.chkSortSeparatorsDesc, "chkSortSeparatorsDesc")
        Me.chkSortSeparatorsDesc.FBObject = Nothing
        Me.chkSortSeparatorsDesc.FBProperty = ""
        Me.chkSortSeparatorsDesc.Name = "chkSortSeparatorsDesc"
        Me.chkSortSeparatorsDesc.Tag = ""
        Me.chkSortSeparatorsDesc.UseVisualStyleBackColor = True
        '
        'chkRemberDividersAdded
        '
        resources.ApplyResources(Me.chkRemberDividersAdded, "chkRemberDividersAdded")
        Me.chkRemberDividersAdded.FBObject = Nothing
        Me.chkRemberDividersAdded.FBProperty = "EnableDividerMemory"
        Me.chkRemberDividersAdded.Name = "chkRemberDividersAdded"
        Me.chkRemberDividersAdded.Tag = ""
        Me.chkRemberDividersAdded.UseVisualStyleBackColor = True
        '
        'chkRememberSparatorsAdded
        '
        resources.ApplyResources(Me.chkRememberSparatorsAdded, "chkRememberSparatorsAdded")
        Me.chkRememberSparatorsAdded.FBObject = Nothing
        Me.chkRememberSparatorsAdded.FBProperty = "EnableSeparatorMemory"
        Me.chkRememberSparatorsAdded.Name = "chkRememberSparatorsAdded"
        Me.chkRememberSparatorsAdded.Tag = ""
        Me.chkRememberSparatorsAdded.UseVisualStyleBackColor = True
        '
        'chkEnableSeparators
        '
        resources.ApplyResources(Me.chkEnableSeparators, "chkEnableSeparators")
        Me.chkEnableSeparators.FBObject = Nothing
        Me.chkEnableSeparators.FBProperty = "EnableSeparators"
        Me.chkEnableSeparators.Name = "chkEnableSeparators"
        Me.chkEnableSeparators.Tag = ""
        Me.chkEnableSeparators.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TabGroups
        '
        Me.TabGroups.Controls.Add(Me.Label9)
        Me.TabGroups.Controls.Add(Me.FbSelector1)
        resources.ApplyResources(Me.TabGroups, "TabGroups")
        Me.TabGroups.Name = "TabGroups"
        Me.TabGroups.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'FbSelector1
        '
        Me.FbSelector1.FBObject = Nothing
        Me.FbSelector1.FBParent = Nothing
        Me.FbSelector1.FBProperty = "Groups"
        Me.FbSelector1.FBSource = "Business.Groups"
        resources.ApplyResources(Me.FbSelector1, "FbSelector1")
        Me.FbSelector1.Name = "FbSelector1"
        Me.FbSelector1.TempCol = Nothing
        '
        'TabHomePage
        '
        Me.TabHomePage.Controls.Add(Me.FbCheckBox5)
        Me.TabHomePage.Controls.Add(Me.FbCheckBox4)
        Me.TabHomePage.Controls.Add(Me.FbCheckBox3)
        Me.TabHomePage.Controls.Add(Me.FbCheckBox2)
        Me.TabHomePage.Controls.Add(Me.FbCheckBox1)
        Me.TabHomePage.Controls.Add(Me.Label16)
        Me.TabHomePage.Controls.Add(Me.Label15)
        Me.TabHomePage.Controls.Add(Me.Label14)
        Me.TabHomePage.Controls.Add(Me.Label13)
        Me.TabHomePage.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.TabHomePage, "TabHomePage")
        Me.TabHomePage.Name = "TabHomePage"
        Me.TabHomePage.UseVisualStyleBackColor = True
        '
        'FbCheckBox5
        '
        resources.ApplyResources(Me.FbCheckBox5, "FbCheckBox5")
        Me.FbCheckBox5.FBObject = Nothing
        Me.FbCheckBox5.FBProperty = "WFShowBatchDate"
        Me.FbCheckBox5.Name = "FbCheckBox5"
        Me.FbCheckBox5.UseVisualStyleBackColor = True
        '
        'FbCheckBox4
        '
        resources.ApplyResources(Me.FbCheckBox4, "FbCheckBox4")
        Me.FbCheckBox4.FBObject = Nothing
        Me.FbCheckBox4.FBProperty = "WFShowDueDate"
        Me.FbCheckBox4.Name = "FbCheckBox4"
        Me.FbCheckBox4.UseVisualStyleBackColor = True
        '
        'FbCheckBox3
        '
        resources.ApplyResources(Me.FbCheckBox3, "FbCheckBox3")
        Me.FbCheckBox3.FBObject = Nothing
        Me.FbCheckBox3.FBProperty = "WFShowStartDate"
        Me.FbCheckBox3.Name = "FbCheckBox3"
        Me.FbCheckBox3.UseVisualStyleBackColor = True
        '
        'FbCheckBox2
        '
        resources.ApplyResources(Me.FbCheckBox2, "FbCheckBox2")
        Me.FbCheckBox2.FBObject = Nothing
        Me.FbCheckBox2.FBProperty = "WFShowAssignedBy"
        Me.FbCheckBox2.Name = "FbCheckBox2"
        Me.FbCheckBox2.UseVisualStyleBackColor = True
        '
        'FbCheckBox1
        '
        resources.ApplyResources(Me.FbCheckBox1, "FbCheckBox1")
        Me.FbCheckBox1.FBObject = Nothing
        Me.FbCheckBox1.FBProperty = "WFShowDivider"
        Me.FbCheckBox1.Name = "FbCheckBox1"
        Me.FbCheckBox1.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'TabDocLocs
        '
        Me.TabDocLocs.Controls.Add(Me.Label11)
        Me.TabDocLocs.Controls.Add(Me.btnDocLocDelete)
        Me.TabDocLocs.Controls.Add(Me.btnDocLocEdit)
        Me.TabDocLocs.Controls.Add(Me.btnDocLocAdd)
        Me.TabDocLocs.Controls.Add(Me.ListView1)
        resources.ApplyResources(Me.TabDocLocs, "TabDocLocs")
        Me.TabDocLocs.Name = "TabDocLocs"
        Me.TabDocLocs.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.DarkRed
        Me.Label11.Name = "Label11"
        '
        'btnDocLocDelete
        '
        resources.ApplyResources(Me.btnDocLocDelete, "btnDocLocDelete")
        Me.btnDocLocDelete.Name = "btnDocLocDelete"
        Me.btnDocLocDelete.UseVisualStyleBackColor = True
        '
        'btnDocLocEdit
        '
        resources.ApplyResources(Me.btnDocLocEdit, "btnDocLocEdit")
        Me.btnDocLocEdit.Name = "btnDocLocEdit"
        Me.btnDocLocEdit.UseVisualStyleBackColor = True
        '
        'btnDocLocAdd
        '
        resources.ApplyResources(Me.btnDocLocAdd, "btnDocLocAdd")
        Me.btnDocLocAdd.Name = "btnDocLocAdd"
        Me.btnDocLocAdd.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFirstDoc, Me.colDocLocation})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'colFirstDoc
        '
        resources.ApplyResources(Me.colFirstDoc, "colFirstDoc")
        '
        'colDocLocation
        '
        resources.ApplyResources(Me.colDocLocation, "colDocLocation")
        '
        'TabRenditions
        '
        Me.TabRenditions.Controls.Add(Me.radMainRendSettings)
        Me.TabRenditions.Controls.Add(Me.radScheduledJob)
        Me.TabRenditions.Controls.Add(Me.radWhenViewed)
        Me.TabRenditions.Controls.Add(Me.radWhenUploaded)
        Me.TabRenditions.Controls.Add(Me.gbDescription)
        Me.TabRenditions.Controls.Add(Me.Label17)
        Me.TabRenditions.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.TabRenditions, "TabRenditions")
        Me.TabRenditions.Name = "TabRenditions"
        Me.TabRenditions.UseVisualStyleBackColor = True
        '
        'radMainRendSettings
        '
        resources.ApplyResources(Me.radMainRendSettings, "radMainRendSettings")
        Me.radMainRendSettings.Checked = True
        Me.radMainRendSettings.Name = "radMainRendSettings"
        Me.radMainRendSettings.TabStop = True
        Me.radMainRendSettings.UseVisualStyleBackColor = True
        '
        'radScheduledJob
        '
        resources.ApplyResources(Me.radScheduledJob, "radScheduledJob")
        Me.radScheduledJob.Name = "radScheduledJob"
        Me.radScheduledJob.UseVisualStyleBackColor = True
        '
        'radWhenViewed
        '
        resources.ApplyResources(Me.radWhenViewed, "radWhenViewed")
        Me.radWhenViewed.Name = "radWhenViewed"
        Me.radWhenViewed.UseVisualStyleBackColor = True
        '
        'radWhenUploaded
        '
        resources.ApplyResources(Me.radWhenUploaded, "radWhenUploaded")
        Me.radWhenUploaded.Name = "radWhenUploaded"
        Me.radWhenUploaded.UseVisualStyleBackColor = True
        '
        'gbDescription
        '
        Me.gbDescription.Controls.Add(Me.lblRenditions)
        resources.ApplyResources(Me.gbDescription, "gbDescription")
        Me.gbDescription.Name = "gbDescription"
        Me.gbDescription.TabStop = False
        '
        'lblRenditions
        '
        resources.ApplyResources(Me.lblRenditions, "lblRenditions")
        Me.lblRenditions.Name = "lblRenditions"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radAllPages)
        Me.Panel1.Controls.Add(Me.lblRenditionsAction)
        Me.Panel1.Controls.Add(Me.radFirstPage)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'radAllPages
        '
        resources.ApplyResources(Me.radAllPages, "radAllPages")
        Me.radAllPages.Checked = True
        Me.radAllPages.Name = "radAllPages"
        Me.radAllPages.TabStop = True
        Me.radAllPages.UseVisualStyleBackColor = True
        '
        'lblRenditionsAction
        '
        resources.ApplyResources(Me.lblRenditionsAction, "lblRenditionsAction")
        Me.lblRenditionsAction.Name = "lblRenditionsAction"
        '
        'radFirstPage
        '
        resources.ApplyResources(Me.radFirstPage, "radFirstPage")
        Me.radFirstPage.Name = "radFirstPage"
        Me.radFirstPage.UseVisualStyleBackColor = True
        '
        'TabServerOCR
        '
        Me.TabServerOCR.Controls.Add(Me.radMainSOCRSettings)
        Me.TabServerOCR.Controls.Add(Me.gbExtensions)
        Me.TabServerOCR.Controls.Add(Me.gbSOCRDescrip)
        Me.TabServerOCR.Controls.Add(Me.radSOCRAndHighlight)
        Me.TabServerOCR.Controls.Add(Me.radSOCR)
        Me.TabServerOCR.Controls.Add(Me.radNoSOCR)
        resources.ApplyResources(Me.TabServerOCR, "TabServerOCR")
        Me.TabServerOCR.Name = "TabServerOCR"
        Me.TabServerOCR.UseVisualStyleBackColor = True
        '
        'radMainSOCRSettings
        '
        resources.ApplyResources(Me.radMainSOCRSettings, "radMainSOCRSettings")
        Me.radMainSOCRSettings.Name = "radMainSOCRSettings"
        Me.radMainSOCRSettings.UseVisualStyleBackColor = True
        '
        'gbExtensions
        '
        Me.gbExtensions.Controls.Add(Me.chkTxt)
        Me.gbExtensions.Controls.Add(Me.chkDocx)
        Me.gbExtensions.Controls.Add(Me.chkDoc)
        Me.gbExtensions.Controls.Add(Me.chkJpg)
        Me.gbExtensions.Controls.Add(Me.chkGif)
        Me.gbExtensions.Controls.Add(Me.chkPpt)
        Me.gbExtensions.Controls.Add(Me.chkHtml)
        Me.gbExtensions.Controls.Add(Me.chkTiff)
        Me.gbExtensions.Controls.Add(Me.chkXlsx)
        Me.gbExtensions.Controls.Add(Me.chkPdf)
        Me.gbExtensions.Controls.Add(Me.chkHtm)
        Me.gbExtensions.Controls.Add(Me.chkMsg)
        Me.gbExtensions.Controls.Add(Me.chkXls)
        Me.gbExtensions.Controls.Add(Me.chkTIF)
        resources.ApplyResources(Me.gbExtensions, "gbExtensions")
        Me.gbExtensions.Name = "gbExtensions"
        Me.gbExtensions.TabStop = False
        '
        'chkTxt
        '
        resources.ApplyResources(Me.chkTxt, "chkTxt")
        Me.chkTxt.Name = "chkTxt"
        Me.chkTxt.UseVisualStyleBackColor = True
        '
        'chkDocx
        '
        resources.ApplyResources(Me.chkDocx, "chkDocx")
        Me.chkDocx.Name = "chkDocx"
        Me.chkDocx.UseVisualStyleBackColor = True
        '
        'chkDoc
        '
        resources.ApplyResources(Me.chkDoc, "chkDoc")
        Me.chkDoc.Name = "chkDoc"
        Me.chkDoc.UseVisualStyleBackColor = True
        '
        'chkJpg
        '
        resources.ApplyResources(Me.chkJpg, "chkJpg")
        Me.chkJpg.Name = "chkJpg"
        Me.chkJpg.UseVisualStyleBackColor = True
        '
        'chkGif
        '
        resources.ApplyResources(Me.chkGif, "chkGif")
        Me.chkGif.Name = "chkGif"
        Me.chkGif.UseVisualStyleBackColor = True
        '
        'chkPpt
        '
        resources.ApplyResources(Me.chkPpt, "chkPpt")
        Me.chkPpt.Name = "chkPpt"
        Me.chkPpt.UseVisualStyleBackColor = True
        '
        'chkHtml
        '
        resources.ApplyResources(Me.chkHtml, "chkHtml")
        Me.chkHtml.Name = "chkHtml"
        Me.chkHtml.UseVisualStyleBackColor = True
        '
        'chkTiff
        '
        resources.ApplyResources(Me.chkTiff, "chkTiff")
        Me.chkTiff.Name = "chkTiff"
        Me.chkTiff.UseVisualStyleBackColor = True
        '
        'chkXlsx
        '
        resources.ApplyResources(Me.chkXlsx, "chkXlsx")
        Me.chkXlsx.Name = "chkXlsx"
        Me.chkXlsx.UseVisualStyleBackColor = True
        '
        'chkPdf
        '
        resources.ApplyResources(Me.chkPdf, "chkPdf")
        Me.chkPdf.Name = "chkPdf"
        Me.chkPdf.UseVisualStyleBackColor = True
        '
        'chkHtm
        '
        resources.ApplyResources(Me.chkHtm, "chkHtm")
        Me.chkHtm.Name = "chkHtm"
        Me.chkHtm.UseVisualStyleBackColor = True
        '
        'chkMsg
        '
        resources.ApplyResources(Me.chkMsg, "chkMsg")
        Me.chkMsg.Name = "chkMsg"
        Me.chkMsg.UseVisualStyleBackColor = True
        '
        'chkXls
        '
        resources.ApplyResources(Me.chkXls, "chkXls")
        Me.chkXls.Name = "chkXls"
        Me.chkXls.UseVisualStyleBackColor = True
        '
        'chkTIF
        '
        resources.ApplyResources(Me.chkTIF, "chkTIF")
        Me.chkTIF.Name = "chkTIF"
        Me.chkTIF.UseVisualStyleBackColor = True
        '
        'gbSOCRDescrip
        '
        Me.gbSOCRDescrip.Controls.Add(Me.lblServerOCR)
        resources.ApplyResources(Me.gbSOCRDescrip, "gbSOCRDescrip")
        Me.gbSOCRDescrip.Name = "gbSOCRDescrip"
        Me.gbSOCRDescrip.TabStop = False
        '
        'lblServerOCR
        '
        Me.lblServerOCR.BackColor = System.Drawing.SystemColors.Control
        Me.lblServerOCR.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.lblServerOCR, "lblServerOCR")
        Me.lblServerOCR.Name = "lblServerOCR"
        Me.lblServerOCR.ReadOnly = True
        '
        'radSOCRAndHighlight
        '
        resources.ApplyResources(Me.radSOCRAndHighlight, "radSOCRAndHighlight")
        Me.radSOCRAndHighlight.Name = "radSOCRAndHighlight"
        Me.radSOCRAndHighlight.UseVisualStyleBackColor = True
        '
        'radSOCR
        '
        resources.ApplyResources(Me.radSOCR, "radSOCR")
        Me.radSOCR.Name = "radSOCR"
        Me.radSOCR.UseVisualStyleBackColor = True
        '
        'radNoSOCR
        '
        resources.ApplyResources(Me.radNoSOCR, "radNoSOCR")
        Me.radNoSOCR.Name = "radNoSOCR"
        Me.radNoSOCR.UseVisualStyleBackColor = True
        '
        'TabSearchScreen
        '
        Me.TabSearchScreen.Controls.Add(Me.btnSSFDown)
        Me.TabSearchScreen.Controls.Add(Me.btnSSFUp)
        Me.TabSearchScreen.Controls.Add(Me.dgvFields)
        resources.ApplyResources(Me.TabSearchScreen, "TabSearchScreen")
        Me.TabSearchScreen.Name = "TabSearchScreen"
        Me.TabSearchScreen.UseVisualStyleBackColor = True
        '
        'btnSSFDown
        '
        resources.ApplyResources(Me.btnSSFDown, "btnSSFDown")
        Me.btnSSFDown.Name = "btnSSFDown"
        Me.btnSSFDown.UseVisualStyleBackColor = True
        '
        'btnSSFUp
        '
        resources.ApplyResources(Me.btnSSFUp, "btnSSFUp")
        Me.btnSSFUp.Name = "btnSSFUp"
        Me.btnSSFUp.UseVisualStyleBackColor = True
        '
        'dgvFields
        '
        Me.dgvFields.AllowUserToAddRows = False
        Me.dgvFields.AllowUserToDeleteRows = False
        Me.dgvFields.AllowUserToResizeRows = False
        Me.dgvFields.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFields.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvFields.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvFields, "dgvFields")
        Me.dgvFields.MultiSelect = False
        Me.dgvFields.Name = "dgvFields"
        Me.dgvFields.RowHeadersVisible = False
        Me.dgvFields.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'TabRelationships
        '
        resources.ApplyResources(Me.TabRelationships, "TabRelationships")
        Me.TabRelationships.Name = "TabRelationships"
        Me.TabRelationships.UseVisualStyleBackColor = True
        '
        'TabFBDrive
        '
        Me.TabFBDrive.Controls.Add(Me.btn_FBDrive_Add)
        Me.TabFBDrive.Controls.Add(Me.tvFBDrive)
        resources.ApplyResources(Me.TabFBDrive, "TabFBDrive")
        Me.TabFBDrive.Name = "TabFBDrive"
        Me.TabFBDrive.UseVisualStyleBackColor = True
        '
        'btn_FBDrive_Add
        '
        resources.ApplyResources(Me.btn_FBDrive_Add, "btn_FBDrive_Add")
        Me.btn_FBDrive_Add.Name = "btn_FBDrive_Add"
        Me.btn_FBDrive_Add.UseVisualStyleBackColor = True
        '
        'tvFBDrive
        '
        resources.ApplyResources(Me.tvFBDrive, "tvFBDrive")
        Me.tvFBDrive.Name = "tvFBDrive"
        '
        'TabSearchPortal
        '
        Me.TabSearchPortal.Controls.Add(Me.pnlSearchPortalAccessCodes)
        Me.TabSearchPortal.Controls.Add(Me.FBSecurityModes)
        Me.TabSearchPortal.Controls.Add(Me.Label18)
        Me.TabSearchPortal.Controls.Add(Me.Panel2)
        Me.TabSearchPortal.Controls.Add(Me.btnSearchPortalDown)
        Me.TabSearchPortal.Controls.Add(Me.btnSearchPortalUp)
        resources.ApplyResources(Me.TabSearchPortal, "TabSearchPortal")
        Me.TabSearchPortal.Name = "TabSearchPortal"
        Me.TabSearchPortal.UseVisualStyleBackColor = True
        '
        'pnlSearchPortalAccessCodes
        '
        Me.pnlSearchPortalAccessCodes.Controls.Add(Me.lvSearchPortalAccessCodeList)
        Me.pnlSearchPortalAccessCodes.Controls.Add(Me.cmbViewItems)
        Me.pnlSearchPortalAccessCodes.Controls.Add(Me.Label19)
        Me.pnlSearchPortalAccessCodes.Controls.Add(Me.btnDeleteSearchPortalAccessCodes)
        Me.pnlSearchPortalAccessCodes.Controls.Add(Me.btnAddSearchPortalAccessCode)
        resources.ApplyResources(Me.pnlSearchPortalAccessCodes, "pnlSearchPortalAccessCodes")
        Me.pnlSearchPortalAccessCodes.Name = "pnlSearchPortalAccessCodes"
        '
        'lvSearchPortalAccessCodeList
        '
        Me.lvSearchPortalAccessCodeList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvSearchPortalAccessCodeList.FullRowSelect = True
        Me.lvSearchPortalAccessCodeList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lvSearchPortalAccessCodeList, "lvSearchPortalAccessCodeList")
        Me.lvSearchPortalAccessCodeList.Name = "lvSearchPortalAccessCodeList"
        Me.lvSearchPortalAccessCodeList.UseCompatibleStateImageBehavior = False
        Me.lvSearchPortalAccessCodeList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'cmbViewItems
        '
        Me.cmbViewItems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbViewItems.FormattingEnabled = True
        Me.cmbViewItems.Items.AddRange(New Object() {resources.GetString("cmbViewItems.Items"), resources.GetString("cmbViewItems.Items1"), resources.GetString("cmbViewItems.Items2"), resources.GetString("cmbViewItems.Items3")})
        resources.ApplyResources(Me.cmbViewItems, "cmbViewItems")
        Me.cmbViewItems.Name = "cmbViewItems"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'btnDeleteSearchPortalAccessCodes
        '
        resources.ApplyResources(Me.btnDeleteSearchPortalAccessCodes, "btnDeleteSearchPortalAccessCodes")
        Me.btnDeleteSearchPortalAccessCodes.Name = "btnDeleteSearchPortalAccessCodes"
        Me.btnDeleteSearchPortalAccessCodes.UseVisualStyleBackColor = True
        '
        'btnAddSearchPortalAccessCode
        '
        resources.ApplyResources(Me.btnAddSearchPortalAccessCode, "btnAddSearchPortalAccessCode")
        Me.btnAddSearchPortalAccessCode.Name = "btnAddSearchPortalAccessCode"
        Me.btnAddSearchPortalAccessCode.UseVisualStyleBackColor = True
        '
        'FBSecurityModes
        '
        Me.FBSecurityModes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FBSecurityModes.FBCollection = ""
        Me.FBSecurityModes.FBDisplay = "Name"
        Me.FBSecurityModes.FBObject = Nothing
        Me.FBSecurityModes.FBProperty = "SecurityMode"
        Me.FBSecurityModes.FBValue = "Name"
        Me.FBSecurityModes.FormattingEnabled = True
        resources.ApplyResources(Me.FBSecurityModes, "FBSecurityModes")
        Me.FBSecurityModes.Name = "FBSecurityModes"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dgvSearchPortalFields)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'dgvSearchPortalFields
        '
        Me.dgvSearchPortalFields.AllowUserToAddRows = False
        Me.dgvSearchPortalFields.AllowUserToDeleteRows = False
        Me.dgvSearchPortalFields.AllowUserToResizeRows = False
        Me.dgvSearchPortalFields.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSearchPortalFields.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvSearchPortalFields.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvSearchPortalFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvSearchPortalFields, "dgvSearchPortalFields")
        Me.dgvSearchPortalFields.MultiSelect = False
        Me.dgvSearchPortalFields.Name = "dgvSearchPortalFields"
        Me.dgvSearchPortalFields.RowHeadersVisible = False
        Me.dgvSearchPortalFields.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'btnSearchPortalDown
        '
        resources.ApplyResources(Me.btnSearchPortalDown, "btnSearchPortalDown")
        Me.btnSearchPortalDown.Name = "btnSearchPortalDown"
        Me.btnSearchPortalDown.UseVisualStyleBackColor = True
        '
        'btnSearchPortalUp
        '
        resources.ApplyResources(Me.btnSearchPortalUp, "btnSearchPortalUp")
        Me.btnSearchPortalUp.Name = "btnSearchPortalUp"
        Me.btnSearchPortalUp.UseVisualStyleBackColor = True
        '
        'TabIntegrations
        '
        Me.TabIntegrations.Controls.Add(Me.btnRemoveIntegration)
        Me.TabIntegrations.Controls.Add(Me.btnEditIntegration)
        Me.TabIntegrations.Controls.Add(Me.btnAddIntegration)
        Me.TabIntegrations.Controls.Add(Me.ListView2)
        resources.ApplyResources(Me.TabIntegrations, "TabIntegrations")
        Me.TabIntegrations.Name = "TabIntegrations"
        Me.TabIntegrations.UseVisualStyleBackColor = True
        '
        'btnRemoveIntegration
        '
        resources.ApplyResources(Me.btnRemoveIntegration, "btnRemoveIntegration")
        Me.btnRemoveIntegration.Name = "btnRemoveIntegration"
        Me.btnRemoveIntegration.UseVisualStyleBackColor = True
        '
        'btnEditIntegration
        '
        resources.ApplyResources(Me.btnEditIntegration, "btnEditIntegration")
        Me.btnEditIntegration.Name = "btnEditIntegration"
        Me.btnEditIntegration.UseVisualStyleBackColor = True
        '
        'btnAddIntegration
        '
        resources.ApplyResources(Me.btnAddIntegration, "btnAddIntegration")
        Me.btnAddIntegration.Name = "btnAddIntegration"
        Me.btnAddIntegration.UseVisualStyleBackColor = True
        '
        'ListView2
        '
        resources.ApplyResources(Me.ListView2, "ListView2")
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IntegrationName, Me.IntegrationType})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'IntegrationName
        '
        resources.ApplyResources(Me.IntegrationName, "IntegrationName")
        '
        'IntegrationType
        '
        resources.ApplyResources(Me.IntegrationType, "IntegrationType")
        '
        'Project
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tabSettings)
        Me.Name = "Project"
        Me.tabSettings.ResumeLayout(False)
        Me.TabProject.ResumeLayout(False)
        Me.TabProject.PerformLayout()
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.TabSearch.ResumeLayout(False)
        Me.TabSecurity.ResumeLayout(False)
        Me.TabWorkFlow.ResumeLayout(False)
        Me.TabSepDiv.ResumeLayout(False)
        Me.TabSepDiv.PerformLayout()
        Me.TabGroups.ResumeLayout(False)
        Me.TabGroups.PerformLayout()
        Me.TabHomePage.ResumeLayout(False)
        Me.TabHomePage.PerformLayout()
        Me.TabDocLocs.ResumeLayout(False)
        Me.TabRenditions.ResumeLayout(False)
        Me.TabRenditions.PerformLayout()
        Me.gbDescription.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabServerOCR.ResumeLayout(False)
        Me.TabServerOCR.PerformLayout()
        Me.gbExtensions.ResumeLayout(False)
        Me.gbExtensions.PerformLayout()
        Me.gbSOCRDescrip.ResumeLayout(False)
        Me.TabSearchScreen.ResumeLayout(False)
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabFBDrive.ResumeLayout(False)
        Me.TabSearchPortal.ResumeLayout(False)
        Me.TabSearchPortal.PerformLayout()
        Me.pnlSearchPortalAccessCodes.ResumeLayout(False)
        Me.pnlSearchPortalAccessCodes.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.dgvSearchPortalFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabIntegrations.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
