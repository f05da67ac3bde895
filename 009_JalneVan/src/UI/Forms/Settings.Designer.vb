Imports JalneVan.UI.Forms

Namespace UI.Forms
Partial Class Settings
    Inherits JalneVan.UI.Forms.BaseControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabGeneral = New System.Windows.Forms.TabPage()
        Me.lblWebsiteURL = New System.Windows.Forms.Label()
        Me.txtWebsiteURL = New JalneVan.UI.Forms.FBTextBox()
        Me.txtAdminEmails = New JalneVan.UI.Forms.FBTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtClientName = New JalneVan.UI.Forms.FBTextBox()
        Me.TabSecurity = New System.Windows.Forms.TabPage()
        Me.chkUserEmails = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkForcePasswordChangeForAll = New JalneVan.UI.Forms.FBCheckBox()
        Me.btnEnableSecurePasswordHelp = New System.Windows.Forms.Button()
        Me.chkEnableSecurePassword = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkEnableForgotPassword = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbPasswordLevel = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.chkActiveDirectory = New JalneVan.UI.Forms.FBCheckBox()
        Me.grpActiveDirectory = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdSyncAdmin = New System.Windows.Forms.Button()
        Me.cmdSyncAll = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtADUserDomains = New JalneVan.UI.Forms.FBTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtADPath = New JalneVan.UI.Forms.FBTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPasswordExpireDays = New JalneVan.UI.Forms.FBTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtBadLoginDelay = New JalneVan.UI.Forms.FBTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLoginRetries = New JalneVan.UI.Forms.FBTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkEnableCookies = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkShowAutoLoginButton = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkForcePasswordChange = New JalneVan.UI.Forms.FBCheckBox()
        Me.txtSessionTimeout = New JalneVan.UI.Forms.FBTextBox()
        Me.lKeyMask = New System.Windows.Forms.Label()
        Me.TabMiscellaneous = New System.Windows.Forms.TabPage()
        Me.chkEnableFileDetails = New System.Windows.Forms.CheckBox()
        Me.chkAutomation = New System.Windows.Forms.CheckBox()
        Me.chkEnableRecycleBin = New System.Windows.Forms.CheckBox()
        Me.txtPollingSeconds = New System.Windows.Forms.TextBox()
        Me.chkPolling = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cmbEformUser = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbEncryptionType = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.chkEnableRegularRoutes = New System.Windows.Forms.CheckBox()
        Me.txtEncryptionIV = New JalneVan.UI.Forms.FBTextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtEncryptionKey = New JalneVan.UI.Forms.FBTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtNetLabels = New JalneVan.UI.Forms.FBTextBox()
        Me.cmbUserTimeZone = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.cmbServerTimeZone = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.chkUseNetLabels = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkShowUserPerference = New JalneVan.UI.Forms.FBCheckBox()
        Me.lblNetLabelsAddress = New System.Windows.Forms.Label()
        Me.lblDefaultTimeZone = New System.Windows.Forms.Label()
        Me.lblServerTimeZone = New System.Windows.Forms.Label()
        Me.TabDocLocs = New System.Windows.Forms.TabPage()
        Me.btnDocLocDelete = New System.Windows.Forms.Button()
        Me.btnDocLocEdit = New System.Windows.Forms.Button()
        Me.btnDocLocAdd = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colFirstDoc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDocLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabActivityAudit = New System.Windows.Forms.TabPage()
        Me.grpInformation = New System.Windows.Forms.GroupBox()
        Me.rtbInformation = New System.Windows.Forms.RichTextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tcbAuditLevel = New System.Windows.Forms.TrackBar()
        Me.TabStamps = New System.Windows.Forms.TabPage()
        Me.btnStampDelete = New System.Windows.Forms.Button()
        Me.btnStampEdit = New System.Windows.Forms.Button()
        Me.btnStampAdd = New System.Windows.Forms.Button()
        Me.lvStamps = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabLicensing = New System.Windows.Forms.TabPage()
        Me.lblDongleDetected = New System.Windows.Forms.Label()
        Me.lsvLicense = New System.Windows.Forms.ListView()
        Me.PropHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValueHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnValidateInstallation = New System.Windows.Forms.Button()
        Me.btnLicenseLimits = New System.Windows.Forms.Button()
        Me.btnRequestCodeClipboard = New System.Windows.Forms.Button()
        Me.btnRequestCode = New System.Windows.Forms.Button()
        Me.btnApplyLicense = New System.Windows.Forms.Button()
        Me.TabPlugins = New System.Windows.Forms.TabPage()
        Me.btnPluginDelete = New System.Windows.Forms.Button()
        Me.btnPluginEdit = New System.Windows.Forms.Button()
        Me.btnPluginAdd = New System.Windows.Forms.Button()
        Me.lvPlugins = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabLoadedPlugins = New System.Windows.Forms.TabPage()
        Me.CtlPlugins1 = New JalneVan.ctlPlugins()
        Me.TabIndexingQueue = New System.Windows.Forms.TabPage()
        Me.grpQualityControl = New System.Windows.Forms.GroupBox()
        Me.ckbQualityControl = New System.Windows.Forms.CheckBox()
        Me.FBUsers = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.grpConversionOptions = New System.Windows.Forms.GroupBox()
        Me.lblConversion = New System.Windows.Forms.Label()
        Me.rbMaintainAsTiff = New System.Windows.Forms.RadioButton()
        Me.rbMaintainOriginal = New System.Windows.Forms.RadioButton()
        Me.TabGlobalSearch = New System.Windows.Forms.TabPage()
        Me.lblFT = New System.Windows.Forms.Label()
        Me.gbGSDescrip = New System.Windows.Forms.GroupBox()
        Me.lblGlobalSearch = New System.Windows.Forms.RichTextBox()
        Me.gbRetScopes = New System.Windows.Forms.GroupBox()
        Me.chkFileKeyField = New System.Windows.Forms.CheckBox()
        Me.chkProjectName = New System.Windows.Forms.CheckBox()
        Me.chkExtraData = New System.Windows.Forms.CheckBox()
        Me.chkRoutedItemComments = New System.Windows.Forms.CheckBox()
        Me.chkEformDetails = New System.Windows.Forms.CheckBox()
        Me.chkDocumentDivider = New System.Windows.Forms.CheckBox()
        Me.chkDocumentNotes = New System.Windows.Forms.CheckBox()
        Me.chkFileNotes = New System.Windows.Forms.CheckBox()
        Me.chkDocumentFulltext = New System.Windows.Forms.CheckBox()
        Me.chkEformData = New System.Windows.Forms.CheckBox()
        Me.chkTextAnnotations = New System.Windows.Forms.CheckBox()
        Me.chkDocumentName = New System.Windows.Forms.CheckBox()
        Me.chkDocumentSeparator = New System.Windows.Forms.CheckBox()
        Me.chkFileIndexes = New System.Windows.Forms.CheckBox()
        Me.radGlobalSearchPro = New System.Windows.Forms.RadioButton()
        Me.radGlobalSearchLite = New System.Windows.Forms.RadioButton()
        Me.radNoGlobalSearch = New System.Windows.Forms.RadioButton()
        Me.TabRenditions = New System.Windows.Forms.TabPage()
        Me.radScheduledJob = New System.Windows.Forms.RadioButton()
        Me.radWhenViewed = New System.Windows.Forms.RadioButton()
        Me.radWhenUploaded = New System.Windows.Forms.RadioButton()
        Me.gbRenditionsDescrip = New System.Windows.Forms.GroupBox()
        Me.lblRenditions = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblRenditionsAction = New System.Windows.Forms.Label()
        Me.radAllPages = New System.Windows.Forms.RadioButton()
        Me.radFirstPage = New System.Windows.Forms.RadioButton()
        Me.TabServerOCR = New System.Windows.Forms.TabPage()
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
        Me.TabFBDrive = New System.Windows.Forms.TabPage()
        Me.lblFBDriveMessage = New System.Windows.Forms.Label()
        Me.gbFBDriveProjectSelection = New System.Windows.Forms.GroupBox()
        Me.rbSelectedProjects_FBDrive = New System.Windows.Forms.RadioButton()
        Me.rbAllProjects_FBDrive = New System.Windows.Forms.RadioButton()
        Me.rbNone_FBDrive = New System.Windows.Forms.RadioButton()
        Me.lblDrive = New System.Windows.Forms.Label()
        Me.clbProjects_FBDrive = New System.Windows.Forms.CheckedListBox()
        Me.TabSearchPortal = New System.Windows.Forms.TabPage()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cboSearchPortalUsers = New System.Windows.Forms.ComboBox()
        Me.gbSearchPortalSelection = New System.Windows.Forms.GroupBox()
        Me.rb_SearchPortal_Selected = New System.Windows.Forms.RadioButton()
        Me.rb_SearchPortal_All = New System.Windows.Forms.RadioButton()
        Me.rb_SearchPortal_None = New System.Windows.Forms.RadioButton()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.clb_SearchPortal_Projects = New System.Windows.Forms.CheckedListBox()
        Me.FbTextBox2 = New JalneVan.UI.Forms.FBTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.FbTextBox3 = New JalneVan.UI.Forms.FBTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.FbTextBox4 = New JalneVan.UI.Forms.FBTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.FbCheckBox1 = New JalneVan.UI.Forms.FBCheckBox()
        Me.FbCheckBox2 = New JalneVan.UI.Forms.FBCheckBox()
        Me.FbCheckBox3 = New JalneVan.UI.Forms.FBCheckBox()
        Me.FbCheckBox4 = New JalneVan.UI.Forms.FBCheckBox()
        Me.FbTextBox5 = New JalneVan.UI.Forms.FBTextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmDocLoc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmDocLoc_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmDocLoc_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmStamp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmStamp_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmStamp_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmPlugin = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmPlugin_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmPlugin_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.TabSecurity.SuspendLayout()
        Me.grpActiveDirectory.SuspendLayout()
        Me.TabMiscellaneous.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabDocLocs.SuspendLayout()
        Me.TabActivityAudit.SuspendLayout()
        Me.grpInformation.SuspendLayout()
        CType(Me.tcbAuditLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabStamps.SuspendLayout()
        Me.TabLicensing.SuspendLayout()
        Me.TabPlugins.SuspendLayout()
        Me.TabLoadedPlugins.SuspendLayout()
        Me.TabIndexingQueue.SuspendLayout()
        Me.grpQualityControl.SuspendLayout()
        Me.grpConversionOptions.SuspendLayout()
        Me.TabGlobalSearch.SuspendLayout()
        Me.gbGSDescrip.SuspendLayout()
        Me.gbRetScopes.SuspendLayout()
        Me.TabRenditions.SuspendLayout()
        Me.gbRenditionsDescrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabServerOCR.SuspendLayout()
        Me.gbExtensions.SuspendLayout()
        Me.gbSOCRDescrip.SuspendLayout()
        Me.TabFBDrive.SuspendLayout()
        Me.gbFBDriveProjectSelection.SuspendLayout()
        Me.TabSearchPortal.SuspendLayout()
        Me.gbSearchPortalSelection.SuspendLayout()
        Me.cmDocLoc.SuspendLayout()
        Me.cmStamp.SuspendLayout()
        Me.cmPlugin.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabGeneral)
        Me.TabControl1.Controls.Add(Me.TabSecurity)
        Me.TabControl1.Controls.Add(Me.TabMiscellaneous)
        Me.TabControl1.Controls.Add(Me.TabDocLocs)
        Me.TabControl1.Controls.Add(Me.TabActivityAudit)
        Me.TabControl1.Controls.Add(Me.TabStamps)
        Me.TabControl1.Controls.Add(Me.TabLicensing)
        Me.TabControl1.Controls.Add(Me.TabPlugins)
        Me.TabControl1.Controls.Add(Me.TabLoadedPlugins)
        Me.TabControl1.Controls.Add(Me.TabIndexingQueue)
        Me.TabControl1.Controls.Add(Me.TabGlobalSearch)
        Me.TabControl1.Controls.Add(Me.TabRenditions)
        Me.TabControl1.Controls.Add(Me.TabServerOCR)
        Me.TabControl1.Controls.Add(Me.TabFBDrive)
        Me.TabControl1.Controls.Add(Me.TabSearchPortal)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.lblWebsiteURL)
        Me.TabGeneral.Controls.Add(Me.txtWebsiteURL)
        Me.TabGeneral.Controls.Add(Me.txtAdminEmails)
        Me.TabGeneral.Controls.Add(Me.Label2)
        Me.TabGeneral.Controls.Add(Me.txtClientName)
        Me.TabGeneral.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabGeneral, "TabGeneral")
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.UseVisualStyleBackColor = True
        '
        'lblWebsiteURL
        '
        resources.ApplyResources(Me.lblWebsiteURL, "lblWebsiteURL")
        Me.lblWebsiteURL.Name = "lblWebsiteURL"
        '
        'txtWebsiteURL
        '
        Me.txtWebsiteURL.FBObject = Nothing
        Me.txtWebsiteURL.FBProperty = "Setting(""ServerURL"")"
        resources.ApplyResources(Me.txtWebsiteURL, "txtWebsiteURL")
        Me.txtWebsiteURL.Name = "txtWebsiteURL"
        '
        'txtAdminEmails
        '
        resources.ApplyResources(Me.txtAdminEmails, "txtAdminEmails")
        Me.txtAdminEmails.FBObject = Nothing
        Me.txtAdminEmails.FBProperty = "Setting(""AdminEmails"")"
        Me.txtAdminEmails.Name = "txtAdminEmails"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtClientName
        '
        resources.ApplyResources(Me.txtClientName, "txtClientName")
        Me.txtClientName.FBObject = Nothing
        Me.txtClientName.FBProperty = "Setting(""ClientName"")"
        Me.txtClientName.Name = "txtClientName"
        '
        'TabSecurity
        '
        Me.TabSecurity.Controls.Add(Me.chkUserEmails)
        Me.TabSecurity.Controls.Add(Me.chkForcePasswordChangeForAll)
        Me.TabSecurity.Controls.Add(Me.btnEnableSecurePasswordHelp)
        Me.TabSecurity.Controls.Add(Me.chkEnableSecurePassword)
        Me.TabSecurity.Controls.Add(Me.chkEnableForgotPassword)
        Me.TabSecurity.Controls.Add(Me.Label25)
        Me.TabSecurity.Controls.Add(Me.cmbPasswordLevel)
        Me.TabSecurity.Controls.Add(Me.chkActiveDirectory)
        Me.TabSecurity.Controls.Add(Me.grpActiveDirectory)
        Me.TabSecurity.Controls.Add(Me.Label8)
        Me.TabSecurity.Controls.Add(Me.Label7)
        Me.TabSecurity.Controls.Add(Me.Label6)
        Me.TabSecurity.Controls.Add(Me.txtPasswordExpireDays)
        Me.TabSecurity.Controls.Add(Me.Label5)
        Me.TabSecurity.Controls.Add(Me.txtBadLoginDelay)
        Me.TabSecurity.Controls.Add(Me.Label4)
        Me.TabSecurity.Controls.Add(Me.txtLoginRetries)
        Me.TabSecurity.Controls.Add(Me.Label3)
        Me.TabSecurity.Controls.Add(Me.chkEnableCookies)
        Me.TabSecurity.Controls.Add(Me.chkShowAutoLoginButton)
        Me.TabSecurity.Controls.Add(Me.chkForcePasswordChange)
        Me.TabSecurity.Controls.Add(Me.txtSessionTimeout)
        Me.TabSecurity.Controls.Add(Me.lKeyMask)
        resources.ApplyResources(Me.TabSecurity, "TabSecurity")
        Me.TabSecurity.Name = "TabSecurity"
        Me.TabSecurity.UseVisualStyleBackColor = True
        '
        'chkUserEmails
        '
        resources.ApplyResources(Me.chkUserEmails, "chkUserEmails")
        Me.chkUserEmails.FBObject = Nothing
        Me.chkUserEmails.FBProperty = "Setting(""UserEmails"")"
        Me.chkUserEmails.Name = "chkUserEmails"
        Me.chkUserEmails.UseVisualStyleBackColor = True
        '
        'chkForcePasswordChangeForAll
        '
        resources.ApplyResources(Me.chkForcePasswordChangeForAll, "chkForcePasswordChangeForAll")
        Me.chkForcePasswordChangeForAll.FBObject = Nothing
        Me.chkForcePasswordChangeForAll.FBProperty = "Setting(""PassChange"")"
        Me.chkForcePasswordChangeForAll.Name = "chkForcePasswordChangeForAll"
        Me.chkForcePasswordChangeForAll.UseVisualStyleBackColor = True
        '
        'btnEnableSecurePasswordHelp
        '
        resources.ApplyResources(Me.btnEnableSecurePasswordHelp, "btnEnableSecurePasswordHelp")
        Me.btnEnableSecurePasswordHelp.Name = "btnEnableSecurePasswordHelp"
        Me.btnEnableSecurePasswordHelp.UseVisualStyleBackColor = True
        '
        'chkEnableSecurePassword
        '
        resources.ApplyResources(Me.chkEnableSecurePassword, "chkEnableSecurePassword")
        Me.chkEnableSecurePassword.FBObject = Nothing
        Me.chkEnableSecurePassword.FBProperty = "Setting(""EnableSecurePassword"")"
        Me.chkEnableSecurePassword.Name = "chkEnableSecurePassword"
        Me.chkEnableSecurePassword.UseVisualStyleBackColor = True
        '
        'chkEnableForgotPassword
        '
        resources.ApplyResources(Me.chkEnableForgotPassword, "chkEnableForgotPassword")
        Me.chkEnableForgotPassword.FBObject = Nothing
        Me.chkEnableForgotPassword.FBProperty = "Setting(""EnableForgotPassword"")"
        Me.chkEnableForgotPassword.Name = "chkEnableForgotPassword"
        Me.chkEnableForgotPassword.UseVisualStyleBackColor = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'cmbPasswordLevel
        '
        Me.cmbPasswordLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPasswordLevel.FBEnumeration = "HashAlgorithm"
        Me.cmbPasswordLevel.FBObject = Nothing
        Me.cmbPasswordLevel.FBProperty = "Settings(""PasswordLevel"")"
        Me.cmbPasswordLevel.FormattingEnabled = True
        resources.ApplyResources(Me.cmbPasswordLevel, "cmbPasswordLevel")
        Me.cmbPasswordLevel.Name = "cmbPasswordLevel"
        '
        'chkActiveDirectory
        '
        resources.ApplyResources(Me.chkActiveDirectory, "chkActiveDirectory")
        Me.chkActiveDirectory.FBObject = Nothing
        Me.chkActiveDirectory.FBProperty = ""
        Me.chkActiveDirectory.Name = "chkActiveDirectory"
        Me.chkActiveDirectory.UseVisualStyleBackColor = True
        '
        'grpActiveDirectory
        '
        resources.ApplyResources(Me.grpActiveDirectory, "grpActiveDirectory")
        Me.grpActiveDirectory.Controls.Add(Me.lblStatus)
        Me.grpActiveDirectory.Controls.Add(Me.cmdSyncAdmin)
        Me.grpActiveDirectory.Controls.Add(Me.cmdSyncAll)
        Me.grpActiveDirectory.Controls.Add(Me.Label17)
        Me.grpActiveDirectory.Controls.Add(Me.txtADUserDomains)
        Me.grpActiveDirectory.Controls.Add(Me.Label16)
        Me.grpActiveDirectory.Controls.Add(Me.txtADPath)
        Me.grpActiveDirectory.Name = "grpActiveDirectory"
        Me.grpActiveDirectory.TabStop = False
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'cmdSyncAdmin
        '
        resources.ApplyResources(Me.cmdSyncAdmin, "cmdSyncAdmin")
        Me.cmdSyncAdmin.Name = "cmdSyncAdmin"
        Me.cmdSyncAdmin.UseVisualStyleBackColor = True
        '
        'cmdSyncAll
        '
        resources.ApplyResources(Me.cmdSyncAll, "cmdSyncAll")
        Me.cmdSyncAll.Name = "cmdSyncAll"
        Me.cmdSyncAll.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtADUserDomains
        '
        resources.ApplyResources(Me.txtADUserDomains, "txtADUserDomains")
        Me.txtADUserDomains.FBObject = Nothing
        Me.txtADUserDomains.FBProperty = "Setting(""UserDomain"")"
        Me.txtADUserDomains.Name = "txtADUserDomains"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtADPath
        '
        resources.ApplyResources(Me.txtADPath, "txtADPath")
        Me.txtADPath.FBObject = Nothing
        Me.txtADPath.FBProperty = "Setting(""Domains"")"
        Me.txtADPath.Name = "txtADPath"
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
        'txtPasswordExpireDays
        '
        Me.txtPasswordExpireDays.FBObject = Nothing
        Me.txtPasswordExpireDays.FBProperty = "Setting(""PassExpDays"")"
        resources.ApplyResources(Me.txtPasswordExpireDays, "txtPasswordExpireDays")
        Me.txtPasswordExpireDays.Name = "txtPasswordExpireDays"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtBadLoginDelay
        '
        Me.txtBadLoginDelay.FBObject = Nothing
        Me.txtBadLoginDelay.FBProperty = "Setting(""Timeout"")"
        resources.ApplyResources(Me.txtBadLoginDelay, "txtBadLoginDelay")
        Me.txtBadLoginDelay.Name = "txtBadLoginDelay"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtLoginRetries
        '
        Me.txtLoginRetries.FBObject = Nothing
        Me.txtLoginRetries.FBProperty = "Setting(""NumLoginTries"")"
        resources.ApplyResources(Me.txtLoginRetries, "txtLoginRetries")
        Me.txtLoginRetries.Name = "txtLoginRetries"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkEnableCookies
        '
        resources.ApplyResources(Me.chkEnableCookies, "chkEnableCookies")
        Me.chkEnableCookies.FBObject = Nothing
        Me.chkEnableCookies.FBProperty = "Setting(""AutoLogin"")"
        Me.chkEnableCookies.Name = "chkEnableCookies"
        Me.chkEnableCookies.UseVisualStyleBackColor = True
        '
        'chkShowAutoLoginButton
        '
        resources.ApplyResources(Me.chkShowAutoLoginButton, "chkShowAutoLoginButton")
        Me.chkShowAutoLoginButton.FBObject = Nothing
        Me.chkShowAutoLoginButton.FBProperty = "Setting(""ShowAutoLogin"")"
        Me.chkShowAutoLoginButton.Name = "chkShowAutoLoginButton"
        Me.chkShowAutoLoginButton.UseVisualStyleBackColor = True
        '
        'chkForcePasswordChange
        '
        resources.ApplyResources(Me.chkForcePasswordChange, "chkForcePasswordChange")
        Me.chkForcePasswordChange.FBObject = Nothing
        Me.chkForcePasswordChange.FBProperty = "Setting(""PassChange"")"
        Me.chkForcePasswordChange.Name = "chkForcePasswordChange"
        Me.chkForcePasswordChange.UseVisualStyleBackColor = True
        '
        'txtSessionTimeout
        '
        Me.txtSessionTimeout.FBObject = Nothing
        Me.txtSessionTimeout.FBProperty = "Setting(""SessionTimeout"")"
        resources.ApplyResources(Me.txtSessionTimeout, "txtSessionTimeout")
        Me.txtSessionTimeout.Name = "txtSessionTimeout"
        '
        'lKeyMask
        '
        resources.ApplyResources(Me.lKeyMask, "lKeyMask")
        Me.lKeyMask.Name = "lKeyMask"
        '
        'TabMiscellaneous
        '
        Me.TabMiscellaneous.Controls.Add(Me.chkEnableFileDetails)
        Me.TabMiscellaneous.Controls.Add(Me.chkAutomation)
        Me.TabMiscellaneous.Controls.Add(Me.chkEnableRecycleBin)
        Me.TabMiscellaneous.Controls.Add(Me.txtPollingSeconds)
        Me.TabMiscellaneous.Controls.Add(Me.chkPolling)
        Me.TabMiscellaneous.Controls.Add(Me.Label34)
        Me.TabMiscellaneous.Controls.Add(Me.cmbEformUser)
        Me.TabMiscellaneous.Controls.Add(Me.GroupBox2)
        Me.TabMiscellaneous.Controls.Add(Me.txtNetLabels)
        Me.TabMiscellaneous.Controls.Add(Me.cmbUserTimeZone)
        Me.TabMiscellaneous.Controls.Add(Me.cmbServerTimeZone)
        Me.TabMiscellaneous.Controls.Add(Me.chkUseNetLabels)
        Me.TabMiscellaneous.Controls.Add(Me.chkShowUserPerference)
        Me.TabMiscellaneous.Controls.Add(Me.lblNetLabelsAddress)
        Me.TabMiscellaneous.Controls.Add(Me.lblDefaultTimeZone)
        Me.TabMiscellaneous.Controls.Add(Me.lblServerTimeZone)
        resources.ApplyResources(Me.TabMiscellaneous, "TabMiscellaneous")
        Me.TabMiscellaneous.Name = "TabMiscellaneous"
        Me.TabMiscellaneous.UseVisualStyleBackColor = True
        '
        'chkEnableFileDetails
        '
        resources.ApplyResources(Me.chkEnableFileDetails, "chkEnableFileDetails")
        Me.chkEnableFileDetails.Name = "chkEnableFileDetails"
        Me.chkEnableFileDetails.UseVisualStyleBackColor = True
        '
        'chkAutomation
        '
        resources.ApplyResources(Me.chkAutomation, "chkAutomation")
        Me.chkAutomation.Name = "chkAutomation"
        Me.chkAutomation.UseVisualStyleBackColor = True
        '
        'chkEnableRecycleBin
        '
        resources.ApplyResources(Me.chkEnableRecycleBin, "chkEnableRecycleBin")
        Me.chkEnableRecycleBin.Name = "chkEnableRecycleBin"
        Me.chkEnableRecycleBin.UseVisualStyleBackColor = True
        '
        'txtPollingSeconds
        '
        resources.ApplyResources(Me.txtPollingSeconds, "txtPollingSeconds")
        Me.txtPollingSeconds.Name = "txtPollingSeconds"
        '
        'chkPolling
        '
        resources.ApplyResources(Me.chkPolling, "chkPolling")
        Me.chkPolling.Checked = True
        Me.chkPolling.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPolling.Name = "chkPolling"
        Me.chkPolling.UseVisualStyleBackColor = True
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'cmbEformUser
        '
        Me.cmbEformUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEformUser.FormattingEnabled = True
        resources.ApplyResources(Me.cmbEformUser, "cmbEformUser")
        Me.cmbEformUser.Name = "cmbEformUser"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.cmbEncryptionType)
        Me.GroupBox2.Controls.Add(Me.chkEnableRegularRoutes)
        Me.GroupBox2.Controls.Add(Me.txtEncryptionIV)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.txtEncryptionKey)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cmbEncryptionType
        '
        resources.ApplyResources(Me.cmbEncryptionType, "cmbEncryptionType")
        Me.cmbEncryptionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEncryptionType.FBEnumeration = "EncryptionType"
        Me.cmbEncryptionType.FBObject = Nothing
        Me.cmbEncryptionType.FBProperty = "Setting(""EncryptionType"")"
        Me.cmbEncryptionType.FormattingEnabled = True
        Me.cmbEncryptionType.Name = "cmbEncryptionType"
        '
        'chkEnableRegularRoutes
        '
        resources.ApplyResources(Me.chkEnableRegularRoutes, "chkEnableRegularRoutes")
        Me.chkEnableRegularRoutes.Name = "chkEnableRegularRoutes"
        Me.chkEnableRegularRoutes.UseVisualStyleBackColor = True
        '
        'txtEncryptionIV
        '
        resources.ApplyResources(Me.txtEncryptionIV, "txtEncryptionIV")
        Me.txtEncryptionIV.FBObject = Nothing
        Me.txtEncryptionIV.FBProperty = "Setting(""EncryptionIV"")"
        Me.txtEncryptionIV.Name = "txtEncryptionIV"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtEncryptionKey
        '
        resources.ApplyResources(Me.txtEncryptionKey, "txtEncryptionKey")
        Me.txtEncryptionKey.FBObject = Nothing
        Me.txtEncryptionKey.FBProperty = ""
        Me.txtEncryptionKey.Name = "txtEncryptionKey"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtNetLabels
        '
        resources.ApplyResources(Me.txtNetLabels, "txtNetLabels")
        Me.txtNetLabels.FBObject = Nothing
        Me.txtNetLabels.FBProperty = "Setting(""NetLabelsCodeBase"")"
        Me.txtNetLabels.Name = "txtNetLabels"
        '
        'cmbUserTimeZone
        '
        resources.ApplyResources(Me.cmbUserTimeZone, "cmbUserTimeZone")
        Me.cmbUserTimeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUserTimeZone.FBEnumeration = "UserTimeZone"
        Me.cmbUserTimeZone.FBObject = Nothing
        Me.cmbUserTimeZone.FBProperty = ""
        Me.cmbUserTimeZone.FormattingEnabled = True
        Me.cmbUserTimeZone.Name = "cmbUserTimeZone"
        '
        'cmbServerTimeZone
        '
        resources.ApplyResources(Me.cmbServerTimeZone, "cmbServerTimeZone")
        Me.cmbServerTimeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerTimeZone.FBEnumeration = "UserTimeZone"
        Me.cmbServerTimeZone.FBObject = Nothing
        Me.cmbServerTimeZone.FBProperty = ""
        Me.cmbServerTimeZone.FormattingEnabled = True
        Me.cmbServerTimeZone.Name = "cmbServerTimeZone"
        '
        'chkUseNetLabels
        '
        resources.ApplyResources(Me.chkUseNetLabels, "chkUseNetLabels")
        Me.chkUseNetLabels.FBObject = Nothing
        Me.chkUseNetLabels.FBProperty = "Setting(""NetlabelsWeb"")"
        Me.chkUseNetLabels.Name = "chkUseNetLabels"
        Me.chkUseNetLabels.UseVisualStyleBackColor = True
        '
        'chkShowUserPerference
        '
        resources.ApplyResources(Me.chkShowUserPerference, "chkShowUserPerference")
        Me.chkShowUserPerference.FBObject = Nothing
        Me.chkShowUserPerference.FBProperty = "Setting(""UserPref"")"
        Me.chkShowUserPerference.Name = "chkShowUserPerference"
        Me.chkShowUserPerference.UseVisualStyleBackColor = True
        '
        'lblNetLabelsAddress
        '
        resources.ApplyResources(Me.lblNetLabelsAddress, "lblNetLabelsAddress")
        Me.lblNetLabelsAddress.Name = "lblNetLabelsAddress"
        '
        'lblDefaultTimeZone
        '
        resources.ApplyResources(Me.lblDefaultTimeZone, "lblDefaultTimeZone")
        Me.lblDefaultTimeZone.Name = "lblDefaultTimeZone"
        '
        'lblServerTimeZone
        '
        resources.ApplyResources(Me.lblServerTimeZone, "lblServerTimeZone")
        Me.lblServerTimeZone.Name = "lblServerTimeZone"
        '
        'TabDocLocs
        '
        Me.TabDocLocs.Controls.Add(Me.btnDocLocDelete)
        Me.TabDocLocs.Controls.Add(Me.btnDocLocEdit)
        Me.TabDocLocs.Controls.Add(Me.btnDocLocAdd)
        Me.TabDocLocs.Controls.Add(Me.ListView1)
        resources.ApplyResources(Me.TabDocLocs, "TabDocLocs")
        Me.TabDocLocs.Name = "TabDocLocs"
        Me.TabDocLocs.UseVisualStyleBackColor = True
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
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFirstDoc, Me.colDocLocation})
        resources.ApplyResources(Me.ListView1, "ListView1")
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
        'TabActivityAudit
        '
        Me.TabActivityAudit.Controls.Add(Me.grpInformation)
        Me.TabActivityAudit.Controls.Add(Me.Label21)
        Me.TabActivityAudit.Controls.Add(Me.Label20)
        Me.TabActivityAudit.Controls.Add(Me.Label19)
        Me.TabActivityAudit.Controls.Add(Me.tcbAuditLevel)
        resources.ApplyResources(Me.TabActivityAudit, "TabActivityAudit")
        Me.TabActivityAudit.Name = "TabActivityAudit"
        Me.TabActivityAudit.UseVisualStyleBackColor = True
        '
        'grpInformation
        '
        Me.grpInformation.Controls.Add(Me.rtbInformation)
        resources.ApplyResources(Me.grpInformation, "grpInformation")
        Me.grpInformation.Name = "grpInformation"
        Me.grpInformation.TabStop = False
        '
        'rtbInformation
        '
        Me.rtbInformation.BackColor = System.Drawing.Color.White
        Me.rtbInformation.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtbInformation, "rtbInformation")
        Me.rtbInformation.Name = "rtbInformation"
        Me.rtbInformation.ReadOnly = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'tcbAuditLevel
        '
        Me.tcbAuditLevel.BackColor = System.Drawing.Color.White
        Me.tcbAuditLevel.LargeChange = 1
        resources.ApplyResources(Me.tcbAuditLevel, "tcbAuditLevel")
        Me.tcbAuditLevel.Maximum = 3
        Me.tcbAuditLevel.Name = "tcbAuditLevel"
        Me.tcbAuditLevel.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'TabStamps
        '
        Me.TabStamps.Controls.Add(Me.btnStampDelete)
        Me.TabStamps.Controls.Add(Me.btnStampEdit)
        Me.TabStamps.Controls.Add(Me.btnStampAdd)
        Me.TabStamps.Controls.Add(Me.lvStamps)
        resources.ApplyResources(Me.TabStamps, "TabStamps")
        Me.TabStamps.Name = "TabStamps"
        Me.TabStamps.UseVisualStyleBackColor = True
        '
        'btnStampDelete
        '
        resources.ApplyResources(Me.btnStampDelete, "btnStampDelete")
        Me.btnStampDelete.Name = "btnStampDelete"
        Me.btnStampDelete.UseVisualStyleBackColor = True
        '
        'btnStampEdit
        '
        resources.ApplyResources(Me.btnStampEdit, "btnStampEdit")
        Me.btnStampEdit.Name = "btnStampEdit"
        Me.btnStampEdit.UseVisualStyleBackColor = True
        '
        'btnStampAdd
        '
        resources.ApplyResources(Me.btnStampAdd, "btnStampAdd")
        Me.btnStampAdd.Name = "btnStampAdd"
        Me.btnStampAdd.UseVisualStyleBackColor = True
        '
        'lvStamps
        '
        Me.lvStamps.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        resources.ApplyResources(Me.lvStamps, "lvStamps")
        Me.lvStamps.FullRowSelect = True
        Me.lvStamps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvStamps.MultiSelect = False
        Me.lvStamps.Name = "lvStamps"
        Me.lvStamps.UseCompatibleStateImageBehavior = False
        Me.lvStamps.View = System.Windows.Forms.View.Details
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
        'TabLicensing
        '
        Me.TabLicensing.Controls.Add(Me.lblDongleDetected)
        Me.TabLicensing.Controls.Add(Me.lsvLicense)
        Me.TabLicensing.Controls.Add(Me.btnValidateInstallation)
        Me.TabLicensing.Controls.Add(Me.btnLicenseLimits)
        Me.TabLicensing.Controls.Add(Me.btnRequestCodeClipboard)
        Me.TabLicensing.Controls.Add(Me.btnRequestCode)
        Me.TabLicensing.Controls.Add(Me.btnApplyLicense)
        resources.ApplyResources(Me.TabLicensing, "TabLicensing")
        Me.TabLicensing.Name = "TabLicensing"
        Me.TabLicensing.UseVisualStyleBackColor = True
        '
        'lblDongleDetected
        '
        resources.ApplyResources(Me.lblDongleDetected, "lblDongleDetected")
        Me.lblDongleDetected.ForeColor = System.Drawing.Color.Blue
        Me.lblDongleDetected.Name = "lblDongleDetected"
        '
        'lsvLicense
        '
        Me.lsvLicense.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PropHeader, Me.ValueHeader})
        Me.lsvLicense.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("lsvLicense.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("lsvLicense.Groups1"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("lsvLicense.Groups2"), System.Windows.Forms.ListViewGroup)})
        Me.lsvLicense.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lsvLicense, "lsvLicense")
        Me.lsvLicense.MultiSelect = False
        Me.lsvLicense.Name = "lsvLicense"
        Me.lsvLicense.UseCompatibleStateImageBehavior = False
        Me.lsvLicense.View = System.Windows.Forms.View.Details
        '
        'PropHeader
        '
        resources.ApplyResources(Me.PropHeader, "PropHeader")
        '
        'ValueHeader
        '
        resources.ApplyResources(Me.ValueHeader, "ValueHeader")
        '
        'btnValidateInstallation
        '
        Me.btnValidateInstallation.ForeColor = System.Drawing.Color.DarkRed
        resources.ApplyResources(Me.btnValidateInstallation, "btnValidateInstallation")
        Me.btnValidateInstallation.Name = "btnValidateInstallation"
        Me.ToolTip1.SetToolTip(Me.btnValidateInstallation, resources.GetString("btnValidateInstallation.ToolTip"))
        Me.btnValidateInstallation.UseVisualStyleBackColor = True
        '
        'btnLicenseLimits
        '
        resources.ApplyResources(Me.btnLicenseLimits, "btnLicenseLimits")
        Me.btnLicenseLimits.Name = "btnLicenseLimits"
        Me.btnLicenseLimits.UseVisualStyleBackColor = True
        '
        'btnRequestCodeClipboard
        '
        resources.ApplyResources(Me.btnRequestCodeClipboard, "btnRequestCodeClipboard")
        Me.btnRequestCodeClipboard.Name = "btnRequestCodeClipboard"
        Me.btnRequestCodeClipboard.UseVisualStyleBackColor = True
        '
        'btnRequestCode
        '
        resources.ApplyResources(Me.btnRequestCode, "btnRequestCode")
        Me.btnRequestCode.Name = "btnRequestCode"
        Me.btnRequestCode.UseVisualStyleBackColor = True
        '
        'btnApplyLicense
        '
        resources.ApplyResources(Me.btnApplyLicense, "btnApplyLicense")
        Me.btnApplyLicense.Name = "btnApplyLicense"
        Me.btnApplyLicense.UseVisualStyleBackColor = True
        '
        'TabPlugins
        '
        Me.TabPlugins.Controls.Add(Me.btnPluginDelete)
        Me.TabPlugins.Controls.Add(Me.btnPluginEdit)
        Me.TabPlugins.Controls.Add(Me.btnPluginAdd)
        Me.TabPlugins.Controls.Add(Me.lvPlugins)
        resources.ApplyResources(Me.TabPlugins, "TabPlugins")
        Me.TabPlugins.Name = "TabPlugins"
        Me.TabPlugins.UseVisualStyleBackColor = True
        '
        'btnPluginDelete
        '
        resources.ApplyResources(Me.btnPluginDelete, "btnPluginDelete")
        Me.btnPluginDelete.Name = "btnPluginDelete"
        Me.btnPluginDelete.UseVisualStyleBackColor = True
        '
        'btnPluginEdit
        '
        resources.ApplyResources(Me.btnPluginEdit, "btnPluginEdit")
        Me.btnPluginEdit.Name = "btnPluginEdit"
        Me.btnPluginEdit.UseVisualStyleBackColor = True
        '
        'btnPluginAdd
        '
        resources.ApplyResources(Me.btnPluginAdd, "btnPluginAdd")
        Me.btnPluginAdd.Name = "btnPluginAdd"
        Me.btnPluginAdd.UseVisualStyleBackColor = True
        '
        'lvPlugins
        '
        Me.lvPlugins.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader6})
        resources.ApplyResources(Me.lvPlugins, "lvPlugins")
        Me.lvPlugins.FullRowSelect = True
        Me.lvPlugins.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPlugins.MultiSelect = False
        Me.lvPlugins.Name = "lvPlugins"
        Me.lvPlugins.UseCompatibleStateImageBehavior = False
        Me.lvPlugins.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader7
        '
        resources.ApplyResources(Me.ColumnHeader7, "ColumnHeader7")
        '
        'ColumnHeader8
        '
        resources.ApplyResources(Me.ColumnHeader8, "ColumnHeader8")
        '
        'ColumnHeader9
        '
        resources.ApplyResources(Me.ColumnHeader9, "ColumnHeader9")
        '
        'ColumnHeader6
        '
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        '
        'TabLoadedPlugins
        '
        Me.TabLoadedPlugins.Controls.Add(Me.CtlPlugins1)
        resources.ApplyResources(Me.TabLoadedPlugins, "TabLoadedPlugins")
        Me.TabLoadedPlugins.Name = "TabLoadedPlugins"
        Me.TabLoadedPlugins.UseVisualStyleBackColor = True
        '
        'CtlPlugins1
        '
        resources.ApplyResources(Me.CtlPlugins1, "CtlPlugins1")
        Me.CtlPlugins1.Name = "CtlPlugins1"
        '
        'TabIndexingQueue
        '
        Me.TabIndexingQueue.Controls.Add(Me.grpQualityControl)
        Me.TabIndexingQueue.Controls.Add(Me.FBUsers)
        Me.TabIndexingQueue.Controls.Add(Me.Label18)
        Me.TabIndexingQueue.Controls.Add(Me.grpConversionOptions)
        resources.ApplyResources(Me.TabIndexingQueue, "TabIndexingQueue")
        Me.TabIndexingQueue.Name = "TabIndexingQueue"
        Me.TabIndexingQueue.UseVisualStyleBackColor = True
        '
        'grpQualityControl
        '
        Me.grpQualityControl.Controls.Add(Me.ckbQualityControl)
        resources.ApplyResources(Me.grpQualityControl, "grpQualityControl")
        Me.grpQualityControl.Name = "grpQualityControl"
        Me.grpQualityControl.TabStop = False
        '
        'ckbQualityControl
        '
        resources.ApplyResources(Me.ckbQualityControl, "ckbQualityControl")
        Me.ckbQualityControl.Name = "ckbQualityControl"
        Me.ckbQualityControl.UseVisualStyleBackColor = True
        '
        'FBUsers
        '
        Me.FBUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FBUsers.FBCollection = Nothing
        Me.FBUsers.FBDisplay = Nothing
        Me.FBUsers.FBObject = Nothing
        Me.FBUsers.FBProperty = "Setting(""GlobalIndexingQueueUser"")"
        Me.FBUsers.FBValue = Nothing
        Me.FBUsers.FormattingEnabled = True
        resources.ApplyResources(Me.FBUsers, "FBUsers")
        Me.FBUsers.Name = "FBUsers"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'grpConversionOptions
        '
        Me.grpConversionOptions.Controls.Add(Me.lblConversion)
        Me.grpConversionOptions.Controls.Add(Me.rbMaintainAsTiff)
        Me.grpConversionOptions.Controls.Add(Me.rbMaintainOriginal)
        resources.ApplyResources(Me.grpConversionOptions, "grpConversionOptions")
        Me.grpConversionOptions.Name = "grpConversionOptions"
        Me.grpConversionOptions.TabStop = False
        '
        'lblConversion
        '
        resources.ApplyResources(Me.lblConversion, "lblConversion")
        Me.lblConversion.Name = "lblConversion"
        '
        'rbMaintainAsTiff
        '
        resources.ApplyResources(Me.rbMaintainAsTiff, "rbMaintainAsTiff")
        Me.rbMaintainAsTiff.Name = "rbMaintainAsTiff"
        Me.rbMaintainAsTiff.UseVisualStyleBackColor = True
        '
        'rbMaintainOriginal
        '
        resources.ApplyResources(Me.rbMaintainOriginal, "rbMaintainOriginal")
        Me.rbMaintainOriginal.Checked = True
        Me.rbMaintainOriginal.Name = "rbMaintainOriginal"
        Me.rbMaintainOriginal.TabStop = True
        Me.rbMaintainOriginal.UseVisualStyleBackColor = True
        '
        'TabGlobalSearch
        '
        Me.TabGlobalSearch.Controls.Add(Me.lblFT)
        Me.TabGlobalSearch.Controls.Add(Me.gbGSDescrip)
        Me.TabGlobalSearch.Controls.Add(Me.gbRetScopes)
        Me.TabGlobalSearch.Controls.Add(Me.radGlobalSearchPro)
        Me.TabGlobalSearch.Controls.Add(Me.radGlobalSearchLite)
        Me.TabGlobalSearch.Controls.Add(Me.radNoGlobalSearch)
        resources.ApplyResources(Me.TabGlobalSearch, "TabGlobalSearch")
        Me.TabGlobalSearch.Name = "TabGlobalSearch"
        Me.TabGlobalSearch.UseVisualStyleBackColor = True
        '
        'lblFT
        '
        resources.ApplyResources(Me.lblFT, "lblFT")
        Me.lblFT.ForeColor = System.Drawing.Color.Red
        Me.lblFT.Name = "lblFT"
        '
        'gbGSDescrip
        '
        Me.gbGSDescrip.Controls.Add(Me.lblGlobalSearch)
        resources.ApplyResources(Me.gbGSDescrip, "gbGSDescrip")
        Me.gbGSDescrip.Name = "gbGSDescrip"
        Me.gbGSDescrip.TabStop = False
        '
        'lblGlobalSearch
        '
        Me.lblGlobalSearch.BackColor = System.Drawing.SystemColors.Window
        Me.lblGlobalSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.lblGlobalSearch, "lblGlobalSearch")
        Me.lblGlobalSearch.Name = "lblGlobalSearch"
        Me.lblGlobalSearch.ReadOnly = True
        '
        'gbRetScopes
        '
        Me.gbRetScopes.Controls.Add(Me.chkFileKeyField)
        Me.gbRetScopes.Controls.Add(Me.chkProjectName)
        Me.gbRetScopes.Controls.Add(Me.chkExtraData)
        Me.gbRetScopes.Controls.Add(Me.chkRoutedItemComments)
        Me.gbRetScopes.Controls.Add(Me.chkEformDetails)
        Me.gbRetScopes.Controls.Add(Me.chkDocumentDivider)
        Me.gbRetScopes.Controls.Add(Me.chkDocumentNotes)
        Me.gbRetScopes.Controls.Add(Me.chkFileNotes)
        Me.gbRetScopes.Controls.Add(Me.chkDocumentFulltext)
        Me.gbRetScopes.Controls.Add(Me.chkEformData)
        Me.gbRetScopes.Controls.Add(Me.chkTextAnnotations)
        Me.gbRetScopes.Controls.Add(Me.chkDocumentName)
        Me.gbRetScopes.Controls.Add(Me.chkDocumentSeparator)
        Me.gbRetScopes.Controls.Add(Me.chkFileIndexes)
        resources.ApplyResources(Me.gbRetScopes, "gbRetScopes")
        Me.gbRetScopes.Name = "gbRetScopes"
        Me.gbRetScopes.TabStop = False
        '
        'chkFileKeyField
        '
        resources.ApplyResources(Me.chkFileKeyField, "chkFileKeyField")
        Me.chkFileKeyField.Name = "chkFileKeyField"
        Me.chkFileKeyField.UseVisualStyleBackColor = True
        '
        'chkProjectName
        '
        resources.ApplyResources(Me.chkProjectName, "chkProjectName")
        Me.chkProjectName.Name = "chkProjectName"
        Me.chkProjectName.UseVisualStyleBackColor = True
        '
        'chkExtraData
        '
        resources.ApplyResources(Me.chkExtraData, "chkExtraData")
        Me.chkExtraData.Name = "chkExtraData"
        Me.chkExtraData.UseVisualStyleBackColor = True
        '
        'chkRoutedItemComments
        '
        resources.ApplyResources(Me.chkRoutedItemComments, "chkRoutedItemComments")
        Me.chkRoutedItemComments.Name = "chkRoutedItemComments"
        Me.chkRoutedItemComments.UseVisualStyleBackColor = True
        '
        'chkEformDetails
        '
        resources.ApplyResources(Me.chkEformDetails, "chkEformDetails")
        Me.chkEformDetails.Name = "chkEformDetails"
        Me.chkEformDetails.UseVisualStyleBackColor = True
        '
        'chkDocumentDivider
        '
        resources.ApplyResources(Me.chkDocumentDivider, "chkDocumentDivider")
        Me.chkDocumentDivider.Name = "chkDocumentDivider"
        Me.chkDocumentDivider.UseVisualStyleBackColor = True
        '
        'chkDocumentNotes
        '
        resources.ApplyResources(Me.chkDocumentNotes, "chkDocumentNotes")
        Me.chkDocumentNotes.Name = "chkDocumentNotes"
        Me.chkDocumentNotes.UseVisualStyleBackColor = True
        '
        'chkFileNotes
        '
        resources.ApplyResources(Me.chkFileNotes, "chkFileNotes")
        Me.chkFileNotes.Name = "chkFileNotes"
        Me.chkFileNotes.UseVisualStyleBackColor = True
        '
        'chkDocumentFulltext
        '
        resources.ApplyResources(Me.chkDocumentFulltext, "chkDocumentFulltext")
        Me.chkDocumentFulltext.Name = "chkDocumentFulltext"
        Me.chkDocumentFulltext.UseVisualStyleBackColor = True
        '
        'chkEformData
        '
        resources.ApplyResources(Me.chkEformData, "chkEformData")
        Me.chkEformData.Name = "chkEformData"
        Me.chkEformData.UseVisualStyleBackColor = True
        '
        'chkTextAnnotations
        '
        resources.ApplyResources(Me.chkTextAnnotations, "chkTextAnnotations")
        Me.chkTextAnnotations.Name = "chkTextAnnotations"
        Me.chkTextAnnotations.UseVisualStyleBackColor = True
        '
        'chkDocumentName
        '
        resources.ApplyResources(Me.chkDocumentName, "chkDocumentName")
        Me.chkDocumentName.Name = "chkDocumentName"
        Me.chkDocumentName.UseVisualStyleBackColor = True
        '
        'chkDocumentSeparator
        '
        resources.ApplyResources(Me.chkDocumentSeparator, "chkDocumentSeparator")
        Me.chkDocumentSeparator.Name = "chkDocumentSeparator"
        Me.chkDocumentSeparator.UseVisualStyleBackColor = True
        '
        'chkFileIndexes
        '
        resources.ApplyResources(Me.chkFileIndexes, "chkFileIndexes")
        Me.chkFileIndexes.Name = "chkFileIndexes"
        Me.chkFileIndexes.UseVisualStyleBackColor = True
        '
        'radGlobalSearchPro
        '
        resources.ApplyResources(Me.radGlobalSearchPro, "radGlobalSearchPro")
        Me.radGlobalSearchPro.Name = "radGlobalSearchPro"
        Me.radGlobalSearchPro.UseVisualStyleBackColor = True
        '
        'radGlobalSearchLite
        '
        resources.ApplyResources(Me.radGlobalSearchLite, "radGlobalSearchLite")
        Me.radGlobalSearchLite.Name = "radGlobalSearchLite"
        Me.radGlobalSearchLite.UseVisualStyleBackColor = True
        '
        'radNoGlobalSearch
        '
        resources.ApplyResources(Me.radNoGlobalSearch, "radNoGlobalSearch")
        Me.radNoGlobalSearch.Checked = True
        Me.radNoGlobalSearch.Name = "radNoGlobalSearch"
        Me.radNoGlobalSearch.TabStop = True
        Me.radNoGlobalSearch.UseVisualStyleBackColor = True
        '
        'TabRenditions
        '
        Me.TabRenditions.Controls.Add(Me.radScheduledJob)
        Me.TabRenditions.Controls.Add(Me.radWhenViewed)
        Me.TabRenditions.Controls.Add(Me.radWhenUploaded)
        Me.TabRenditions.Controls.Add(Me.gbRenditionsDescrip)
        Me.TabRenditions.Controls.Add(Me.Label28)
        Me.TabRenditions.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.TabRenditions, "TabRenditions")
        Me.TabRenditions.Name = "TabRenditions"
        Me.TabRenditions.UseVisualStyleBackColor = True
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
        'gbRenditionsDescrip
        '
        Me.gbRenditionsDescrip.Controls.Add(Me.lblRenditions)
        resources.ApplyResources(Me.gbRenditionsDescrip, "gbRenditionsDescrip")
        Me.gbRenditionsDescrip.Name = "gbRenditionsDescrip"
        Me.gbRenditionsDescrip.TabStop = False
        '
        'lblRenditions
        '
        resources.ApplyResources(Me.lblRenditions, "lblRenditions")
        Me.lblRenditions.Name = "lblRenditions"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblRenditionsAction)
        Me.Panel1.Controls.Add(Me.radAllPages)
        Me.Panel1.Controls.Add(Me.radFirstPage)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblRenditionsAction
        '
        resources.ApplyResources(Me.lblRenditionsAction, "lblRenditionsAction")
        Me.lblRenditionsAction.Name = "lblRenditionsAction"
        '
        'radAllPages
        '
        resources.ApplyResources(Me.radAllPages, "radAllPages")
        Me.radAllPages.Checked = True
        Me.radAllPages.Name = "radAllPages"
        Me.radAllPages.TabStop = True
        Me.radAllPages.UseVisualStyleBackColor = True
        '
        'radFirstPage
        '
        resources.ApplyResources(Me.radFirstPage, "radFirstPage")
        Me.radFirstPage.Name = "radFirstPage"
        Me.radFirstPage.UseVisualStyleBackColor = True
        '
        'TabServerOCR
        '
        Me.TabServerOCR.Controls.Add(Me.gbExtensions)
        Me.TabServerOCR.Controls.Add(Me.gbSOCRDescrip)
        Me.TabServerOCR.Controls.Add(Me.radSOCRAndHighlight)
        Me.TabServerOCR.Controls.Add(Me.radSOCR)
        Me.TabServerOCR.Controls.Add(Me.radNoSOCR)
        resources.ApplyResources(Me.TabServerOCR, "TabServerOCR")
        Me.TabServerOCR.Name = "TabServerOCR"
        Me.TabServerOCR.UseVisualStyleBackColor = True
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
        Me.radNoSOCR.Checked = True
        Me.radNoSOCR.Name = "radNoSOCR"
        Me.radNoSOCR.TabStop = True
        Me.radNoSOCR.UseVisualStyleBackColor = True
        '
        'TabFBDrive
        '
        Me.TabFBDrive.Controls.Add(Me.lblFBDriveMessage)
        Me.TabFBDrive.Controls.Add(Me.gbFBDriveProjectSelection)
        Me.TabFBDrive.Controls.Add(Me.lblDrive)
        Me.TabFBDrive.Controls.Add(Me.clbProjects_FBDrive)
        resources.ApplyResources(Me.TabFBDrive, "TabFBDrive")
        Me.TabFBDrive.Name = "TabFBDrive"
        Me.TabFBDrive.UseVisualStyleBackColor = True
        '
        'lblFBDriveMessage
        '
        resources.ApplyResources(Me.lblFBDriveMessage, "lblFBDriveMessage")
        Me.lblFBDriveMessage.ForeColor = System.Drawing.Color.Red
        Me.lblFBDriveMessage.Name = "lblFBDriveMessage"
        '
        'gbFBDriveProjectSelection
        '
        Me.gbFBDriveProjectSelection.Controls.Add(Me.rbSelectedProjects_FBDrive)
        Me.gbFBDriveProjectSelection.Controls.Add(Me.rbAllProjects_FBDrive)
        Me.gbFBDriveProjectSelection.Controls.Add(Me.rbNone_FBDrive)
        resources.ApplyResources(Me.gbFBDriveProjectSelection, "gbFBDriveProjectSelection")
        Me.gbFBDriveProjectSelection.Name = "gbFBDriveProjectSelection"
        Me.gbFBDriveProjectSelection.TabStop = False
        '
        'rbSelectedProjects_FBDrive
        '
        resources.ApplyResources(Me.rbSelectedProjects_FBDrive, "rbSelectedProjects_FBDrive")
        Me.rbSelectedProjects_FBDrive.Name = "rbSelectedProjects_FBDrive"
        Me.rbSelectedProjects_FBDrive.TabStop = True
        Me.rbSelectedProjects_FBDrive.UseVisualStyleBackColor = True
        '
        'rbAllProjects_FBDrive
        '
        resources.ApplyResources(Me.rbAllProjects_FBDrive, "rbAllProjects_FBDrive")
        Me.rbAllProjects_FBDrive.Name = "rbAllProjects_FBDrive"
        Me.rbAllProjects_FBDrive.TabStop = True
        Me.rbAllProjects_FBDrive.UseVisualStyleBackColor = True
        '
        'rbNone_FBDrive
        '
        resources.ApplyResources(Me.rbNone_FBDrive, "rbNone_FBDrive")
        Me.rbNone_FBDrive.Name = "rbNone_FBDrive"
        Me.rbNone_FBDrive.TabStop = True
        Me.rbNone_FBDrive.UseVisualStyleBackColor = True
        '
        'lblDrive
        '
        resources.ApplyResources(Me.lblDrive, "lblDrive")
        Me.lblDrive.Name = "lblDrive"
        '
        'clbProjects_FBDrive
        '
        Me.clbProjects_FBDrive.CheckOnClick = True
        Me.clbProjects_FBDrive.FormattingEnabled = True
        resources.ApplyResources(Me.clbProjects_FBDrive, "clbProjects_FBDrive")
        Me.clbProjects_FBDrive.Name = "clbProjects_FBDrive"
        '
        'TabSearchPortal
        '
        Me.TabSearchPortal.Controls.Add(Me.Label29)
        Me.TabSearchPortal.Controls.Add(Me.cboSearchPortalUsers)
        Me.TabSearchPortal.Controls.Add(Me.gbSearchPortalSelection)
        Me.TabSearchPortal.Controls.Add(Me.Label27)
        Me.TabSearchPortal.Controls.Add(Me.clb_SearchPortal_Projects)
        resources.ApplyResources(Me.TabSearchPortal, "TabSearchPortal")
        Me.TabSearchPortal.Name = "TabSearchPortal"
        Me.TabSearchPortal.UseVisualStyleBackColor = True
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'cboSearchPortalUsers
        '
        Me.cboSearchPortalUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSearchPortalUsers.FormattingEnabled = True
        resources.ApplyResources(Me.cboSearchPortalUsers, "cboSearchPortalUsers")
        Me.cboSearchPortalUsers.Name = "cboSearchPortalUsers"
        '
        'gbSearchPortalSelection
        '
        Me.gbSearchPortalSelection.Controls.Add(Me.rb_SearchPortal_Selected)
        Me.gbSearchPortalSelection.Controls.Add(Me.rb_SearchPortal_All)
        Me.gbSearchPortalSelection.Controls.Add(Me.rb_SearchPortal_None)
        resources.ApplyResources(Me.gbSearchPortalSelection, "gbSearchPortalSelection")
        Me.gbSearchPortalSelection.Name = "gbSearchPortalSelection"
        Me.gbSearchPortalSelection.TabStop = False
        '
        'rb_SearchPortal_Selected
        '
        resources.ApplyResources(Me.rb_SearchPortal_Selected, "rb_SearchPortal_Selected")
        Me.rb_SearchPortal_Selected.Name = "rb_SearchPortal_Selected"
        Me.rb_SearchPortal_Selected.TabStop = True
        Me.rb_SearchPortal_Selected.UseVisualStyleBackColor = True
        '
        'rb_SearchPortal_All
        '
        resources.ApplyResources(Me.rb_SearchPortal_All, "rb_SearchPortal_All")
        Me.rb_SearchPortal_All.Name = "rb_SearchPortal_All"
        Me.rb_SearchPortal_All.TabStop = True
        Me.rb_SearchPortal_All.UseVisualStyleBackColor = True
        '
        'rb_SearchPortal_None
        '
        resources.ApplyResources(Me.rb_SearchPortal_None, "rb_SearchPortal_None")
        Me.rb_SearchPortal_None.Name = "rb_SearchPortal_None"
        Me.rb_SearchPortal_None.TabStop = True
        Me.rb_SearchPortal_None.UseVisualStyleBackColor = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'clb_SearchPortal_Projects
        '
        Me.clb_SearchPortal_Projects.CheckOnClick = True
        Me.clb_SearchPortal_Projects.FormattingEnabled = True
        resources.ApplyResources(Me.clb_SearchPortal_Projects, "clb_SearchPortal_Projects")
        Me.clb_SearchPortal_Projects.Name = "clb_SearchPortal_Projects"
        '
        'FbTextBox2
        '
        Me.FbTextBox2.FBObject = Nothing
        Me.FbTextBox2.FBProperty = "Timeout"
        resources.ApplyResources(Me.FbTextBox2, "FbTextBox2")
        Me.FbTextBox2.Name = "FbTextBox2"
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
        'FbTextBox3
        '
        Me.FbTextBox3.FBObject = Nothing
        Me.FbTextBox3.FBProperty = "NumLoginTries"
        resources.ApplyResources(Me.FbTextBox3, "FbTextBox3")
        Me.FbTextBox3.Name = "FbTextBox3"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'FbTextBox4
        '
        Me.FbTextBox4.FBObject = Nothing
        Me.FbTextBox4.FBProperty = "Timeout"
        resources.ApplyResources(Me.FbTextBox4, "FbTextBox4")
        Me.FbTextBox4.Name = "FbTextBox4"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'FbCheckBox1
        '
        resources.ApplyResources(Me.FbCheckBox1, "FbCheckBox1")
        Me.FbCheckBox1.FBObject = Nothing
        Me.FbCheckBox1.FBProperty = "KeyVisualField"
        Me.FbCheckBox1.Name = "FbCheckBox1"
        Me.FbCheckBox1.UseVisualStyleBackColor = True
        '
        'FbCheckBox2
        '
        resources.ApplyResources(Me.FbCheckBox2, "FbCheckBox2")
        Me.FbCheckBox2.FBObject = Nothing
        Me.FbCheckBox2.FBProperty = "SepRelation"
        Me.FbCheckBox2.Name = "FbCheckBox2"
        Me.FbCheckBox2.UseVisualStyleBackColor = True
        '
        'FbCheckBox3
        '
        resources.ApplyResources(Me.FbCheckBox3, "FbCheckBox3")
        Me.FbCheckBox3.FBObject = Nothing
        Me.FbCheckBox3.FBProperty = "SortField"
        Me.FbCheckBox3.Name = "FbCheckBox3"
        Me.FbCheckBox3.UseVisualStyleBackColor = True
        '
        'FbCheckBox4
        '
        resources.ApplyResources(Me.FbCheckBox4, "FbCheckBox4")
        Me.FbCheckBox4.FBObject = Nothing
        Me.FbCheckBox4.FBProperty = "KeyField"
        Me.FbCheckBox4.Name = "FbCheckBox4"
        Me.FbCheckBox4.UseVisualStyleBackColor = True
        '
        'FbTextBox5
        '
        Me.FbTextBox5.FBObject = Nothing
        Me.FbTextBox5.FBProperty = "SessionTimeout"
        resources.ApplyResources(Me.FbTextBox5, "FbTextBox5")
        Me.FbTextBox5.Name = "FbTextBox5"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cmDocLoc
        '
        Me.cmDocLoc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmDocLoc_Edit, Me.cmDocLoc_Delete})
        Me.cmDocLoc.Name = "cmLVI"
        resources.ApplyResources(Me.cmDocLoc, "cmDocLoc")
        '
        'cmDocLoc_Edit
        '
        Me.cmDocLoc_Edit.Name = "cmDocLoc_Edit"
        resources.ApplyResources(Me.cmDocLoc_Edit, "cmDocLoc_Edit")
        '
        'cmDocLoc_Delete
        '
        Me.cmDocLoc_Delete.Name = "cmDocLoc_Delete"
        resources.ApplyResources(Me.cmDocLoc_Delete, "cmDocLoc_Delete")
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
        'cmStamp
        '
        Me.cmStamp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmStamp_Edit, Me.cmStamp_Delete})
        Me.cmStamp.Name = "cmLV"
        resources.ApplyResources(Me.cmStamp, "cmStamp")
        '
        'cmStamp_Edit
        '
        Me.cmStamp_Edit.Name = "cmStamp_Edit"
        resources.ApplyResources(Me.cmStamp_Edit, "cmStamp_Edit")
        '
        'cmStamp_Delete
        '
        Me.cmStamp_Delete.Name = "cmStamp_Delete"
        resources.ApplyResources(Me.cmStamp_Delete, "cmStamp_Delete")
        '
        'cmPlugin
        '
        Me.cmPlugin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmPlugin_Edit, Me.cmPlugin_Delete})
        Me.cmPlugin.Name = "cmLV"
        resources.ApplyResources(Me.cmPlugin, "cmPlugin")
        '
        'cmPlugin_Edit
        '
        Me.cmPlugin_Edit.Name = "cmPlugin_Edit"
        resources.ApplyResources(Me.cmPlugin_Edit, "cmPlugin_Edit")
        '
        'cmPlugin_Delete
        '
        Me.cmPlugin_Delete.Name = "cmPlugin_Delete"
        resources.ApplyResources(Me.cmPlugin_Delete, "cmPlugin_Delete")
        '
        'Settings
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.TabSecurity.ResumeLayout(False)
        Me.TabSecurity.PerformLayout()
        Me.grpActiveDirectory.ResumeLayout(False)
        Me.grpActiveDirectory.PerformLayout()
        Me.TabMiscellaneous.ResumeLayout(False)
        Me.TabMiscellaneous.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabDocLocs.ResumeLayout(False)
        Me.TabActivityAudit.ResumeLayout(False)
        Me.TabActivityAudit.PerformLayout()
        Me.grpInformation.ResumeLayout(False)
        CType(Me.tcbAuditLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabStamps.ResumeLayout(False)
        Me.TabLicensing.ResumeLayout(False)
        Me.TabLicensing.PerformLayout()
        Me.TabPlugins.ResumeLayout(False)
        Me.TabLoadedPlugins.ResumeLayout(False)
        Me.TabIndexingQueue.ResumeLayout(False)
        Me.TabIndexingQueue.PerformLayout()
        Me.grpQualityControl.ResumeLayout(False)
        Me.grpQualityControl.PerformLayout()
        Me.grpConversionOptions.ResumeLayout(False)
        Me.grpConversionOptions.PerformLayout()
        Me.TabGlobalSearch.ResumeLayout(False)
        Me.TabGlobalSearch.PerformLayout()
        Me.gbGSDescrip.ResumeLayout(False)
        Me.gbRetScopes.ResumeLayout(False)
        Me.gbRetScopes.PerformLayout()
        Me.TabRenditions.ResumeLayout(False)
        Me.TabRenditions.PerformLayout()
        Me.gbRenditionsDescrip.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabServerOCR.ResumeLayout(False)
        Me.TabServerOCR.PerformLayout()
        Me.gbExtensions.ResumeLayout(False)
        Me.gbExtensions.PerformLayout()
        Me.gbSOCRDescrip.ResumeLayout(False)
        Me.TabFBDrive.ResumeLayout(False)
        Me.TabFBDrive.PerformLayout()
        Me.gbFBDriveProjectSelection.ResumeLayout(False)
        Me.gbFBDriveProjectSelection.PerformLayout()
        Me.TabSearchPortal.ResumeLayout(False)
        Me.TabSearchPortal.PerformLayout()
        Me.gbSearchPortalSelection.ResumeLayout(False)
        Me.gbSearchPortalSelection.PerformLayout()
        Me.cmDocLoc.ResumeLayout(False)
        Me.cmStamp.ResumeLayout(False)
        Me.cmPlugin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
