Partial Class ExchangeMailboxImportUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExchangeMailboxImportUC))
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.radImportToIndexingQueue = New System.Windows.Forms.RadioButton()
        Me.chkAttachmentsOnly = New System.Windows.Forms.CheckBox()
        Me.radImportToProject = New System.Windows.Forms.RadioButton()
        Me.cboFrom = New System.Windows.Forms.ComboBox()
        Me.cboSubject = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboBody = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboRecDate = New System.Windows.Forms.ComboBox()
        Me.chkAttachmentSeparate = New System.Windows.Forms.CheckBox()
        Me.cboDivider = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSeparator = New System.Windows.Forms.ComboBox()
        Me.cboProject = New System.Windows.Forms.ComboBox()
        Me.grpIQ = New System.Windows.Forms.GroupBox()
        Me.pnlProject = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlIndexingQueue = New System.Windows.Forms.Panel()
        Me.lblUserInfo = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbUserList = New System.Windows.Forms.ComboBox()
        Me.lblSelectUser = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboRelProject = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpProj = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDocName = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageExchange = New System.Windows.Forms.TabPage()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlExchangeServer = New System.Windows.Forms.Panel()
        Me.grpImportFrom = New System.Windows.Forms.GroupBox()
        Me.radImportInbox = New System.Windows.Forms.RadioButton()
        Me.radImportInboxSubfolder = New System.Windows.Forms.RadioButton()
        Me.radImportPublicFolder = New System.Windows.Forms.RadioButton()
        Me.cboInboxSubfolder = New System.Windows.Forms.ComboBox()
        Me.cboPublicFolder = New System.Windows.Forms.ComboBox()
        Me.grpMoveTo = New System.Windows.Forms.GroupBox()
        Me.btnRunTest = New System.Windows.Forms.Button()
        Me.cboMoveToFolder = New System.Windows.Forms.ComboBox()
        Me.radMoveToFolder = New System.Windows.Forms.RadioButton()
        Me.radMoveToDeletedItems = New System.Windows.Forms.RadioButton()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.btnTestSettings = New System.Windows.Forms.Button()
        Me.cboExchangeVersion = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.lblDomain = New System.Windows.Forms.Label()
        Me.txtDomain = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.pnlPOP3 = New System.Windows.Forms.Panel()
        Me.gbPOP2 = New System.Windows.Forms.GroupBox()
        Me.chkPOPDeletePerm = New System.Windows.Forms.CheckBox()
        Me.btnPOPRunTest = New System.Windows.Forms.Button()
        Me.gbPOP1 = New System.Windows.Forms.GroupBox()
        Me.rdPOPImportInbox = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkPOPSSL = New System.Windows.Forms.CheckBox()
        Me.btnPOPTestCon = New System.Windows.Forms.Button()
        Me.txtPOPMailServer = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtPOPPassword = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtPOPUserName = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.pnlIMAP = New System.Windows.Forms.Panel()
        Me.gbIMAP2 = New System.Windows.Forms.GroupBox()
        Me.btnIMAPRunTest = New System.Windows.Forms.Button()
        Me.rdIMAPMoveToMailboxFolder = New System.Windows.Forms.RadioButton()
        Me.rdIMAPDeletePerm = New System.Windows.Forms.RadioButton()
        Me.cmbIMAPMoveToMailBoxFolder = New System.Windows.Forms.ComboBox()
        Me.gbIMAP1 = New System.Windows.Forms.GroupBox()
        Me.cmbIMAPMailBoxFolder = New System.Windows.Forms.ComboBox()
        Me.rdIMAPImportMailboxFolder = New System.Windows.Forms.RadioButton()
        Me.rdIMAPImportInbox = New System.Windows.Forms.RadioButton()
        Me.lblIndexingQueueConversion = New System.Windows.Forms.Label()
        Me.chkIMAPSSL = New System.Windows.Forms.CheckBox()
        Me.btnIMAPTestCon = New System.Windows.Forms.Button()
        Me.txtIMAPMailServer = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtIMAPPassword = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtIMAPUserName = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlIMAPY = New System.Windows.Forms.Panel()
        Me.grpIMAPY2 = New System.Windows.Forms.GroupBox()
        Me.btnIMAPYRunTest = New System.Windows.Forms.Button()
        Me.rdIMAPYMoveToMailBoxFolder = New System.Windows.Forms.RadioButton()
        Me.rdIMAPYDeletePerm = New System.Windows.Forms.RadioButton()
        Me.cmbIMAPYMoveToMailBoxFolder = New System.Windows.Forms.ComboBox()
        Me.grpIMAPY1 = New System.Windows.Forms.GroupBox()
        Me.cmbIMAPYMailboxFolder = New System.Windows.Forms.ComboBox()
        Me.rdIMAPYImportMailboxFolder = New System.Windows.Forms.RadioButton()
        Me.rdIMAPYImportInbox = New System.Windows.Forms.RadioButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkIMAPYSSL = New System.Windows.Forms.CheckBox()
        Me.btnIMAPYTestCon = New System.Windows.Forms.Button()
        Me.txtIMAPYMailServer = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtIMAPYPassword = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtIMAPYUserName = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.pnlPOPOthers = New System.Windows.Forms.Panel()
        Me.txtPOPOPort = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.gbPOPO2 = New System.Windows.Forms.GroupBox()
        Me.chkPOPODeletePerm = New System.Windows.Forms.CheckBox()
        Me.btnPOPORunTest = New System.Windows.Forms.Button()
        Me.gbPOPO1 = New System.Windows.Forms.GroupBox()
        Me.rdPOPOImportInbox = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.chkPOPOSSL = New System.Windows.Forms.CheckBox()
        Me.btnPOPOTestCon = New System.Windows.Forms.Button()
        Me.txtPOPOMailServer = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtPOPOPassword = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtPOPOUserName = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.pnlIMAPOthers = New System.Windows.Forms.Panel()
        Me.txtIMAPOPort = New System.Windows.Forms.TextBox()
        Me.Port = New System.Windows.Forms.Label()
        Me.gbIMAPO2 = New System.Windows.Forms.GroupBox()
        Me.btnIMAPORunTest = New System.Windows.Forms.Button()
        Me.rdIMAPOMoveToMailBoxFolder = New System.Windows.Forms.RadioButton()
        Me.rdIMAPODeletePerm = New System.Windows.Forms.RadioButton()
        Me.cmbIMAPOMoveToMailBoxFolder = New System.Windows.Forms.ComboBox()
        Me.gbIMAPO1 = New System.Windows.Forms.GroupBox()
        Me.cmbIMAPOMailboxFolder = New System.Windows.Forms.ComboBox()
        Me.rdIMAPOImportMailboxFolder = New System.Windows.Forms.RadioButton()
        Me.rdIMAPOImportInbox = New System.Windows.Forms.RadioButton()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkIMAPOSSL = New System.Windows.Forms.CheckBox()
        Me.btnIMAPOTestCon = New System.Windows.Forms.Button()
        Me.txtIMAPOMailServer = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtIMAPOPassword = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtIMAPOUserName = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmbTypeMailServer = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPageBreaks = New System.Windows.Forms.TabPage()
        Me.lblBreakingWarning = New System.Windows.Forms.Label()
        Me.grpDocBreaking = New System.Windows.Forms.GroupBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.pnlDiscardBreakpage = New System.Windows.Forms.Panel()
        Me.ckbDiscardBreakPage = New System.Windows.Forms.CheckBox()
        Me.pnlByteThreshold = New System.Windows.Forms.Panel()
        Me.btnTestSizes = New System.Windows.Forms.Button()
        Me.txtByteThreshold = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.radBreakOnFBBarcode = New System.Windows.Forms.RadioButton()
        Me.radBreakOnBlankPage = New System.Windows.Forms.RadioButton()
        Me.radNoBreaking = New System.Windows.Forms.RadioButton()
        Me.TabPageImport = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.grpIQ.SuspendLayout()
        Me.pnlProject.SuspendLayout()
        Me.pnlIndexingQueue.SuspendLayout()
        Me.grpProj.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageExchange.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlExchangeServer.SuspendLayout()
        Me.grpImportFrom.SuspendLayout()
        Me.grpMoveTo.SuspendLayout()
        Me.pnlPOP3.SuspendLayout()
        Me.gbPOP2.SuspendLayout()
        Me.gbPOP1.SuspendLayout()
        Me.pnlIMAP.SuspendLayout()
        Me.gbIMAP2.SuspendLayout()
        Me.gbIMAP1.SuspendLayout()
        Me.pnlIMAPY.SuspendLayout()
        Me.grpIMAPY2.SuspendLayout()
        Me.grpIMAPY1.SuspendLayout()
        Me.pnlPOPOthers.SuspendLayout()
        Me.gbPOPO2.SuspendLayout()
        Me.gbPOPO1.SuspendLayout()
        Me.pnlIMAPOthers.SuspendLayout()
        Me.gbIMAPO2.SuspendLayout()
        Me.gbIMAPO1.SuspendLayout()
        Me.TabPageBreaks.SuspendLayout()
        Me.grpDocBreaking.SuspendLayout()
        Me.pnlDiscardBreakpage.SuspendLayout()
        Me.pnlByteThreshold.SuspendLayout()
        Me.TabPageImport.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSubject
        '
        resources.ApplyResources(Me.lblSubject, "lblSubject")
        Me.lblSubject.Name = "lblSubject"
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        '
        'radImportToIndexingQueue
        '
        resources.ApplyResources(Me.radImportToIndexingQueue, "radImportToIndexingQueue")
        Me.radImportToIndexingQueue.Checked = True
        Me.radImportToIndexingQueue.Name = "radImportToIndexingQueue"
        Me.radImportToIndexingQueue.TabStop = True
        Me.radImportToIndexingQueue.UseVisualStyleBackColor = True
        '
        'chkAttachmentsOnly
        '
        resources.ApplyResources(Me.chkAttachmentsOnly, "chkAttachmentsOnly")
        Me.chkAttachmentsOnly.Name = "chkAttachmentsOnly"
        Me.chkAttachmentsOnly.UseVisualStyleBackColor = True
        '
        'radImportToProject
        '
        resources.ApplyResources(Me.radImportToProject, "radImportToProject")
        Me.radImportToProject.BackColor = System.Drawing.Color.Transparent
        Me.radImportToProject.Name = "radImportToProject"
        Me.radImportToProject.UseVisualStyleBackColor = True
        '
        'cboFrom
        '
        Me.cboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrom.FormattingEnabled = True
        resources.ApplyResources(Me.cboFrom, "cboFrom")
        Me.cboFrom.Name = "cboFrom"
        '
        'cboSubject
        '
        Me.cboSubject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubject.FormattingEnabled = True
        resources.ApplyResources(Me.cboSubject, "cboSubject")
        Me.cboSubject.Name = "cboSubject"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboBody
        '
        Me.cboBody.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBody.FormattingEnabled = True
        resources.ApplyResources(Me.cboBody, "cboBody")
        Me.cboBody.Name = "cboBody"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboRecDate
        '
        Me.cboRecDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecDate.FormattingEnabled = True
        resources.ApplyResources(Me.cboRecDate, "cboRecDate")
        Me.cboRecDate.Name = "cboRecDate"
        '
        'chkAttachmentSeparate
        '
        resources.ApplyResources(Me.chkAttachmentSeparate, "chkAttachmentSeparate")
        Me.chkAttachmentSeparate.Name = "chkAttachmentSeparate"
        Me.chkAttachmentSeparate.UseVisualStyleBackColor = True
        '
        'cboDivider
        '
        Me.cboDivider.FormattingEnabled = True
        resources.ApplyResources(Me.cboDivider, "cboDivider")
        Me.cboDivider.Name = "cboDivider"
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
        'cboSeparator
        '
        Me.cboSeparator.FormattingEnabled = True
        resources.ApplyResources(Me.cboSeparator, "cboSeparator")
        Me.cboSeparator.Name = "cboSeparator"
        '
        'cboProject
        '
        Me.cboProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Items.AddRange(New Object() {resources.GetString("cboProject.Items")})
        resources.ApplyResources(Me.cboProject, "cboProject")
        Me.cboProject.Name = "cboProject"
        '
        'grpIQ
        '
        Me.grpIQ.Controls.Add(Me.pnlProject)
        Me.grpIQ.Controls.Add(Me.pnlIndexingQueue)
        Me.grpIQ.Controls.Add(Me.chkAttachmentsOnly)
        resources.ApplyResources(Me.grpIQ, "grpIQ")
        Me.grpIQ.Name = "grpIQ"
        Me.grpIQ.TabStop = False
        '
        'pnlProject
        '
        Me.pnlProject.Controls.Add(Me.Label10)
        Me.pnlProject.Controls.Add(Me.cboProject)
        Me.pnlProject.Controls.Add(Me.Label2)
        Me.pnlProject.Controls.Add(Me.lblFrom)
        Me.pnlProject.Controls.Add(Me.cboRecDate)
        Me.pnlProject.Controls.Add(Me.lblSubject)
        Me.pnlProject.Controls.Add(Me.cboFrom)
        Me.pnlProject.Controls.Add(Me.cboSubject)
        resources.ApplyResources(Me.pnlProject, "pnlProject")
        Me.pnlProject.Name = "pnlProject"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'pnlIndexingQueue
        '
        Me.pnlIndexingQueue.Controls.Add(Me.lblUserInfo)
        Me.pnlIndexingQueue.Controls.Add(Me.Label8)
        Me.pnlIndexingQueue.Controls.Add(Me.cmbUserList)
        Me.pnlIndexingQueue.Controls.Add(Me.lblSelectUser)
        Me.pnlIndexingQueue.Controls.Add(Me.Label9)
        Me.pnlIndexingQueue.Controls.Add(Me.cboRelProject)
        Me.pnlIndexingQueue.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.pnlIndexingQueue, "pnlIndexingQueue")
        Me.pnlIndexingQueue.Name = "pnlIndexingQueue"
        '
        'lblUserInfo
        '
        resources.ApplyResources(Me.lblUserInfo, "lblUserInfo")
        Me.lblUserInfo.Name = "lblUserInfo"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cmbUserList
        '
        Me.cmbUserList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUserList.FormattingEnabled = True
        resources.ApplyResources(Me.cmbUserList, "cmbUserList")
        Me.cmbUserList.Name = "cmbUserList"
        '
        'lblSelectUser
        '
        resources.ApplyResources(Me.lblSelectUser, "lblSelectUser")
        Me.lblSelectUser.Name = "lblSelectUser"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'cboRelProject
        '
        Me.cboRelProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRelProject.FormattingEnabled = True
        Me.cboRelProject.Items.AddRange(New Object() {resources.GetString("cboRelProject.Items")})
        resources.ApplyResources(Me.cboRelProject, "cboRelProject")
        Me.cboRelProject.Name = "cboRelProject"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'grpProj
        '
        Me.grpProj.Controls.Add(Me.Label4)
        Me.grpProj.Controls.Add(Me.Label5)
        Me.grpProj.Controls.Add(Me.cboDocName)
        Me.grpProj.Controls.Add(Me.Label1)
        Me.grpProj.Controls.Add(Me.cboSeparator)
        Me.grpProj.Controls.Add(Me.Label3)
        Me.grpProj.Controls.Add(Me.cboDivider)
        Me.grpProj.Controls.Add(Me.chkAttachmentSeparate)
        Me.grpProj.Controls.Add(Me.cboBody)
        resources.ApplyResources(Me.grpProj, "grpProj")
        Me.grpProj.Name = "grpProj"
        Me.grpProj.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboDocName
        '
        Me.cboDocName.FormattingEnabled = True
        resources.ApplyResources(Me.cboDocName, "cboDocName")
        Me.cboDocName.Name = "cboDocName"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageExchange)
        Me.TabControl1.Controls.Add(Me.TabPageBreaks)
        Me.TabControl1.Controls.Add(Me.TabPageImport)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPageExchange
        '
        Me.TabPageExchange.Controls.Add(Me.pnlMain)
        Me.TabPageExchange.Controls.Add(Me.cmbTypeMailServer)
        Me.TabPageExchange.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.TabPageExchange, "TabPageExchange")
        Me.TabPageExchange.Name = "TabPageExchange"
        Me.TabPageExchange.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlExchangeServer)
        Me.pnlMain.Controls.Add(Me.pnlPOP3)
        Me.pnlMain.Controls.Add(Me.pnlIMAP)
        Me.pnlMain.Controls.Add(Me.pnlIMAPY)
        Me.pnlMain.Controls.Add(Me.pnlPOPOthers)
        Me.pnlMain.Controls.Add(Me.pnlIMAPOthers)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlExchangeServer
        '
        Me.pnlExchangeServer.Controls.Add(Me.grpImportFrom)
        Me.pnlExchangeServer.Controls.Add(Me.grpMoveTo)
        Me.pnlExchangeServer.Controls.Add(Me.chkSSL)
        Me.pnlExchangeServer.Controls.Add(Me.btnTestSettings)
        Me.pnlExchangeServer.Controls.Add(Me.cboExchangeVersion)
        Me.pnlExchangeServer.Controls.Add(Me.Label11)
        Me.pnlExchangeServer.Controls.Add(Me.Label7)
        Me.pnlExchangeServer.Controls.Add(Me.txtEmailAddress)
        Me.pnlExchangeServer.Controls.Add(Me.txtServerName)
        Me.pnlExchangeServer.Controls.Add(Me.lblServer)
        Me.pnlExchangeServer.Controls.Add(Me.lblDomain)
        Me.pnlExchangeServer.Controls.Add(Me.txtDomain)
        Me.pnlExchangeServer.Controls.Add(Me.txtPassword)
        Me.pnlExchangeServer.Controls.Add(Me.lblUser)
        Me.pnlExchangeServer.Controls.Add(Me.txtUser)
        Me.pnlExchangeServer.Controls.Add(Me.lblPassword)
        resources.ApplyResources(Me.pnlExchangeServer, "pnlExchangeServer")
        Me.pnlExchangeServer.Name = "pnlExchangeServer"
        '
        'grpImportFrom
        '
        Me.grpImportFrom.Controls.Add(Me.radImportInbox)
        Me.grpImportFrom.Controls.Add(Me.radImportInboxSubfolder)
        Me.grpImportFrom.Controls.Add(Me.radImportPublicFolder)
        Me.grpImportFrom.Controls.Add(Me.cboInboxSubfolder)
        Me.grpImportFrom.Controls.Add(Me.cboPublicFolder)
        resources.ApplyResources(Me.grpImportFrom, "grpImportFrom")
        Me.grpImportFrom.Name = "grpImportFrom"
        Me.grpImportFrom.TabStop = False
        '
        'radImportInbox
        '
        resources.ApplyResources(Me.radImportInbox, "radImportInbox")
        Me.radImportInbox.Checked = True
        Me.radImportInbox.Name = "radImportInbox"
        Me.radImportInbox.TabStop = True
        Me.radImportInbox.UseVisualStyleBackColor = True
        '
        'radImportInboxSubfolder
        '
        resources.ApplyResources(Me.radImportInboxSubfolder, "radImportInboxSubfolder")
        Me.radImportInboxSubfolder.Name = "radImportInboxSubfolder"
        Me.radImportInboxSubfolder.UseVisualStyleBackColor = True
        '
        'radImportPublicFolder
        '
        resources.ApplyResources(Me.radImportPublicFolder, "radImportPublicFolder")
        Me.radImportPublicFolder.Name = "radImportPublicFolder"
        Me.radImportPublicFolder.UseVisualStyleBackColor = True
        '
        'cboInboxSubfolder
        '
        Me.cboInboxSubfolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInboxSubfolder.FormattingEnabled = True
        resources.ApplyResources(Me.cboInboxSubfolder, "cboInboxSubfolder")
        Me.cboInboxSubfolder.Name = "cboInboxSubfolder"
        '
        'cboPublicFolder
        '
        Me.cboPublicFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPublicFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cboPublicFolder, "cboPublicFolder")
        Me.cboPublicFolder.Name = "cboPublicFolder"
        '
        'grpMoveTo
        '
        Me.grpMoveTo.Controls.Add(Me.btnRunTest)
        Me.grpMoveTo.Controls.Add(Me.cboMoveToFolder)
        Me.grpMoveTo.Controls.Add(Me.radMoveToFolder)
        Me.grpMoveTo.Controls.Add(Me.radMoveToDeletedItems)
        resources.ApplyResources(Me.grpMoveTo, "grpMoveTo")
        Me.grpMoveTo.Name = "grpMoveTo"
        Me.grpMoveTo.TabStop = False
        '
        'btnRunTest
        '
        resources.ApplyResources(Me.btnRunTest, "btnRunTest")
        Me.btnRunTest.Name = "btnRunTest"
        Me.btnRunTest.UseVisualStyleBackColor = True
        '
        'cboMoveToFolder
        '
        Me.cboMoveToFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMoveToFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cboMoveToFolder, "cboMoveToFolder")
        Me.cboMoveToFolder.Name = "cboMoveToFolder"
        '
        'radMoveToFolder
        '
        resources.ApplyResources(Me.radMoveToFolder, "radMoveToFolder")
        Me.radMoveToFolder.Name = "radMoveToFolder"
        Me.radMoveToFolder.UseVisualStyleBackColor = True
        '
        'radMoveToDeletedItems
        '
        resources.ApplyResources(Me.radMoveToDeletedItems, "radMoveToDeletedItems")
        Me.radMoveToDeletedItems.Checked = True
        Me.radMoveToDeletedItems.Name = "radMoveToDeletedItems"
        Me.radMoveToDeletedItems.TabStop = True
        Me.radMoveToDeletedItems.UseVisualStyleBackColor = True
        '
        'chkSSL
        '
        resources.ApplyResources(Me.chkSSL, "chkSSL")
        Me.chkSSL.Checked = True
        Me.chkSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'btnTestSettings
        '
        resources.ApplyResources(Me.btnTestSettings, "btnTestSettings")
        Me.btnTestSettings.Name = "btnTestSettings"
        Me.btnTestSettings.UseVisualStyleBackColor = True
        '
        'cboExchangeVersion
        '
        Me.cboExchangeVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExchangeVersion.FormattingEnabled = True
        Me.cboExchangeVersion.Items.AddRange(New Object() {resources.GetString("cboExchangeVersion.Items"), resources.GetString("cboExchangeVersion.Items1"), resources.GetString("cboExchangeVersion.Items2"), resources.GetString("cboExchangeVersion.Items3"), resources.GetString("cboExchangeVersion.Items4")})
        resources.ApplyResources(Me.cboExchangeVersion, "cboExchangeVersion")
        Me.cboExchangeVersion.Name = "cboExchangeVersion"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtEmailAddress
        '
        resources.ApplyResources(Me.txtEmailAddress, "txtEmailAddress")
        Me.txtEmailAddress.Name = "txtEmailAddress"
        '
        'txtServerName
        '
        resources.ApplyResources(Me.txtServerName, "txtServerName")
        Me.txtServerName.Name = "txtServerName"
        '
        'lblServer
        '
        resources.ApplyResources(Me.lblServer, "lblServer")
        Me.lblServer.Name = "lblServer"
        '
        'lblDomain
        '
        resources.ApplyResources(Me.lblDomain, "lblDomain")
        Me.lblDomain.Name = "lblDomain"
        '
        'txtDomain
        '
        resources.ApplyResources(Me.txtDomain, "txtDomain")
        Me.txtDomain.Name = "txtDomain"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'txtUser
        '
        resources.ApplyResources(Me.txtUser, "txtUser")
        Me.txtUser.Name = "txtUser"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'pnlPOP3
        '
        Me.pnlPOP3.Controls.Add(Me.gbPOP2)
        Me.pnlPOP3.Controls.Add(Me.gbPOP1)
        Me.pnlPOP3.Controls.Add(Me.Label19)
        Me.pnlPOP3.Controls.Add(Me.chkPOPSSL)
        Me.pnlPOP3.Controls.Add(Me.btnPOPTestCon)
        Me.pnlPOP3.Controls.Add(Me.txtPOPMailServer)
        Me.pnlPOP3.Controls.Add(Me.Label20)
        Me.pnlPOP3.Controls.Add(Me.txtPOPPassword)
        Me.pnlPOP3.Controls.Add(Me.Label21)
        Me.pnlPOP3.Controls.Add(Me.txtPOPUserName)
        Me.pnlPOP3.Controls.Add(Me.Label22)
        resources.ApplyResources(Me.pnlPOP3, "pnlPOP3")
        Me.pnlPOP3.Name = "pnlPOP3"
        '
        'gbPOP2
        '
        Me.gbPOP2.Controls.Add(Me.chkPOPDeletePerm)
        Me.gbPOP2.Controls.Add(Me.btnPOPRunTest)
        resources.ApplyResources(Me.gbPOP2, "gbPOP2")
        Me.gbPOP2.Name = "gbPOP2"
        Me.gbPOP2.TabStop = False
        '
        'chkPOPDeletePerm
        '
        resources.ApplyResources(Me.chkPOPDeletePerm, "chkPOPDeletePerm")
        Me.chkPOPDeletePerm.Name = "chkPOPDeletePerm"
        Me.chkPOPDeletePerm.UseVisualStyleBackColor = True
        '
        'btnPOPRunTest
        '
        resources.ApplyResources(Me.btnPOPRunTest, "btnPOPRunTest")
        Me.btnPOPRunTest.Name = "btnPOPRunTest"
        Me.btnPOPRunTest.UseVisualStyleBackColor = True
        '
        'gbPOP1
        '
        Me.gbPOP1.Controls.Add(Me.rdPOPImportInbox)
        resources.ApplyResources(Me.gbPOP1, "gbPOP1")
        Me.gbPOP1.Name = "gbPOP1"
        Me.gbPOP1.TabStop = False
        '
        'rdPOPImportInbox
        '
        resources.ApplyResources(Me.rdPOPImportInbox, "rdPOPImportInbox")
        Me.rdPOPImportInbox.Checked = True
        Me.rdPOPImportInbox.Name = "rdPOPImportInbox"
        Me.rdPOPImportInbox.TabStop = True
        Me.rdPOPImportInbox.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'chkPOPSSL
        '
        resources.ApplyResources(Me.chkPOPSSL, "chkPOPSSL")
        Me.chkPOPSSL.Checked = True
        Me.chkPOPSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPOPSSL.Name = "chkPOPSSL"
        Me.chkPOPSSL.UseVisualStyleBackColor = True
        '
        'btnPOPTestCon
        '
        resources.ApplyResources(Me.btnPOPTestCon, "btnPOPTestCon")
        Me.btnPOPTestCon.Name = "btnPOPTestCon"
        Me.btnPOPTestCon.UseVisualStyleBackColor = True
        '
        'txtPOPMailServer
        '
        resources.ApplyResources(Me.txtPOPMailServer, "txtPOPMailServer")
        Me.txtPOPMailServer.Name = "txtPOPMailServer"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtPOPPassword
        '
        resources.ApplyResources(Me.txtPOPPassword, "txtPOPPassword")
        Me.txtPOPPassword.Name = "txtPOPPassword"
        Me.txtPOPPassword.UseSystemPasswordChar = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtPOPUserName
        '
        resources.ApplyResources(Me.txtPOPUserName, "txtPOPUserName")
        Me.txtPOPUserName.Name = "txtPOPUserName"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'pnlIMAP
        '
        Me.pnlIMAP.Controls.Add(Me.gbIMAP2)
        Me.pnlIMAP.Controls.Add(Me.gbIMAP1)
        Me.pnlIMAP.Controls.Add(Me.lblIndexingQueueConversion)
        Me.pnlIMAP.Controls.Add(Me.chkIMAPSSL)
        Me.pnlIMAP.Controls.Add(Me.btnIMAPTestCon)
        Me.pnlIMAP.Controls.Add(Me.txtIMAPMailServer)
        Me.pnlIMAP.Controls.Add(Me.Label16)
        Me.pnlIMAP.Controls.Add(Me.txtIMAPPassword)
        Me.pnlIMAP.Controls.Add(Me.Label17)
        Me.pnlIMAP.Controls.Add(Me.txtIMAPUserName)
        Me.pnlIMAP.Controls.Add(Me.Label18)
        resources.ApplyResources(Me.pnlIMAP, "pnlIMAP")
        Me.pnlIMAP.Name = "pnlIMAP"
        '
        'gbIMAP2
        '
        Me.gbIMAP2.Controls.Add(Me.btnIMAPRunTest)
        Me.gbIMAP2.Controls.Add(Me.rdIMAPMoveToMailboxFolder)
        Me.gbIMAP2.Controls.Add(Me.rdIMAPDeletePerm)
        Me.gbIMAP2.Controls.Add(Me.cmbIMAPMoveToMailBoxFolder)
        resources.ApplyResources(Me.gbIMAP2, "gbIMAP2")
        Me.gbIMAP2.Name = "gbIMAP2"
        Me.gbIMAP2.TabStop = False
        '
        'btnIMAPRunTest
        '
        resources.ApplyResources(Me.btnIMAPRunTest, "btnIMAPRunTest")
        Me.btnIMAPRunTest.Name = "btnIMAPRunTest"
        Me.btnIMAPRunTest.UseVisualStyleBackColor = True
        '
        'rdIMAPMoveToMailboxFolder
        '
        resources.ApplyResources(Me.rdIMAPMoveToMailboxFolder, "rdIMAPMoveToMailboxFolder")
        Me.rdIMAPMoveToMailboxFolder.Name = "rdIMAPMoveToMailboxFolder"
        Me.rdIMAPMoveToMailboxFolder.TabStop = True
        Me.rdIMAPMoveToMailboxFolder.UseVisualStyleBackColor = True
        '
        'rdIMAPDeletePerm
        '
        resources.ApplyResources(Me.rdIMAPDeletePerm, "rdIMAPDeletePerm")
        Me.rdIMAPDeletePerm.Checked = True
        Me.rdIMAPDeletePerm.Name = "rdIMAPDeletePerm"
        Me.rdIMAPDeletePerm.TabStop = True
        Me.rdIMAPDeletePerm.UseVisualStyleBackColor = True
        '
        'cmbIMAPMoveToMailBoxFolder
        '
        Me.cmbIMAPMoveToMailBoxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIMAPMoveToMailBoxFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cmbIMAPMoveToMailBoxFolder, "cmbIMAPMoveToMailBoxFolder")
        Me.cmbIMAPMoveToMailBoxFolder.Name = "cmbIMAPMoveToMailBoxFolder"
        '
        'gbIMAP1
        '
        Me.gbIMAP1.Controls.Add(Me.cmbIMAPMailBoxFolder)
        Me.gbIMAP1.Controls.Add(Me.rdIMAPImportMailboxFolder)
        Me.gbIMAP1.Controls.Add(Me.rdIMAPImportInbox)
        resources.ApplyResources(Me.gbIMAP1, "gbIMAP1")
        Me.gbIMAP1.Name = "gbIMAP1"
        Me.gbIMAP1.TabStop = False
        '
        'cmbIMAPMailBoxFolder
        '
        Me.cmbIMAPMailBoxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIMAPMailBoxFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cmbIMAPMailBoxFolder, "cmbIMAPMailBoxFolder")
        Me.cmbIMAPMailBoxFolder.Name = "cmbIMAPMailBoxFolder"
        '
        'rdIMAPImportMailboxFolder
        '
        resources.ApplyResources(Me.rdIMAPImportMailboxFolder, "rdIMAPImportMailboxFolder")
        Me.rdIMAPImportMailboxFolder.Name = "rdIMAPImportMailboxFolder"
        Me.rdIMAPImportMailboxFolder.UseVisualStyleBackColor = True
        '
        'rdIMAPImportInbox
        '
        resources.ApplyResources(Me.rdIMAPImportInbox, "rdIMAPImportInbox")
        Me.rdIMAPImportInbox.Checked = True
        Me.rdIMAPImportInbox.Name = "rdIMAPImportInbox"
        Me.rdIMAPImportInbox.TabStop = True
        Me.rdIMAPImportInbox.UseVisualStyleBackColor = True
        '
        'lblIndexingQueueConversion
        '
        resources.ApplyResources(Me.lblIndexingQueueConversion, "lblIndexingQueueConversion")
        Me.lblIndexingQueueConversion.Name = "lblIndexingQueueConversion"
        '
        'chkIMAPSSL
        '
        resources.ApplyResources(Me.chkIMAPSSL, "chkIMAPSSL")
        Me.chkIMAPSSL.Checked = True
        Me.chkIMAPSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIMAPSSL.Name = "chkIMAPSSL"
        Me.chkIMAPSSL.UseVisualStyleBackColor = True
        '
        'btnIMAPTestCon
        '
        resources.ApplyResources(Me.btnIMAPTestCon, "btnIMAPTestCon")
        Me.btnIMAPTestCon.Name = "btnIMAPTestCon"
        Me.btnIMAPTestCon.UseVisualStyleBackColor = True
        '
        'txtIMAPMailServer
        '
        resources.ApplyResources(Me.txtIMAPMailServer, "txtIMAPMailServer")
        Me.txtIMAPMailServer.Name = "txtIMAPMailServer"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtIMAPPassword
        '
        resources.ApplyResources(Me.txtIMAPPassword, "txtIMAPPassword")
        Me.txtIMAPPassword.Name = "txtIMAPPassword"
        Me.txtIMAPPassword.UseSystemPasswordChar = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtIMAPUserName
        '
        resources.ApplyResources(Me.txtIMAPUserName, "txtIMAPUserName")
        Me.txtIMAPUserName.Name = "txtIMAPUserName"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'pnlIMAPY
        '
        Me.pnlIMAPY.Controls.Add(Me.grpIMAPY2)
        Me.pnlIMAPY.Controls.Add(Me.grpIMAPY1)
        Me.pnlIMAPY.Controls.Add(Me.Label23)
        Me.pnlIMAPY.Controls.Add(Me.chkIMAPYSSL)
        Me.pnlIMAPY.Controls.Add(Me.btnIMAPYTestCon)
        Me.pnlIMAPY.Controls.Add(Me.txtIMAPYMailServer)
        Me.pnlIMAPY.Controls.Add(Me.Label24)
        Me.pnlIMAPY.Controls.Add(Me.txtIMAPYPassword)
        Me.pnlIMAPY.Controls.Add(Me.Label25)
        Me.pnlIMAPY.Controls.Add(Me.txtIMAPYUserName)
        Me.pnlIMAPY.Controls.Add(Me.Label26)
        resources.ApplyResources(Me.pnlIMAPY, "pnlIMAPY")
        Me.pnlIMAPY.Name = "pnlIMAPY"
        '
        'grpIMAPY2
        '
        Me.grpIMAPY2.Controls.Add(Me.btnIMAPYRunTest)
        Me.grpIMAPY2.Controls.Add(Me.rdIMAPYMoveToMailBoxFolder)
        Me.grpIMAPY2.Controls.Add(Me.rdIMAPYDeletePerm)
        Me.grpIMAPY2.Controls.Add(Me.cmbIMAPYMoveToMailBoxFolder)
        resources.ApplyResources(Me.grpIMAPY2, "grpIMAPY2")
        Me.grpIMAPY2.Name = "grpIMAPY2"
        Me.grpIMAPY2.TabStop = False
        '
        'btnIMAPYRunTest
        '
        resources.ApplyResources(Me.btnIMAPYRunTest, "btnIMAPYRunTest")
        Me.btnIMAPYRunTest.Name = "btnIMAPYRunTest"
        Me.btnIMAPYRunTest.UseVisualStyleBackColor = True
        '
        'rdIMAPYMoveToMailBoxFolder
        '
        resources.ApplyResources(Me.rdIMAPYMoveToMailBoxFolder, "rdIMAPYMoveToMailBoxFolder")
        Me.rdIMAPYMoveToMailBoxFolder.Name = "rdIMAPYMoveToMailBoxFolder"
        Me.rdIMAPYMoveToMailBoxFolder.TabStop = True
        Me.rdIMAPYMoveToMailBoxFolder.UseVisualStyleBackColor = True
        '
        'rdIMAPYDeletePerm
        '
        resources.ApplyResources(Me.rdIMAPYDeletePerm, "rdIMAPYDeletePerm")
        Me.rdIMAPYDeletePerm.Checked = True
        Me.rdIMAPYDeletePerm.Name = "rdIMAPYDeletePerm"
        Me.rdIMAPYDeletePerm.TabStop = True
        Me.rdIMAPYDeletePerm.UseVisualStyleBackColor = True
        '
        'cmbIMAPYMoveToMailBoxFolder
        '
        Me.cmbIMAPYMoveToMailBoxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIMAPYMoveToMailBoxFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cmbIMAPYMoveToMailBoxFolder, "cmbIMAPYMoveToMailBoxFolder")
        Me.cmbIMAPYMoveToMailBoxFolder.Name = "cmbIMAPYMoveToMailBoxFolder"
        '
        'grpIMAPY1
        '
        Me.grpIMAPY1.Controls.Add(Me.cmbIMAPYMailboxFolder)
        Me.grpIMAPY1.Controls.Add(Me.rdIMAPYImportMailboxFolder)
        Me.grpIMAPY1.Controls.Add(Me.rdIMAPYImportInbox)
        resources.ApplyResources(Me.grpIMAPY1, "grpIMAPY1")
        Me.grpIMAPY1.Name = "grpIMAPY1"
        Me.grpIMAPY1.TabStop = False
        '
        'cmbIMAPYMailboxFolder
        '
        Me.cmbIMAPYMailboxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIMAPYMailboxFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cmbIMAPYMailboxFolder, "cmbIMAPYMailboxFolder")
        Me.cmbIMAPYMailboxFolder.Name = "cmbIMAPYMailboxFolder"
        '
        'rdIMAPYImportMailboxFolder
        '
        resources.ApplyResources(Me.rdIMAPYImportMailboxFolder, "rdIMAPYImportMailboxFolder")
        Me.rdIMAPYImportMailboxFolder.Name = "rdIMAPYImportMailboxFolder"
        Me.rdIMAPYImportMailboxFolder.UseVisualStyleBackColor = True
        '
        'rdIMAPYImportInbox
        '
        resources.ApplyResources(Me.rdIMAPYImportInbox, "rdIMAPYImportInbox")
        Me.rdIMAPYImportInbox.Checked = True
        Me.rdIMAPYImportInbox.Name = "rdIMAPYImportInbox"
        Me.rdIMAPYImportInbox.TabStop = True
        Me.rdIMAPYImportInbox.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'chkIMAPYSSL
        '
        resources.ApplyResources(Me.chkIMAPYSSL, "chkIMAPYSSL")
        Me.chkIMAPYSSL.Checked = True
        Me.chkIMAPYSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIMAPYSSL.Name = "chkIMAPYSSL"
        Me.chkIMAPYSSL.UseVisualStyleBackColor = True
        '
        'btnIMAPYTestCon
        '
        resources.ApplyResources(Me.btnIMAPYTestCon, "btnIMAPYTestCon")
        Me.btnIMAPYTestCon.Name = "btnIMAPYTestCon"
        Me.btnIMAPYTestCon.UseVisualStyleBackColor = True
        '
        'txtIMAPYMailServer
        '
        resources.ApplyResources(Me.txtIMAPYMailServer, "txtIMAPYMailServer")
        Me.txtIMAPYMailServer.Name = "txtIMAPYMailServer"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtIMAPYPassword
        '
        resources.ApplyResources(Me.txtIMAPYPassword, "txtIMAPYPassword")
        Me.txtIMAPYPassword.Name = "txtIMAPYPassword"
        Me.txtIMAPYPassword.UseSystemPasswordChar = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'txtIMAPYUserName
        '
        resources.ApplyResources(Me.txtIMAPYUserName, "txtIMAPYUserName")
        Me.txtIMAPYUserName.Name = "txtIMAPYUserName"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'pnlPOPOthers
        '
        Me.pnlPOPOthers.Controls.Add(Me.txtPOPOPort)
        Me.pnlPOPOthers.Controls.Add(Me.Label35)
        Me.pnlPOPOthers.Controls.Add(Me.gbPOPO2)
        Me.pnlPOPOthers.Controls.Add(Me.gbPOPO1)
        Me.pnlPOPOthers.Controls.Add(Me.Label31)
        Me.pnlPOPOthers.Controls.Add(Me.chkPOPOSSL)
        Me.pnlPOPOthers.Controls.Add(Me.btnPOPOTestCon)
        Me.pnlPOPOthers.Controls.Add(Me.txtPOPOMailServer)
        Me.pnlPOPOthers.Controls.Add(Me.Label32)
        Me.pnlPOPOthers.Controls.Add(Me.txtPOPOPassword)
        Me.pnlPOPOthers.Controls.Add(Me.Label33)
        Me.pnlPOPOthers.Controls.Add(Me.txtPOPOUserName)
        Me.pnlPOPOthers.Controls.Add(Me.Label34)
        resources.ApplyResources(Me.pnlPOPOthers, "pnlPOPOthers")
        Me.pnlPOPOthers.Name = "pnlPOPOthers"
        '
        'txtPOPOPort
        '
        resources.ApplyResources(Me.txtPOPOPort, "txtPOPOPort")
        Me.txtPOPOPort.Name = "txtPOPOPort"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'gbPOPO2
        '
        Me.gbPOPO2.Controls.Add(Me.chkPOPODeletePerm)
        Me.gbPOPO2.Controls.Add(Me.btnPOPORunTest)
        resources.ApplyResources(Me.gbPOPO2, "gbPOPO2")
        Me.gbPOPO2.Name = "gbPOPO2"
        Me.gbPOPO2.TabStop = False
        '
        'chkPOPODeletePerm
        '
        resources.ApplyResources(Me.chkPOPODeletePerm, "chkPOPODeletePerm")
        Me.chkPOPODeletePerm.Name = "chkPOPODeletePerm"
        Me.chkPOPODeletePerm.UseVisualStyleBackColor = True
        '
        'btnPOPORunTest
        '
        resources.ApplyResources(Me.btnPOPORunTest, "btnPOPORunTest")
        Me.btnPOPORunTest.Name = "btnPOPORunTest"
        Me.btnPOPORunTest.UseVisualStyleBackColor = True
        '
        'gbPOPO1
        '
        Me.gbPOPO1.Controls.Add(Me.rdPOPOImportInbox)
        resources.ApplyResources(Me.gbPOPO1, "gbPOPO1")
        Me.gbPOPO1.Name = "gbPOPO1"
        Me.gbPOPO1.TabStop = False
        '
        'rdPOPOImportInbox
        '
        resources.ApplyResources(Me.rdPOPOImportInbox, "rdPOPOImportInbox")
        Me.rdPOPOImportInbox.Checked = True
        Me.rdPOPOImportInbox.Name = "rdPOPOImportInbox"
        Me.rdPOPOImportInbox.TabStop = True
        Me.rdPOPOImportInbox.UseVisualStyleBackColor = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'chkPOPOSSL
        '
        resources.ApplyResources(Me.chkPOPOSSL, "chkPOPOSSL")
        Me.chkPOPOSSL.Checked = True
        Me.chkPOPOSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPOPOSSL.Name = "chkPOPOSSL"
        Me.chkPOPOSSL.UseVisualStyleBackColor = True
        '
        'btnPOPOTestCon
        '
        resources.ApplyResources(Me.btnPOPOTestCon, "btnPOPOTestCon")
        Me.btnPOPOTestCon.Name = "btnPOPOTestCon"
        Me.btnPOPOTestCon.UseVisualStyleBackColor = True
        '
        'txtPOPOMailServer
        '
        resources.ApplyResources(Me.txtPOPOMailServer, "txtPOPOMailServer")
        Me.txtPOPOMailServer.Name = "txtPOPOMailServer"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txtPOPOPassword
        '
        resources.ApplyResources(Me.txtPOPOPassword, "txtPOPOPassword")
        Me.txtPOPOPassword.Name = "txtPOPOPassword"
        Me.txtPOPOPassword.UseSystemPasswordChar = True
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'txtPOPOUserName
        '
        resources.ApplyResources(Me.txtPOPOUserName, "txtPOPOUserName")
        Me.txtPOPOUserName.Name = "txtPOPOUserName"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'pnlIMAPOthers
        '
        Me.pnlIMAPOthers.Controls.Add(Me.txtIMAPOPort)
        Me.pnlIMAPOthers.Controls.Add(Me.Port)
        Me.pnlIMAPOthers.Controls.Add(Me.gbIMAPO2)
        Me.pnlIMAPOthers.Controls.Add(Me.gbIMAPO1)
        Me.pnlIMAPOthers.Controls.Add(Me.Label27)
        Me.pnlIMAPOthers.Controls.Add(Me.chkIMAPOSSL)
        Me.pnlIMAPOthers.Controls.Add(Me.btnIMAPOTestCon)
        Me.pnlIMAPOthers.Controls.Add(Me.txtIMAPOMailServer)
        Me.pnlIMAPOthers.Controls.Add(Me.Label28)
        Me.pnlIMAPOthers.Controls.Add(Me.txtIMAPOPassword)
        Me.pnlIMAPOthers.Controls.Add(Me.Label29)
        Me.pnlIMAPOthers.Controls.Add(Me.txtIMAPOUserName)
        Me.pnlIMAPOthers.Controls.Add(Me.Label30)
        resources.ApplyResources(Me.pnlIMAPOthers, "pnlIMAPOthers")
        Me.pnlIMAPOthers.Name = "pnlIMAPOthers"
        '
        'txtIMAPOPort
        '
        resources.ApplyResources(Me.txtIMAPOPort, "txtIMAPOPort")
        Me.txtIMAPOPort.Name = "txtIMAPOPort"
        '
        'Port
        '
        resources.ApplyResources(Me.Port, "Port")
        Me.Port.Name = "Port"
        '
        'gbIMAPO2
        '
        Me.gbIMAPO2.Controls.Add(Me.btnIMAPORunTest)
        Me.gbIMAPO2.Controls.Add(Me.rdIMAPOMoveToMailBoxFolder)
        Me.gbIMAPO2.Controls.Add(Me.rdIMAPODeletePerm)
        Me.gbIMAPO2.Controls.Add(Me.cmbIMAPOMoveToMailBoxFolder)
        resources.ApplyResources(Me.gbIMAPO2, "gbIMAPO2")
        Me.gbIMAPO2.Name = "gbIMAPO2"
        Me.gbIMAPO2.TabStop = False
        '
        'btnIMAPORunTest
        '
        resources.ApplyResources(Me.btnIMAPORunTest, "btnIMAPORunTest")
        Me.btnIMAPORunTest.Name = "btnIMAPORunTest"
        Me.btnIMAPORunTest.UseVisualStyleBackColor = True
        '
        'rdIMAPOMoveToMailBoxFolder
        '
        resources.ApplyResources(Me.rdIMAPOMoveToMailBoxFolder, "rdIMAPOMoveToMailBoxFolder")
        Me.rdIMAPOMoveToMailBoxFolder.Name = "rdIMAPOMoveToMailBoxFolder"
        Me.rdIMAPOMoveToMailBoxFolder.TabStop = True
        Me.rdIMAPOMoveToMailBoxFolder.UseVisualStyleBackColor = True
        '
        'rdIMAPODeletePerm
        '
        resources.ApplyResources(Me.rdIMAPODeletePerm, "rdIMAPODeletePerm")
        Me.rdIMAPODeletePerm.Checked = True
        Me.rdIMAPODeletePerm.Name = "rdIMAPODeletePerm"
        Me.rdIMAPODeletePerm.TabStop = True
        Me.rdIMAPODeletePerm.UseVisualStyleBackColor = True
        '
        'cmbIMAPOMoveToMailBoxFolder
        '
        Me.cmbIMAPOMoveToMailBoxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIMAPOMoveToMailBoxFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cmbIMAPOMoveToMailBoxFolder, "cmbIMAPOMoveToMailBoxFolder")
        Me.cmbIMAPOMoveToMailBoxFolder.Name = "cmbIMAPOMoveToMailBoxFolder"
        '
        'gbIMAPO1
        '
        Me.gbIMAPO1.Controls.Add(Me.cmbIMAPOMailboxFolder)
        Me.gbIMAPO1.Controls.Add(Me.rdIMAPOImportMailboxFolder)
        Me.gbIMAPO1.Controls.Add(Me.rdIMAPOImportInbox)
        resources.ApplyResources(Me.gbIMAPO1, "gbIMAPO1")
        Me.gbIMAPO1.Name = "gbIMAPO1"
        Me.gbIMAPO1.TabStop = False
        '
        'cmbIMAPOMailboxFolder
        '
        Me.cmbIMAPOMailboxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIMAPOMailboxFolder.FormattingEnabled = True
        resources.ApplyResources(Me.cmbIMAPOMailboxFolder, "cmbIMAPOMailboxFolder")
        Me.cmbIMAPOMailboxFolder.Name = "cmbIMAPOMailboxFolder"
        '
        'rdIMAPOImportMailboxFolder
        '
        resources.ApplyResources(Me.rdIMAPOImportMailboxFolder, "rdIMAPOImportMailboxFolder")
        Me.rdIMAPOImportMailboxFolder.Name = "rdIMAPOImportMailboxFolder"
        Me.rdIMAPOImportMailboxFolder.UseVisualStyleBackColor = True
        '
        'rdIMAPOImportInbox
        '
        resources.ApplyResources(Me.rdIMAPOImportInbox, "rdIMAPOImportInbox")
        Me.rdIMAPOImportInbox.Checked = True
        Me.rdIMAPOImportInbox.Name = "rdIMAPOImportInbox"
        Me.rdIMAPOImportInbox.TabStop = True
        Me.rdIMAPOImportInbox.UseVisualStyleBackColor = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'chkIMAPOSSL
        '
        resources.ApplyResources(Me.chkIMAPOSSL, "chkIMAPOSSL")
        Me.chkIMAPOSSL.Checked = True
        Me.chkIMAPOSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIMAPOSSL.Name = "chkIMAPOSSL"
        Me.chkIMAPOSSL.UseVisualStyleBackColor = True
        '
        'btnIMAPOTestCon
        '
        resources.ApplyResources(Me.btnIMAPOTestCon, "btnIMAPOTestCon")
        Me.btnIMAPOTestCon.Name = "btnIMAPOTestCon"
        Me.btnIMAPOTestCon.UseVisualStyleBackColor = True
        '
        'txtIMAPOMailServer
        '
        resources.ApplyResources(Me.txtIMAPOMailServer, "txtIMAPOMailServer")
        Me.txtIMAPOMailServer.Name = "txtIMAPOMailServer"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtIMAPOPassword
        '
        resources.ApplyResources(Me.txtIMAPOPassword, "txtIMAPOPassword")
        Me.txtIMAPOPassword.Name = "txtIMAPOPassword"
        Me.txtIMAPOPassword.UseSystemPasswordChar = True
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txtIMAPOUserName
        '
        resources.ApplyResources(Me.txtIMAPOUserName, "txtIMAPOUserName")
        Me.txtIMAPOUserName.Name = "txtIMAPOUserName"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'cmbTypeMailServer
        '
        Me.cmbTypeMailServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTypeMailServer.FormattingEnabled = True
        Me.cmbTypeMailServer.Items.AddRange(New Object() {resources.GetString("cmbTypeMailServer.Items"), resources.GetString("cmbTypeMailServer.Items1"), resources.GetString("cmbTypeMailServer.Items2"), resources.GetString("cmbTypeMailServer.Items3"), resources.GetString("cmbTypeMailServer.Items4"), resources.GetString("cmbTypeMailServer.Items5")})
        resources.ApplyResources(Me.cmbTypeMailServer, "cmbTypeMailServer")
        Me.cmbTypeMailServer.Name = "cmbTypeMailServer"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'TabPageBreaks
        '
        Me.TabPageBreaks.Controls.Add(Me.lblBreakingWarning)
        Me.TabPageBreaks.Controls.Add(Me.grpDocBreaking)
        resources.ApplyResources(Me.TabPageBreaks, "TabPageBreaks")
        Me.TabPageBreaks.Name = "TabPageBreaks"
        Me.TabPageBreaks.UseVisualStyleBackColor = True
        '
        'lblBreakingWarning
        '
        resources.ApplyResources(Me.lblBreakingWarning, "lblBreakingWarning")
        Me.lblBreakingWarning.ForeColor = System.Drawing.Color.Firebrick
        Me.lblBreakingWarning.Name = "lblBreakingWarning"
        '
        'grpDocBreaking
        '
        Me.grpDocBreaking.Controls.Add(Me.Label36)
        Me.grpDocBreaking.Controls.Add(Me.pnlDiscardBreakpage)
        Me.grpDocBreaking.Controls.Add(Me.pnlByteThreshold)
        Me.grpDocBreaking.Controls.Add(Me.radBreakOnFBBarcode)
        Me.grpDocBreaking.Controls.Add(Me.radBreakOnBlankPage)
        Me.grpDocBreaking.Controls.Add(Me.radNoBreaking)
        resources.ApplyResources(Me.grpDocBreaking, "grpDocBreaking")
        Me.grpDocBreaking.Name = "grpDocBreaking"
        Me.grpDocBreaking.TabStop = False
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Name = "Label36"
        '
        'pnlDiscardBreakpage
        '
        Me.pnlDiscardBreakpage.Controls.Add(Me.ckbDiscardBreakPage)
        resources.ApplyResources(Me.pnlDiscardBreakpage, "pnlDiscardBreakpage")
        Me.pnlDiscardBreakpage.Name = "pnlDiscardBreakpage"
        '
        'ckbDiscardBreakPage
        '
        resources.ApplyResources(Me.ckbDiscardBreakPage, "ckbDiscardBreakPage")
        Me.ckbDiscardBreakPage.Checked = True
        Me.ckbDiscardBreakPage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbDiscardBreakPage.Name = "ckbDiscardBreakPage"
        Me.ckbDiscardBreakPage.UseVisualStyleBackColor = True
        '
        'pnlByteThreshold
        '
        Me.pnlByteThreshold.Controls.Add(Me.btnTestSizes)
        Me.pnlByteThreshold.Controls.Add(Me.txtByteThreshold)
        Me.pnlByteThreshold.Controls.Add(Me.Label13)
        Me.pnlByteThreshold.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.pnlByteThreshold, "pnlByteThreshold")
        Me.pnlByteThreshold.Name = "pnlByteThreshold"
        '
        'btnTestSizes
        '
        resources.ApplyResources(Me.btnTestSizes, "btnTestSizes")
        Me.btnTestSizes.Name = "btnTestSizes"
        Me.btnTestSizes.UseVisualStyleBackColor = True
        '
        'txtByteThreshold
        '
        resources.ApplyResources(Me.txtByteThreshold, "txtByteThreshold")
        Me.txtByteThreshold.Name = "txtByteThreshold"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'radBreakOnFBBarcode
        '
        resources.ApplyResources(Me.radBreakOnFBBarcode, "radBreakOnFBBarcode")
        Me.radBreakOnFBBarcode.Name = "radBreakOnFBBarcode"
        Me.radBreakOnFBBarcode.TabStop = True
        Me.radBreakOnFBBarcode.UseVisualStyleBackColor = True
        '
        'radBreakOnBlankPage
        '
        resources.ApplyResources(Me.radBreakOnBlankPage, "radBreakOnBlankPage")
        Me.radBreakOnBlankPage.Name = "radBreakOnBlankPage"
        Me.radBreakOnBlankPage.TabStop = True
        Me.radBreakOnBlankPage.UseVisualStyleBackColor = True
        '
        'radNoBreaking
        '
        resources.ApplyResources(Me.radNoBreaking, "radNoBreaking")
        Me.radNoBreaking.Name = "radNoBreaking"
        Me.radNoBreaking.TabStop = True
        Me.radNoBreaking.UseVisualStyleBackColor = True
        '
        'TabPageImport
        '
        Me.TabPageImport.Controls.Add(Me.grpIQ)
        Me.TabPageImport.Controls.Add(Me.grpProj)
        Me.TabPageImport.Controls.Add(Me.radImportToIndexingQueue)
        Me.TabPageImport.Controls.Add(Me.radImportToProject)
        resources.ApplyResources(Me.TabPageImport, "TabPageImport")
        Me.TabPageImport.Name = "TabPageImport"
        Me.TabPageImport.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.TabStop = False
        '
        'ExchangeMailboxImportUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtTitle)
        Me.Name = "ExchangeMailboxImportUC"
        Me.grpIQ.ResumeLayout(False)
        Me.grpIQ.PerformLayout()
        Me.pnlProject.ResumeLayout(False)
        Me.pnlProject.PerformLayout()
        Me.pnlIndexingQueue.ResumeLayout(False)
        Me.pnlIndexingQueue.PerformLayout()
        Me.grpProj.ResumeLayout(False)
        Me.grpProj.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageExchange.ResumeLayout(False)
        Me.TabPageExchange.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlExchangeServer.ResumeLayout(False)
        Me.pnlExchangeServer.PerformLayout()
        Me.grpImportFrom.ResumeLayout(False)
        Me.grpImportFrom.PerformLayout()
        Me.grpMoveTo.ResumeLayout(False)
        Me.grpMoveTo.PerformLayout()
        Me.pnlPOP3.ResumeLayout(False)
        Me.pnlPOP3.PerformLayout()
        Me.gbPOP2.ResumeLayout(False)
        Me.gbPOP2.PerformLayout()
        Me.gbPOP1.ResumeLayout(False)
        Me.gbPOP1.PerformLayout()
        Me.pnlIMAP.ResumeLayout(False)
        Me.pnlIMAP.PerformLayout()
        Me.gbIMAP2.ResumeLayout(False)
        Me.gbIMAP2.PerformLayout()
        Me.gbIMAP1.ResumeLayout(False)
        Me.gbIMAP1.PerformLayout()
        Me.pnlIMAPY.ResumeLayout(False)
        Me.pnlIMAPY.PerformLayout()
        Me.grpIMAPY2.ResumeLayout(False)
        Me.grpIMAPY2.PerformLayout()
        Me.grpIMAPY1.ResumeLayout(False)
        Me.grpIMAPY1.PerformLayout()
        Me.pnlPOPOthers.ResumeLayout(False)
        Me.pnlPOPOthers.PerformLayout()
        Me.gbPOPO2.ResumeLayout(False)
        Me.gbPOPO2.PerformLayout()
        Me.gbPOPO1.ResumeLayout(False)
        Me.gbPOPO1.PerformLayout()
        Me.pnlIMAPOthers.ResumeLayout(False)
        Me.pnlIMAPOthers.PerformLayout()
        Me.gbIMAPO2.ResumeLayout(False)
        Me.gbIMAPO2.PerformLayout()
        Me.gbIMAPO1.ResumeLayout(False)
        Me.gbIMAPO1.PerformLayout()
        Me.TabPageBreaks.ResumeLayout(False)
        Me.TabPageBreaks.PerformLayout()
        Me.grpDocBreaking.ResumeLayout(False)
        Me.grpDocBreaking.PerformLayout()
        Me.pnlDiscardBreakpage.ResumeLayout(False)
        Me.pnlDiscardBreakpage.PerformLayout()
        Me.pnlByteThreshold.ResumeLayout(False)
        Me.pnlByteThreshold.PerformLayout()
        Me.TabPageImport.ResumeLayout(False)
        Me.TabPageImport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
