Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FolderImportActionUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FolderImportActionUC))
        Me.lblFoldersToWatch = New System.Windows.Forms.Label()
        Me.lstFolder = New System.Windows.Forms.ListBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.gbMonitorOptions = New System.Windows.Forms.GroupBox()
        Me.chkTraverseSubFolders = New System.Windows.Forms.CheckBox()
        Me.txtFileNameWCard = New System.Windows.Forms.TextBox()
        Me.lblFileNameWCard = New System.Windows.Forms.Label()
        Me.gbBackup = New System.Windows.Forms.GroupBox()
        Me.btnRunTest = New System.Windows.Forms.Button()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblBackUpLocation = New System.Windows.Forms.Label()
        Me.txtBackUpLocation = New System.Windows.Forms.TextBox()
        Me.folderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.gbProjectAssociation = New System.Windows.Forms.GroupBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cmbProjectList = New System.Windows.Forms.ComboBox()
        Me.lblSelectProject = New System.Windows.Forms.Label()
        Me.lblUNCPath = New System.Windows.Forms.Label()
        Me.grpDocBreaking = New System.Windows.Forms.GroupBox()
        Me.pnlDiscardBreakpage = New System.Windows.Forms.Panel()
        Me.ckbDiscardBreakPage = New System.Windows.Forms.CheckBox()
        Me.pnlByteThreshold = New System.Windows.Forms.Panel()
        Me.btnTestSizes = New System.Windows.Forms.Button()
        Me.txtByteThreshold = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.radBreakOnFBBarcode = New System.Windows.Forms.RadioButton()
        Me.radBreakOnBlankPage = New System.Windows.Forms.RadioButton()
        Me.radNoBreaking = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageFolders = New System.Windows.Forms.TabPage()
        Me.TabPageBreaking = New System.Windows.Forms.TabPage()
        Me.TabPageImport = New System.Windows.Forms.TabPage()
        Me.gbUserAssociation = New System.Windows.Forms.GroupBox()
        Me.lblUserInfo = New System.Windows.Forms.Label()
        Me.cmbUserList = New System.Windows.Forms.ComboBox()
        Me.lblSelectUser = New System.Windows.Forms.Label()
        Me.gbMonitorOptions.SuspendLayout()
        Me.gbBackup.SuspendLayout()
        Me.gbProjectAssociation.SuspendLayout()
        Me.grpDocBreaking.SuspendLayout()
        Me.pnlDiscardBreakpage.SuspendLayout()
        Me.pnlByteThreshold.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageFolders.SuspendLayout()
        Me.TabPageBreaking.SuspendLayout()
        Me.TabPageImport.SuspendLayout()
        Me.gbUserAssociation.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFoldersToWatch
        '
        resources.ApplyResources(Me.lblFoldersToWatch, "lblFoldersToWatch")
        Me.lblFoldersToWatch.Name = "lblFoldersToWatch"
        '
        'lstFolder
        '
        Me.lstFolder.FormattingEnabled = True
        resources.ApplyResources(Me.lstFolder, "lstFolder")
        Me.lstFolder.Name = "lstFolder"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'gbMonitorOptions
        '
        Me.gbMonitorOptions.Controls.Add(Me.chkTraverseSubFolders)
        Me.gbMonitorOptions.Controls.Add(Me.txtFileNameWCard)
        Me.gbMonitorOptions.Controls.Add(Me.lblFileNameWCard)
        resources.ApplyResources(Me.gbMonitorOptions, "gbMonitorOptions")
        Me.gbMonitorOptions.Name = "gbMonitorOptions"
        Me.gbMonitorOptions.TabStop = False
        '
        'chkTraverseSubFolders
        '
        resources.ApplyResources(Me.chkTraverseSubFolders, "chkTraverseSubFolders")
        Me.chkTraverseSubFolders.Name = "chkTraverseSubFolders"
        Me.chkTraverseSubFolders.UseVisualStyleBackColor = True
        '
        'txtFileNameWCard
        '
        resources.ApplyResources(Me.txtFileNameWCard, "txtFileNameWCard")
        Me.txtFileNameWCard.Name = "txtFileNameWCard"
        '
        'lblFileNameWCard
        '
        resources.ApplyResources(Me.lblFileNameWCard, "lblFileNameWCard")
        Me.lblFileNameWCard.Name = "lblFileNameWCard"
        '
        'gbBackup
        '
        Me.gbBackup.Controls.Add(Me.btnRunTest)
        Me.gbBackup.Controls.Add(Me.chkOverwrite)
        Me.gbBackup.Controls.Add(Me.btnBrowse)
        Me.gbBackup.Controls.Add(Me.lblBackUpLocation)
        Me.gbBackup.Controls.Add(Me.txtBackUpLocation)
        resources.ApplyResources(Me.gbBackup, "gbBackup")
        Me.gbBackup.Name = "gbBackup"
        Me.gbBackup.TabStop = False
        '
        'btnRunTest
        '
        resources.ApplyResources(Me.btnRunTest, "btnRunTest")
        Me.btnRunTest.Name = "btnRunTest"
        Me.btnRunTest.UseVisualStyleBackColor = True
        '
        'chkOverwrite
        '
        resources.ApplyResources(Me.chkOverwrite, "chkOverwrite")
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblBackUpLocation
        '
        resources.ApplyResources(Me.lblBackUpLocation, "lblBackUpLocation")
        Me.lblBackUpLocation.Name = "lblBackUpLocation"
        '
        'txtBackUpLocation
        '
        resources.ApplyResources(Me.txtBackUpLocation, "txtBackUpLocation")
        Me.txtBackUpLocation.Name = "txtBackUpLocation"
        '
        'gbProjectAssociation
        '
        Me.gbProjectAssociation.Controls.Add(Me.lblInfo)
        Me.gbProjectAssociation.Controls.Add(Me.cmbProjectList)
        Me.gbProjectAssociation.Controls.Add(Me.lblSelectProject)
        resources.ApplyResources(Me.gbProjectAssociation, "gbProjectAssociation")
        Me.gbProjectAssociation.Name = "gbProjectAssociation"
        Me.gbProjectAssociation.TabStop = False
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'cmbProjectList
        '
        Me.cmbProjectList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProjectList.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProjectList, "cmbProjectList")
        Me.cmbProjectList.Name = "cmbProjectList"
        '
        'lblSelectProject
        '
        resources.ApplyResources(Me.lblSelectProject, "lblSelectProject")
        Me.lblSelectProject.Name = "lblSelectProject"
        '
        'lblUNCPath
        '
        resources.ApplyResources(Me.lblUNCPath, "lblUNCPath")
        Me.lblUNCPath.Name = "lblUNCPath"
        '
        'grpDocBreaking
        '
        Me.grpDocBreaking.Controls.Add(Me.pnlDiscardBreakpage)
        Me.grpDocBreaking.Controls.Add(Me.pnlByteThreshold)
        Me.grpDocBreaking.Controls.Add(Me.radBreakOnFBBarcode)
        Me.grpDocBreaking.Controls.Add(Me.radBreakOnBlankPage)
        Me.grpDocBreaking.Controls.Add(Me.radNoBreaking)
        resources.ApplyResources(Me.grpDocBreaking, "grpDocBreaking")
        Me.grpDocBreaking.Name = "grpDocBreaking"
        Me.grpDocBreaking.TabStop = False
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
        Me.pnlByteThreshold.Controls.Add(Me.Label1)
        Me.pnlByteThreshold.Controls.Add(Me.Label2)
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageFolders)
        Me.TabControl1.Controls.Add(Me.TabPageBreaking)
        Me.TabControl1.Controls.Add(Me.TabPageImport)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPageFolders
        '
        Me.TabPageFolders.Controls.Add(Me.lblFoldersToWatch)
        Me.TabPageFolders.Controls.Add(Me.lstFolder)
        Me.TabPageFolders.Controls.Add(Me.btnAdd)
        Me.TabPageFolders.Controls.Add(Me.btnEdit)
        Me.TabPageFolders.Controls.Add(Me.lblUNCPath)
        Me.TabPageFolders.Controls.Add(Me.gbBackup)
        Me.TabPageFolders.Controls.Add(Me.btnDelete)
        Me.TabPageFolders.Controls.Add(Me.gbMonitorOptions)
        resources.ApplyResources(Me.TabPageFolders, "TabPageFolders")
        Me.TabPageFolders.Name = "TabPageFolders"
        Me.TabPageFolders.UseVisualStyleBackColor = True
        '
        'TabPageBreaking
        '
        Me.TabPageBreaking.Controls.Add(Me.grpDocBreaking)
        resources.ApplyResources(Me.TabPageBreaking, "TabPageBreaking")
        Me.TabPageBreaking.Name = "TabPageBreaking"
        Me.TabPageBreaking.UseVisualStyleBackColor = True
        '
        'TabPageImport
        '
        Me.TabPageImport.Controls.Add(Me.gbUserAssociation)
        Me.TabPageImport.Controls.Add(Me.gbProjectAssociation)
        resources.ApplyResources(Me.TabPageImport, "TabPageImport")
        Me.TabPageImport.Name = "TabPageImport"
        Me.TabPageImport.UseVisualStyleBackColor = True
        '
        'gbUserAssociation
        '
        Me.gbUserAssociation.Controls.Add(Me.lblUserInfo)
        Me.gbUserAssociation.Controls.Add(Me.cmbUserList)
        Me.gbUserAssociation.Controls.Add(Me.lblSelectUser)
        resources.ApplyResources(Me.gbUserAssociation, "gbUserAssociation")
        Me.gbUserAssociation.Name = "gbUserAssociation"
        Me.gbUserAssociation.TabStop = False
        '
        'lblUserInfo
        '
        resources.ApplyResources(Me.lblUserInfo, "lblUserInfo")
        Me.lblUserInfo.Name = "lblUserInfo"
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
        'FolderImportActionUC
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtTitle)
        Me.Name = "FolderImportActionUC"
        resources.ApplyResources(Me, "$this")
        Me.gbMonitorOptions.ResumeLayout(False)
        Me.gbMonitorOptions.PerformLayout()
        Me.gbBackup.ResumeLayout(False)
        Me.gbBackup.PerformLayout()
        Me.gbProjectAssociation.ResumeLayout(False)
        Me.gbProjectAssociation.PerformLayout()
        Me.grpDocBreaking.ResumeLayout(False)
        Me.grpDocBreaking.PerformLayout()
        Me.pnlDiscardBreakpage.ResumeLayout(False)
        Me.pnlDiscardBreakpage.PerformLayout()
        Me.pnlByteThreshold.ResumeLayout(False)
        Me.pnlByteThreshold.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageFolders.ResumeLayout(False)
        Me.TabPageFolders.PerformLayout()
        Me.TabPageBreaking.ResumeLayout(False)
        Me.TabPageImport.ResumeLayout(False)
        Me.gbUserAssociation.ResumeLayout(False)
        Me.gbUserAssociation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtPassword As TextBox
    Friend WithEvents lblFoldersToWatch As System.Windows.Forms.Label
    Friend WithEvents lstFolder As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents gbMonitorOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkTraverseSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileNameWCard As System.Windows.Forms.Label
    Friend WithEvents txtFileNameWCard As System.Windows.Forms.TextBox
    Friend WithEvents gbBackup As System.Windows.Forms.GroupBox
    Friend WithEvents txtBackUpLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblBackUpLocation As System.Windows.Forms.Label
    Friend WithEvents folderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents gbProjectAssociation As System.Windows.Forms.GroupBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents cmbProjectList As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectProject As System.Windows.Forms.Label
    Friend WithEvents lblUNCPath As System.Windows.Forms.Label
    Friend WithEvents chkOverwrite As CheckBox
    Friend WithEvents grpDocBreaking As System.Windows.Forms.GroupBox
    Friend WithEvents radBreakOnFBBarcode As System.Windows.Forms.RadioButton
    Friend WithEvents radBreakOnBlankPage As System.Windows.Forms.RadioButton
    Friend WithEvents radNoBreaking As System.Windows.Forms.RadioButton
    Friend WithEvents pnlByteThreshold As System.Windows.Forms.Panel
    Friend WithEvents txtByteThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPageFolders As TabPage
    Friend WithEvents TabPageBreaking As TabPage
    Friend WithEvents TabPageImport As TabPage
    Friend WithEvents btnTestSizes As Button
    Friend WithEvents btnRunTest As Button
    Friend WithEvents gbUserAssociation As GroupBox
    Friend WithEvents lblUserInfo As Label
    Friend WithEvents cmbUserList As ComboBox
    Friend WithEvents lblSelectUser As Label
    Friend WithEvents pnlDiscardBreakpage As Panel
    Friend WithEvents ckbDiscardBreakPage As CheckBox
End Class
End Namespace
