Namespace StencilExtensions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindForm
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindForm))
		Me.lblNumDocs = New System.Windows.Forms.Label()
		Me.lblProjectFilter = New System.Windows.Forms.Label()
		Me.cmbProjectFilter = New System.Windows.Forms.ComboBox()
		Me.ckbSendFoundReport = New System.Windows.Forms.CheckBox()
		Me.ckbSendErrorNotification = New System.Windows.Forms.CheckBox()
		Me.lblEmail = New System.Windows.Forms.Label()
		Me.tbEmail = New System.Windows.Forms.TextBox()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.lblEmailNotify = New System.Windows.Forms.Label()
		Me.nudNumDocs = New System.Windows.Forms.NumericUpDown()
		Me.tipProjectFilter = New System.Windows.Forms.ToolTip(Me.components)
		Me.PanelIndexingOCRFind = New System.Windows.Forms.Panel()
		Me.PanelSiteOCRFind = New System.Windows.Forms.Panel()
		Me.rbSelectedProjects_SiteOCR = New System.Windows.Forms.RadioButton()
		Me.rbAllProjects_SiteOCR = New System.Windows.Forms.RadioButton()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.ckbSendErrorNotification_SiteOCR = New System.Windows.Forms.CheckBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.ckbSendFoundReport_SiteOCR = New System.Windows.Forms.CheckBox()
		Me.tbEmail_SiteOCR = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.nudNumDocs_SiteOCR = New System.Windows.Forms.NumericUpDown()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.clbProjects_SiteOCR = New System.Windows.Forms.CheckedListBox()
		Me.PanelRecycleBinCleanerFind = New System.Windows.Forms.Panel()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.rbAllUsers_RBCleaner = New System.Windows.Forms.RadioButton()
		Me.rbSelectedUsers_RBCleaner = New System.Windows.Forms.RadioButton()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.rbAllProjects_RBinCleaner = New System.Windows.Forms.RadioButton()
		Me.rbSelectedProjects_RBCleaner = New System.Windows.Forms.RadioButton()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.nudDeleteHours = New System.Windows.Forms.NumericUpDown()
		Me.nudDeleteDays = New System.Windows.Forms.NumericUpDown()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.clbUsers_RBCleaner = New System.Windows.Forms.CheckedListBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.ckbSendFoundReport_RBCleaner = New System.Windows.Forms.CheckBox()
		Me.tbEmail_RBCleaner = New System.Windows.Forms.TextBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.nudNumDocs_RBinCleaner = New System.Windows.Forms.NumericUpDown()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.clbProjects_RBCleaner = New System.Windows.Forms.CheckedListBox()
		Me.pnlFindAndWorkflow = New System.Windows.Forms.Panel()
		Me.chkSendProcessedNotification = New System.Windows.Forms.CheckBox()
		Me.lblEmailAdddress_FW = New System.Windows.Forms.Label()
		Me.lblEmailNotification = New System.Windows.Forms.Label()
		Me.tbEmail_FW = New System.Windows.Forms.TextBox()
		Me.ckbErrorNotification_FW = New System.Windows.Forms.CheckBox()
		Me.pnlEform = New System.Windows.Forms.Panel()
		Me.lblSelectEform = New System.Windows.Forms.Label()
		Me.cmbEform_FW = New System.Windows.Forms.ComboBox()
		Me.ckbNotRouteAgain = New System.Windows.Forms.CheckBox()
		Me.cmbRouteAction_FW = New System.Windows.Forms.ComboBox()
		Me.lblMiddle = New System.Windows.Forms.Label()
		Me.lblTop = New System.Windows.Forms.Label()
		Me.lblRouteAction = New System.Windows.Forms.Label()
		Me.gbSeparatorDivider = New System.Windows.Forms.GroupBox()
		Me.cmbDivider_FW = New System.Windows.Forms.ComboBox()
		Me.cmbSeperator_FW = New System.Windows.Forms.ComboBox()
		Me.lblDivider = New System.Windows.Forms.Label()
		Me.lblSeparator = New System.Windows.Forms.Label()
		Me.cmbWFProcess_FW = New System.Windows.Forms.ComboBox()
		Me.lblSelectProcess = New System.Windows.Forms.Label()
		Me.lblBottom = New System.Windows.Forms.Label()
		Me.pnlFileFields_FW = New System.Windows.Forms.Panel()
		Me.frmFileFields_FW = New JalneVan.UI.Forms.FileSearch()
		Me.gbSelectType = New System.Windows.Forms.GroupBox()
		Me.rdFindFile_FW = New System.Windows.Forms.RadioButton()
		Me.rdFindDocument_FW = New System.Windows.Forms.RadioButton()
		Me.lblSelectType = New System.Windows.Forms.Label()
		Me.cmbProject_FW = New System.Windows.Forms.ComboBox()
		Me.lblSelectProject = New System.Windows.Forms.Label()
		Me.lblSearchCriteria = New System.Windows.Forms.Label()
		Me.PanelRMFind = New System.Windows.Forms.Panel()
		Me.rbSelectedProjects_RM = New System.Windows.Forms.RadioButton()
		Me.rbAllProjects_RM = New System.Windows.Forms.RadioButton()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.ckbSendErrorNotification_RM = New System.Windows.Forms.CheckBox()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.tbEmail_RM = New System.Windows.Forms.TextBox()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.GroupBox6 = New System.Windows.Forms.GroupBox()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.clbProjects_RM = New System.Windows.Forms.CheckedListBox()
		Me.PanelRDestruction = New System.Windows.Forms.Panel()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.nudNumDocs_RecordDestruction = New System.Windows.Forms.NumericUpDown()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.ckbSendErrorNotification_RDestruction = New System.Windows.Forms.CheckBox()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.tbEmail_RDestruction = New System.Windows.Forms.TextBox()
		CType(Me.nudNumDocs, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PanelIndexingOCRFind.SuspendLayout()
		Me.PanelSiteOCRFind.SuspendLayout()
		CType(Me.nudNumDocs_SiteOCR, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		Me.PanelRecycleBinCleanerFind.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		CType(Me.nudDeleteHours, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nudDeleteDays, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox3.SuspendLayout()
		CType(Me.nudNumDocs_RBinCleaner, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox2.SuspendLayout()
		Me.pnlFindAndWorkflow.SuspendLayout()
		Me.pnlEform.SuspendLayout()
		Me.gbSeparatorDivider.SuspendLayout()
		Me.pnlFileFields_FW.SuspendLayout()
		Me.gbSelectType.SuspendLayout()
		Me.PanelRMFind.SuspendLayout()
		Me.GroupBox6.SuspendLayout()
		Me.PanelRDestruction.SuspendLayout()
		CType(Me.nudNumDocs_RecordDestruction, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblNumDocs
		'
		resources.ApplyResources(Me.lblNumDocs, "lblNumDocs")
		Me.lblNumDocs.Name = "lblNumDocs"
		'
		'lblProjectFilter
		'
		resources.ApplyResources(Me.lblProjectFilter, "lblProjectFilter")
		Me.lblProjectFilter.Name = "lblProjectFilter"
		'
		'cmbProjectFilter
		'
		Me.cmbProjectFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbProjectFilter.FormattingEnabled = True
		resources.ApplyResources(Me.cmbProjectFilter, "cmbProjectFilter")
		Me.cmbProjectFilter.Name = "cmbProjectFilter"
		'
		'ckbSendFoundReport
		'
		resources.ApplyResources(Me.ckbSendFoundReport, "ckbSendFoundReport")
		Me.ckbSendFoundReport.Name = "ckbSendFoundReport"
		Me.ckbSendFoundReport.UseVisualStyleBackColor = True
		'
		'ckbSendErrorNotification
		'
		resources.ApplyResources(Me.ckbSendErrorNotification, "ckbSendErrorNotification")
		Me.ckbSendErrorNotification.Name = "ckbSendErrorNotification"
		Me.ckbSendErrorNotification.UseVisualStyleBackColor = True
		'
		'lblEmail
		'
		resources.ApplyResources(Me.lblEmail, "lblEmail")
		Me.lblEmail.Name = "lblEmail"
		'
		'tbEmail
		'
		resources.ApplyResources(Me.tbEmail, "tbEmail")
		Me.tbEmail.Name = "tbEmail"
		'
		'btnOK
		'
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Name = "btnOK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnCancel
		'
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'lblEmailNotify
		'
		resources.ApplyResources(Me.lblEmailNotify, "lblEmailNotify")
		Me.lblEmailNotify.Name = "lblEmailNotify"
		'
		'nudNumDocs
		'
		resources.ApplyResources(Me.nudNumDocs, "nudNumDocs")
		Me.nudNumDocs.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
		Me.nudNumDocs.Name = "nudNumDocs"
		Me.nudNumDocs.Value = New Decimal(New Integer() {250, 0, 0, 0})
		'
		'PanelIndexingOCRFind
		'
		Me.PanelIndexingOCRFind.Controls.Add(Me.lblNumDocs)
		Me.PanelIndexingOCRFind.Controls.Add(Me.nudNumDocs)
		Me.PanelIndexingOCRFind.Controls.Add(Me.lblProjectFilter)
		Me.PanelIndexingOCRFind.Controls.Add(Me.lblEmailNotify)
		Me.PanelIndexingOCRFind.Controls.Add(Me.cmbProjectFilter)
		Me.PanelIndexingOCRFind.Controls.Add(Me.ckbSendErrorNotification)
		Me.PanelIndexingOCRFind.Controls.Add(Me.lblEmail)
		Me.PanelIndexingOCRFind.Controls.Add(Me.ckbSendFoundReport)
		Me.PanelIndexingOCRFind.Controls.Add(Me.tbEmail)
		resources.ApplyResources(Me.PanelIndexingOCRFind, "PanelIndexingOCRFind")
		Me.PanelIndexingOCRFind.Name = "PanelIndexingOCRFind"
		'
		'PanelSiteOCRFind
		'
		Me.PanelSiteOCRFind.Controls.Add(Me.rbSelectedProjects_SiteOCR)
		Me.PanelSiteOCRFind.Controls.Add(Me.rbAllProjects_SiteOCR)
		Me.PanelSiteOCRFind.Controls.Add(Me.Label3)
		Me.PanelSiteOCRFind.Controls.Add(Me.ckbSendErrorNotification_SiteOCR)
		Me.PanelSiteOCRFind.Controls.Add(Me.Label4)
		Me.PanelSiteOCRFind.Controls.Add(Me.ckbSendFoundReport_SiteOCR)
		Me.PanelSiteOCRFind.Controls.Add(Me.tbEmail_SiteOCR)
		Me.PanelSiteOCRFind.Controls.Add(Me.Label2)
		Me.PanelSiteOCRFind.Controls.Add(Me.Label1)
		Me.PanelSiteOCRFind.Controls.Add(Me.nudNumDocs_SiteOCR)
		Me.PanelSiteOCRFind.Controls.Add(Me.GroupBox1)
		resources.ApplyResources(Me.PanelSiteOCRFind, "PanelSiteOCRFind")
		Me.PanelSiteOCRFind.Name = "PanelSiteOCRFind"
		'
		'rbSelectedProjects_SiteOCR
		'
		resources.ApplyResources(Me.rbSelectedProjects_SiteOCR, "rbSelectedProjects_SiteOCR")
		Me.rbSelectedProjects_SiteOCR.Name = "rbSelectedProjects_SiteOCR"
		Me.rbSelectedProjects_SiteOCR.TabStop = True
		Me.rbSelectedProjects_SiteOCR.UseVisualStyleBackColor = True
		'
		'rbAllProjects_SiteOCR
		'
		resources.ApplyResources(Me.rbAllProjects_SiteOCR, "rbAllProjects_SiteOCR")
		Me.rbAllProjects_SiteOCR.Name = "rbAllProjects_SiteOCR"
		Me.rbAllProjects_SiteOCR.TabStop = True
		Me.rbAllProjects_SiteOCR.UseVisualStyleBackColor = True
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.Name = "Label3"
		'
		'ckbSendErrorNotification_SiteOCR
		'
		resources.ApplyResources(Me.ckbSendErrorNotification_SiteOCR, "ckbSendErrorNotification_SiteOCR")
		Me.ckbSendErrorNotification_SiteOCR.Name = "ckbSendErrorNotification_SiteOCR"
		Me.ckbSendErrorNotification_SiteOCR.UseVisualStyleBackColor = True
		'
		'Label4
		'
		resources.ApplyResources(Me.Label4, "Label4")
		Me.Label4.Name = "Label4"
		'
		'ckbSendFoundReport_SiteOCR
		'
		resources.ApplyResources(Me.ckbSendFoundReport_SiteOCR, "ckbSendFoundReport_SiteOCR")
		Me.ckbSendFoundReport_SiteOCR.Name = "ckbSendFoundReport_SiteOCR"
		Me.ckbSendFoundReport_SiteOCR.UseVisualStyleBackColor = True
		'
		'tbEmail_SiteOCR
		'
		resources.ApplyResources(Me.tbEmail_SiteOCR, "tbEmail_SiteOCR")
		Me.tbEmail_SiteOCR.Name = "tbEmail_SiteOCR"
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
		'nudNumDocs_SiteOCR
		'
		resources.ApplyResources(Me.nudNumDocs_SiteOCR, "nudNumDocs_SiteOCR")
		Me.nudNumDocs_SiteOCR.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
		Me.nudNumDocs_SiteOCR.Name = "nudNumDocs_SiteOCR"
		Me.nudNumDocs_SiteOCR.Value = New Decimal(New Integer() {250, 0, 0, 0})
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.Label5)
		Me.GroupBox1.Controls.Add(Me.clbProjects_SiteOCR)
		resources.ApplyResources(Me.GroupBox1, "GroupBox1")
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.TabStop = False
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.Name = "Label5"
		'
		'clbProjects_SiteOCR
		'
		Me.clbProjects_SiteOCR.CheckOnClick = True
		resources.ApplyResources(Me.clbProjects_SiteOCR, "clbProjects_SiteOCR")
		Me.clbProjects_SiteOCR.FormattingEnabled = True
		Me.clbProjects_SiteOCR.Name = "clbProjects_SiteOCR"
		'
		'PanelRecycleBinCleanerFind
		'
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.GroupBox5)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.GroupBox4)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label15)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label14)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.nudDeleteHours)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.nudDeleteDays)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label13)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label11)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.GroupBox3)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label6)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label7)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.ckbSendFoundReport_RBCleaner)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.tbEmail_RBCleaner)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label8)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.Label9)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.nudNumDocs_RBinCleaner)
		Me.PanelRecycleBinCleanerFind.Controls.Add(Me.GroupBox2)
		resources.ApplyResources(Me.PanelRecycleBinCleanerFind, "PanelRecycleBinCleanerFind")
		Me.PanelRecycleBinCleanerFind.Name = "PanelRecycleBinCleanerFind"
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.rbAllUsers_RBCleaner)
		Me.GroupBox5.Controls.Add(Me.rbSelectedUsers_RBCleaner)
		resources.ApplyResources(Me.GroupBox5, "GroupBox5")
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.TabStop = False
		'
		'rbAllUsers_RBCleaner
		'
		resources.ApplyResources(Me.rbAllUsers_RBCleaner, "rbAllUsers_RBCleaner")
		Me.rbAllUsers_RBCleaner.Name = "rbAllUsers_RBCleaner"
		Me.rbAllUsers_RBCleaner.TabStop = True
		Me.rbAllUsers_RBCleaner.UseVisualStyleBackColor = True
		'
		'rbSelectedUsers_RBCleaner
		'
		resources.ApplyResources(Me.rbSelectedUsers_RBCleaner, "rbSelectedUsers_RBCleaner")
		Me.rbSelectedUsers_RBCleaner.Name = "rbSelectedUsers_RBCleaner"
		Me.rbSelectedUsers_RBCleaner.TabStop = True
		Me.rbSelectedUsers_RBCleaner.UseVisualStyleBackColor = True
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.rbAllProjects_RBinCleaner)
		Me.GroupBox4.Controls.Add(Me.rbSelectedProjects_RBCleaner)
		resources.ApplyResources(Me.GroupBox4, "GroupBox4")
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.TabStop = False
		'
		'rbAllProjects_RBinCleaner
		'
		resources.ApplyResources(Me.rbAllProjects_RBinCleaner, "rbAllProjects_RBinCleaner")
		Me.rbAllProjects_RBinCleaner.Name = "rbAllProjects_RBinCleaner"
		Me.rbAllProjects_RBinCleaner.TabStop = True
		Me.rbAllProjects_RBinCleaner.UseVisualStyleBackColor = True
		'
		'rbSelectedProjects_RBCleaner
		'
		resources.ApplyResources(Me.rbSelectedProjects_RBCleaner, "rbSelectedProjects_RBCleaner")
		Me.rbSelectedProjects_RBCleaner.Name = "rbSelectedProjects_RBCleaner"
		Me.rbSelectedProjects_RBCleaner.TabStop = True
		Me.rbSelectedProjects_RBCleaner.UseVisualStyleBackColor = True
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
		'nudDeleteHours
		'
		resources.ApplyResources(Me.nudDeleteHours, "nudDeleteHours")
		Me.nudDeleteHours.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
		Me.nudDeleteHours.Name = "nudDeleteHours"
		Me.nudDeleteHours.Value = New Decimal(New Integer() {1000, 0, 0, 0})
		'
		'nudDeleteDays
		'
		resources.ApplyResources(Me.nudDeleteDays, "nudDeleteDays")
		Me.nudDeleteDays.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
		Me.nudDeleteDays.Name = "nudDeleteDays"
		Me.nudDeleteDays.Value = New Decimal(New Integer() {1000, 0, 0, 0})
		'
		'Label13
		'
		resources.ApplyResources(Me.Label13, "Label13")
		Me.Label13.Name = "Label13"
		'
		'Label11
		'
		resources.ApplyResources(Me.Label11, "Label11")
		Me.Label11.Name = "Label11"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.Label12)
		Me.GroupBox3.Controls.Add(Me.clbUsers_RBCleaner)
		resources.ApplyResources(Me.GroupBox3, "GroupBox3")
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.TabStop = False
		'
		'Label12
		'
		resources.ApplyResources(Me.Label12, "Label12")
		Me.Label12.Name = "Label12"
		'
		'clbUsers_RBCleaner
		'
		Me.clbUsers_RBCleaner.CheckOnClick = True
		resources.ApplyResources(Me.clbUsers_RBCleaner, "clbUsers_RBCleaner")
		Me.clbUsers_RBCleaner.FormattingEnabled = True
		Me.clbUsers_RBCleaner.Name = "clbUsers_RBCleaner"
		'
		'Label6
		'
		resources.ApplyResources(Me.Label6, "Label6")
		Me.Label6.Name = "Label6"
		'
		'Label7
		'
		resources.ApplyResources(Me.Label7, "Label7")
		Me.Label7.Name = "Label7"
		'
		'ckbSendFoundReport_RBCleaner
		'
		resources.ApplyResources(Me.ckbSendFoundReport_RBCleaner, "ckbSendFoundReport_RBCleaner")
		Me.ckbSendFoundReport_RBCleaner.Name = "ckbSendFoundReport_RBCleaner"
		Me.ckbSendFoundReport_RBCleaner.UseVisualStyleBackColor = True
		'
		'tbEmail_RBCleaner
		'
		resources.ApplyResources(Me.tbEmail_RBCleaner, "tbEmail_RBCleaner")
		Me.tbEmail_RBCleaner.Name = "tbEmail_RBCleaner"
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
		'nudNumDocs_RBinCleaner
		'
		resources.ApplyResources(Me.nudNumDocs_RBinCleaner, "nudNumDocs_RBinCleaner")
		Me.nudNumDocs_RBinCleaner.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
		Me.nudNumDocs_RBinCleaner.Name = "nudNumDocs_RBinCleaner"
		Me.nudNumDocs_RBinCleaner.Value = New Decimal(New Integer() {250, 0, 0, 0})
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label10)
		Me.GroupBox2.Controls.Add(Me.clbProjects_RBCleaner)
		resources.ApplyResources(Me.GroupBox2, "GroupBox2")
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.TabStop = False
		'
		'Label10
		'
		resources.ApplyResources(Me.Label10, "Label10")
		Me.Label10.Name = "Label10"
		'
		'clbProjects_RBCleaner
		'
		Me.clbProjects_RBCleaner.CheckOnClick = True
		resources.ApplyResources(Me.clbProjects_RBCleaner, "clbProjects_RBCleaner")
		Me.clbProjects_RBCleaner.FormattingEnabled = True
		Me.clbProjects_RBCleaner.Name = "clbProjects_RBCleaner"
		'
		'pnlFindAndWorkflow
		'
		Me.pnlFindAndWorkflow.Controls.Add(Me.chkSendProcessedNotification)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblEmailAdddress_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblEmailNotification)
		Me.pnlFindAndWorkflow.Controls.Add(Me.tbEmail_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.ckbErrorNotification_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.pnlEform)
		Me.pnlFindAndWorkflow.Controls.Add(Me.ckbNotRouteAgain)
		Me.pnlFindAndWorkflow.Controls.Add(Me.cmbRouteAction_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblMiddle)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblTop)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblRouteAction)
		Me.pnlFindAndWorkflow.Controls.Add(Me.gbSeparatorDivider)
		Me.pnlFindAndWorkflow.Controls.Add(Me.cmbWFProcess_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblSelectProcess)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblBottom)
		Me.pnlFindAndWorkflow.Controls.Add(Me.pnlFileFields_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.gbSelectType)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblSelectType)
		Me.pnlFindAndWorkflow.Controls.Add(Me.cmbProject_FW)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblSelectProject)
		Me.pnlFindAndWorkflow.Controls.Add(Me.lblSearchCriteria)
		resources.ApplyResources(Me.pnlFindAndWorkflow, "pnlFindAndWorkflow")
		Me.pnlFindAndWorkflow.Name = "pnlFindAndWorkflow"
		'
		'chkSendProcessedNotification
		'
		resources.ApplyResources(Me.chkSendProcessedNotification, "chkSendProcessedNotification")
		Me.chkSendProcessedNotification.Name = "chkSendProcessedNotification"
		Me.chkSendProcessedNotification.UseVisualStyleBackColor = True
		'
		'lblEmailAdddress_FW
		'
		resources.ApplyResources(Me.lblEmailAdddress_FW, "lblEmailAdddress_FW")
		Me.lblEmailAdddress_FW.Name = "lblEmailAdddress_FW"
		'
		'lblEmailNotification
		'
		resources.ApplyResources(Me.lblEmailNotification, "lblEmailNotification")
		Me.lblEmailNotification.Name = "lblEmailNotification"
		'
		'tbEmail_FW
		'
		resources.ApplyResources(Me.tbEmail_FW, "tbEmail_FW")
		Me.tbEmail_FW.Name = "tbEmail_FW"
		'
		'ckbErrorNotification_FW
		'
		resources.ApplyResources(Me.ckbErrorNotification_FW, "ckbErrorNotification_FW")
		Me.ckbErrorNotification_FW.Name = "ckbErrorNotification_FW"
		Me.ckbErrorNotification_FW.UseVisualStyleBackColor = True
		'
		'pnlEform
		'
		Me.pnlEform.Controls.Add(Me.lblSelectEform)
		Me.pnlEform.Controls.Add(Me.cmbEform_FW)
		resources.ApplyResources(Me.pnlEform, "pnlEform")
		Me.pnlEform.Name = "pnlEform"
		'
		'lblSelectEform
		'
		resources.ApplyResources(Me.lblSelectEform, "lblSelectEform")
		Me.lblSelectEform.Name = "lblSelectEform"
		'
		'cmbEform_FW
		'
		Me.cmbEform_FW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbEform_FW.FormattingEnabled = True
		resources.ApplyResources(Me.cmbEform_FW, "cmbEform_FW")
		Me.cmbEform_FW.Name = "cmbEform_FW"
		'
		'ckbNotRouteAgain
		'
		resources.ApplyResources(Me.ckbNotRouteAgain, "ckbNotRouteAgain")
		Me.ckbNotRouteAgain.Name = "ckbNotRouteAgain"
		Me.ckbNotRouteAgain.UseVisualStyleBackColor = True
		'
		'cmbRouteAction_FW
		'
		Me.cmbRouteAction_FW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbRouteAction_FW.FormattingEnabled = True
		resources.ApplyResources(Me.cmbRouteAction_FW, "cmbRouteAction_FW")
		Me.cmbRouteAction_FW.Name = "cmbRouteAction_FW"
		'
		'lblMiddle
		'
		resources.ApplyResources(Me.lblMiddle, "lblMiddle")
		Me.lblMiddle.Name = "lblMiddle"
		'
		'lblTop
		'
		resources.ApplyResources(Me.lblTop, "lblTop")
		Me.lblTop.Name = "lblTop"
		'
		'lblRouteAction
		'
		resources.ApplyResources(Me.lblRouteAction, "lblRouteAction")
		Me.lblRouteAction.Name = "lblRouteAction"
		'
		'gbSeparatorDivider
		'
		Me.gbSeparatorDivider.Controls.Add(Me.cmbDivider_FW)
		Me.gbSeparatorDivider.Controls.Add(Me.cmbSeperator_FW)
		Me.gbSeparatorDivider.Controls.Add(Me.lblDivider)
		Me.gbSeparatorDivider.Controls.Add(Me.lblSeparator)
		resources.ApplyResources(Me.gbSeparatorDivider, "gbSeparatorDivider")
		Me.gbSeparatorDivider.Name = "gbSeparatorDivider"
		Me.gbSeparatorDivider.TabStop = False
		'
		'cmbDivider_FW
		'
		Me.cmbDivider_FW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbDivider_FW.FormattingEnabled = True
		resources.ApplyResources(Me.cmbDivider_FW, "cmbDivider_FW")
		Me.cmbDivider_FW.Name = "cmbDivider_FW"
		'
		'cmbSeperator_FW
		'
		Me.cmbSeperator_FW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		resources.ApplyResources(Me.cmbSeperator_FW, "cmbSeperator_FW")
		Me.cmbSeperator_FW.FormattingEnabled = True
		Me.cmbSeperator_FW.Name = "cmbSeperator_FW"
		'
		'lblDivider
		'
		resources.ApplyResources(Me.lblDivider, "lblDivider")
		Me.lblDivider.Name = "lblDivider"
		'
		'lblSeparator
		'
		resources.ApplyResources(Me.lblSeparator, "lblSeparator")
		Me.lblSeparator.Name = "lblSeparator"
		'
		'cmbWFProcess_FW
		'
		Me.cmbWFProcess_FW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbWFProcess_FW.FormattingEnabled = True
		resources.ApplyResources(Me.cmbWFProcess_FW, "cmbWFProcess_FW")
		Me.cmbWFProcess_FW.Name = "cmbWFProcess_FW"
		'
		'lblSelectProcess
		'
		resources.ApplyResources(Me.lblSelectProcess, "lblSelectProcess")
		Me.lblSelectProcess.Name = "lblSelectProcess"
		'
		'lblBottom
		'
		resources.ApplyResources(Me.lblBottom, "lblBottom")
		Me.lblBottom.Name = "lblBottom"
		'
		'pnlFileFields_FW
		'
		Me.pnlFileFields_FW.Controls.Add(Me.frmFileFields_FW)
		resources.ApplyResources(Me.pnlFileFields_FW, "pnlFileFields_FW")
		Me.pnlFileFields_FW.Name = "pnlFileFields_FW"
		'
		'frmFileFields_FW
		'
		Me.frmFileFields_FW.ApplyVariables = False
		Me.frmFileFields_FW.BackColor = System.Drawing.Color.Transparent
		Me.frmFileFields_FW.FBCaptionTitle = "File Search"
		Me.frmFileFields_FW.FBBusiness = Nothing
		Me.frmFileFields_FW.FBObject = Nothing
		Me.frmFileFields_FW.Fields = Nothing
		Me.frmFileFields_FW.FileFilter = Nothing
		resources.ApplyResources(Me.frmFileFields_FW, "frmFileFields_FW")
		Me.frmFileFields_FW.Name = "frmFileFields_FW"
		'
		'gbSelectType
		'
		Me.gbSelectType.Controls.Add(Me.rdFindFile_FW)
		Me.gbSelectType.Controls.Add(Me.rdFindDocument_FW)
		resources.ApplyResources(Me.gbSelectType, "gbSelectType")
		Me.gbSelectType.Name = "gbSelectType"
		Me.gbSelectType.TabStop = False
		'
		'rdFindFile_FW
		'
		resources.ApplyResources(Me.rdFindFile_FW, "rdFindFile_FW")
		Me.rdFindFile_FW.Checked = True
		Me.rdFindFile_FW.Name = "rdFindFile_FW"
		Me.rdFindFile_FW.TabStop = True
		Me.rdFindFile_FW.UseVisualStyleBackColor = True
		'
		'rdFindDocument_FW
		'
		resources.ApplyResources(Me.rdFindDocument_FW, "rdFindDocument_FW")
		Me.rdFindDocument_FW.Name = "rdFindDocument_FW"
		Me.rdFindDocument_FW.UseVisualStyleBackColor = True
		'
		'lblSelectType
		'
		resources.ApplyResources(Me.lblSelectType, "lblSelectType")
		Me.lblSelectType.Name = "lblSelectType"
		'
		'cmbProject_FW
		'
		Me.cmbProject_FW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbProject_FW.FormattingEnabled = True
		resources.ApplyResources(Me.cmbProject_FW, "cmbProject_FW")
		Me.cmbProject_FW.Name = "cmbProject_FW"
		'
		'lblSelectProject
		'
		resources.ApplyResources(Me.lblSelectProject, "lblSelectProject")
		Me.lblSelectProject.Name = "lblSelectProject"
		'
		'lblSearchCriteria
		'
		resources.ApplyResources(Me.lblSearchCriteria, "lblSearchCriteria")
		Me.lblSearchCriteria.Name = "lblSearchCriteria"
		'
		'PanelRMFind
		'
		Me.PanelRMFind.Controls.Add(Me.rbSelectedProjects_RM)
		Me.PanelRMFind.Controls.Add(Me.rbAllProjects_RM)
		Me.PanelRMFind.Controls.Add(Me.Label16)
		Me.PanelRMFind.Controls.Add(Me.ckbSendErrorNotification_RM)
		Me.PanelRMFind.Controls.Add(Me.Label17)
		Me.PanelRMFind.Controls.Add(Me.tbEmail_RM)
		Me.PanelRMFind.Controls.Add(Me.Label18)
		Me.PanelRMFind.Controls.Add(Me.GroupBox6)
		resources.ApplyResources(Me.PanelRMFind, "PanelRMFind")
		Me.PanelRMFind.Name = "PanelRMFind"
		'
		'rbSelectedProjects_RM
		'
		resources.ApplyResources(Me.rbSelectedProjects_RM, "rbSelectedProjects_RM")
		Me.rbSelectedProjects_RM.Name = "rbSelectedProjects_RM"
		Me.rbSelectedProjects_RM.TabStop = True
		Me.rbSelectedProjects_RM.UseVisualStyleBackColor = True
		'
		'rbAllProjects_RM
		'
		resources.ApplyResources(Me.rbAllProjects_RM, "rbAllProjects_RM")
		Me.rbAllProjects_RM.Name = "rbAllProjects_RM"
		Me.rbAllProjects_RM.TabStop = True
		Me.rbAllProjects_RM.UseVisualStyleBackColor = True
		'
		'Label16
		'
		resources.ApplyResources(Me.Label16, "Label16")
		Me.Label16.Name = "Label16"
		'
		'ckbSendErrorNotification_RM
		'
		resources.ApplyResources(Me.ckbSendErrorNotification_RM, "ckbSendErrorNotification_RM")
		Me.ckbSendErrorNotification_RM.Name = "ckbSendErrorNotification_RM"
		Me.ckbSendErrorNotification_RM.UseVisualStyleBackColor = True
		'
		'Label17
		'
		resources.ApplyResources(Me.Label17, "Label17")
		Me.Label17.Name = "Label17"
		'
		'tbEmail_RM
		'
		resources.ApplyResources(Me.tbEmail_RM, "tbEmail_RM")
		Me.tbEmail_RM.Name = "tbEmail_RM"
		'
		'Label18
		'
		resources.ApplyResources(Me.Label18, "Label18")
		Me.Label18.Name = "Label18"
		'
		'GroupBox6
		'
		Me.GroupBox6.Controls.Add(Me.Label20)
		Me.GroupBox6.Controls.Add(Me.clbProjects_RM)
		resources.ApplyResources(Me.GroupBox6, "GroupBox6")
		Me.GroupBox6.Name = "GroupBox6"
		Me.GroupBox6.TabStop = False
		'
		'Label20
		'
		resources.ApplyResources(Me.Label20, "Label20")
		Me.Label20.Name = "Label20"
		'
		'clbProjects_RM
		'
		Me.clbProjects_RM.CheckOnClick = True
		resources.ApplyResources(Me.clbProjects_RM, "clbProjects_RM")
		Me.clbProjects_RM.FormattingEnabled = True
		Me.clbProjects_RM.Name = "clbProjects_RM"
		'
		'PanelRDestruction
		'
		Me.PanelRDestruction.Controls.Add(Me.Label22)
		Me.PanelRDestruction.Controls.Add(Me.nudNumDocs_RecordDestruction)
		Me.PanelRDestruction.Controls.Add(Me.Label19)
		Me.PanelRDestruction.Controls.Add(Me.ckbSendErrorNotification_RDestruction)
		Me.PanelRDestruction.Controls.Add(Me.Label21)
		Me.PanelRDestruction.Controls.Add(Me.tbEmail_RDestruction)
		resources.ApplyResources(Me.PanelRDestruction, "PanelRDestruction")
		Me.PanelRDestruction.Name = "PanelRDestruction"
		'
		'Label22
		'
		resources.ApplyResources(Me.Label22, "Label22")
		Me.Label22.Name = "Label22"
		'
		'nudNumDocs_RecordDestruction
		'
		resources.ApplyResources(Me.nudNumDocs_RecordDestruction, "nudNumDocs_RecordDestruction")
		Me.nudNumDocs_RecordDestruction.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
		Me.nudNumDocs_RecordDestruction.Name = "nudNumDocs_RecordDestruction"
		Me.nudNumDocs_RecordDestruction.Value = New Decimal(New Integer() {250, 0, 0, 0})
		'
		'Label19
		'
		resources.ApplyResources(Me.Label19, "Label19")
		Me.Label19.Name = "Label19"
		'
		'ckbSendErrorNotification_RDestruction
		'
		resources.ApplyResources(Me.ckbSendErrorNotification_RDestruction, "ckbSendErrorNotification_RDestruction")
		Me.ckbSendErrorNotification_RDestruction.Name = "ckbSendErrorNotification_RDestruction"
		Me.ckbSendErrorNotification_RDestruction.UseVisualStyleBackColor = True
		'
		'Label21
		'
		resources.ApplyResources(Me.Label21, "Label21")
		Me.Label21.Name = "Label21"
		'
		'tbEmail_RDestruction
		'
		resources.ApplyResources(Me.tbEmail_RDestruction, "tbEmail_RDestruction")
		Me.tbEmail_RDestruction.Name = "tbEmail_RDestruction"
		'
		'FindForm
		'
		Me.AcceptButton = Me.btnOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.Controls.Add(Me.PanelRDestruction)
		Me.Controls.Add(Me.PanelRMFind)
		Me.Controls.Add(Me.pnlFindAndWorkflow)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.PanelRecycleBinCleanerFind)
		Me.Controls.Add(Me.PanelSiteOCRFind)
		Me.Controls.Add(Me.PanelIndexingOCRFind)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FindForm"
		CType(Me.nudNumDocs, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PanelIndexingOCRFind.ResumeLayout(False)
		Me.PanelIndexingOCRFind.PerformLayout()
		Me.PanelSiteOCRFind.ResumeLayout(False)
		Me.PanelSiteOCRFind.PerformLayout()
		CType(Me.nudNumDocs_SiteOCR, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.PanelRecycleBinCleanerFind.ResumeLayout(False)
		Me.PanelRecycleBinCleanerFind.PerformLayout()
		Me.GroupBox5.ResumeLayout(False)
		Me.GroupBox5.PerformLayout()
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		CType(Me.nudDeleteHours, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nudDeleteDays, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		CType(Me.nudNumDocs_RBinCleaner, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.pnlFindAndWorkflow.ResumeLayout(False)
		Me.pnlFindAndWorkflow.PerformLayout()
		Me.pnlEform.ResumeLayout(False)
		Me.pnlEform.PerformLayout()
		Me.gbSeparatorDivider.ResumeLayout(False)
		Me.gbSeparatorDivider.PerformLayout()
		Me.pnlFileFields_FW.ResumeLayout(False)
		Me.gbSelectType.ResumeLayout(False)
		Me.gbSelectType.PerformLayout()
		Me.PanelRMFind.ResumeLayout(False)
		Me.PanelRMFind.PerformLayout()
		Me.GroupBox6.ResumeLayout(False)
		Me.GroupBox6.PerformLayout()
		Me.PanelRDestruction.ResumeLayout(False)
		Me.PanelRDestruction.PerformLayout()
		CType(Me.nudNumDocs_RecordDestruction, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents lblNumDocs As Label
    Friend WithEvents lblProjectFilter As Label
    Friend WithEvents cmbProjectFilter As ComboBox
    Friend WithEvents ckbSendFoundReport As CheckBox
    Friend WithEvents ckbSendErrorNotification As CheckBox
    Friend WithEvents lblEmail As Label
    Friend WithEvents tbEmail As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblEmailNotify As Label
    Friend WithEvents nudNumDocs As NumericUpDown
    Friend WithEvents tipProjectFilter As ToolTip
    Friend WithEvents PanelIndexingOCRFind As Panel
    Friend WithEvents PanelSiteOCRFind As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents ckbSendErrorNotification_SiteOCR As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ckbSendFoundReport_SiteOCR As CheckBox
    Friend WithEvents tbEmail_SiteOCR As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents nudNumDocs_SiteOCR As NumericUpDown
    Friend WithEvents clbProjects_SiteOCR As CheckedListBox
    Friend WithEvents rbSelectedProjects_SiteOCR As RadioButton
    Friend WithEvents rbAllProjects_SiteOCR As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label5 As Label
    Friend WithEvents PanelRecycleBinCleanerFind As Panel
    Friend WithEvents rbSelectedUsers_RBCleaner As RadioButton
    Friend WithEvents rbAllUsers_RBCleaner As RadioButton
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label12 As Label
    Friend WithEvents clbUsers_RBCleaner As CheckedListBox
    Friend WithEvents rbSelectedProjects_RBCleaner As RadioButton
    Friend WithEvents rbAllProjects_RBinCleaner As RadioButton
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents ckbSendFoundReport_RBCleaner As CheckBox
    Friend WithEvents tbEmail_RBCleaner As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents nudNumDocs_RBinCleaner As NumericUpDown
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents clbProjects_RBCleaner As CheckedListBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents nudDeleteHours As NumericUpDown
    Friend WithEvents nudDeleteDays As NumericUpDown
    Friend WithEvents Label13 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents pnlFindAndWorkflow As Panel
    Friend WithEvents pnlFileFields_FW As Panel
    Friend WithEvents gbSelectType As GroupBox
    Friend WithEvents rdFindFile_FW As RadioButton
    Friend WithEvents rdFindDocument_FW As RadioButton
    Friend WithEvents lblSelectType As Label
    Friend WithEvents cmbProject_FW As ComboBox
    Friend WithEvents lblSelectProject As Label
    Friend WithEvents lblSearchCriteria As Label
    Friend WithEvents cmbWFProcess_FW As ComboBox
    Friend WithEvents lblSelectProcess As Label
    Friend WithEvents lblBottom As Label
    Friend WithEvents frmFileFields_FW As UI.Forms.FileSearch
    Friend WithEvents gbSeparatorDivider As GroupBox
    Friend WithEvents cmbDivider_FW As ComboBox
    Friend WithEvents cmbSeperator_FW As ComboBox
    Friend WithEvents lblDivider As Label
    Friend WithEvents lblSeparator As Label
    Friend WithEvents lblRouteAction As Label
    Friend WithEvents lblMiddle As Label
    Friend WithEvents lblTop As Label
    Friend WithEvents cmbRouteAction_FW As ComboBox
    Friend WithEvents cmbEform_FW As ComboBox
    Friend WithEvents lblSelectEform As Label
    Friend WithEvents ckbNotRouteAgain As CheckBox
    Friend WithEvents pnlEform As Panel
    Friend WithEvents lblEmailNotification As Label
    Friend WithEvents tbEmail_FW As TextBox
    Friend WithEvents ckbErrorNotification_FW As CheckBox
    Friend WithEvents lblEmailAdddress_FW As Label
    Friend WithEvents chkSendProcessedNotification As CheckBox
    Friend WithEvents PanelRMFind As Panel
    Friend WithEvents rbSelectedProjects_RM As RadioButton
    Friend WithEvents rbAllProjects_RM As RadioButton
    Friend WithEvents Label16 As Label
    Friend WithEvents ckbSendErrorNotification_RM As CheckBox
    Friend WithEvents Label17 As Label
    Friend WithEvents tbEmail_RM As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label20 As Label
    Friend WithEvents clbProjects_RM As CheckedListBox
    Friend WithEvents PanelRDestruction As Panel
    Friend WithEvents Label19 As Label
    Friend WithEvents ckbSendErrorNotification_RDestruction As CheckBox
    Friend WithEvents Label21 As Label
    Friend WithEvents tbEmail_RDestruction As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents nudNumDocs_RecordDestruction As NumericUpDown
End Class
End Namespace
