Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class User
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(User))
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.TabUser = New System.Windows.Forms.TabPage()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.EMail = New JalneVan.UI.Forms.FBTextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnSetPassword = New System.Windows.Forms.Button()
        Me.ID = New JalneVan.UI.Forms.FBTextBox()
        Me.WebSite = New JalneVan.UI.Forms.FBTextBox()
        Me.Fax = New JalneVan.UI.Forms.FBTextBox()
        Me.Phone = New JalneVan.UI.Forms.FBTextBox()
        Me.ZipCode = New JalneVan.UI.Forms.FBTextBox()
        Me.State = New JalneVan.UI.Forms.FBTextBox()
        Me.City = New JalneVan.UI.Forms.FBTextBox()
        Me.Address2 = New JalneVan.UI.Forms.FBTextBox()
        Me.Address = New JalneVan.UI.Forms.FBTextBox()
        Me.FullName = New JalneVan.UI.Forms.FBTextBox()
        Me.UserName = New JalneVan.UI.Forms.FBTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFullName = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.TabPreference = New System.Windows.Forms.TabPage()
        Me.ddlDefaultViewer = New System.Windows.Forms.ComboBox()
        Me.RecentFiles = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.RecentProjects = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.RememberLastProject = New JalneVan.UI.Forms.FBCheckBox()
        Me.UserTimeZone = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.CustomURL = New JalneVan.UI.Forms.FBTextBox()
        Me.StartScreen = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabSecurity = New System.Windows.Forms.TabPage()
        Me.RMNotes = New System.Windows.Forms.Label()
        Me.lblRMRights = New System.Windows.Forms.Label()
        Me.RecordManagementRights = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.FormsOnlyRights = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.SysAccessAdmin = New JalneVan.UI.Forms.FBCheckBox()
        Me.ForcePassword = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.UserHiddenFromList = New JalneVan.UI.Forms.FBCheckBox()
        Me.SystemAdmin = New JalneVan.UI.Forms.FBCheckBox()
        Me.ClipboardOnlyRights = New JalneVan.UI.Forms.FBCheckBox()
        Me.UserLoginExpires = New JalneVan.UI.Forms.FBTextBox()
        Me.UserLoginRights = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.FbSelector1 = New JalneVan.UI.Forms.FBEditCollection()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnStampDelete = New System.Windows.Forms.Button()
        Me.btnStampEdit = New System.Windows.Forms.Button()
        Me.btnStampAdd = New System.Windows.Forms.Button()
        Me.lvStamps = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmStamp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmStamp_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmStamp_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabSettings.SuspendLayout()
        Me.TabUser.SuspendLayout()
        Me.TabPreference.SuspendLayout()
        Me.TabSecurity.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.cmStamp.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabSettings
        '
        Me.tabSettings.CausesValidation = False
        Me.tabSettings.Controls.Add(Me.TabUser)
        Me.tabSettings.Controls.Add(Me.TabPreference)
        Me.tabSettings.Controls.Add(Me.TabSecurity)
        Me.tabSettings.Controls.Add(Me.TabPage1)
        Me.tabSettings.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.tabSettings, "tabSettings")
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        '
        'TabUser
        '
        Me.TabUser.Controls.Add(Me.txtPassword)
        Me.TabUser.Controls.Add(Me.EMail)
        Me.TabUser.Controls.Add(Me.Label19)
        Me.TabUser.Controls.Add(Me.btnSetPassword)
        Me.TabUser.Controls.Add(Me.ID)
        Me.TabUser.Controls.Add(Me.WebSite)
        Me.TabUser.Controls.Add(Me.Fax)
        Me.TabUser.Controls.Add(Me.Phone)
        Me.TabUser.Controls.Add(Me.ZipCode)
        Me.TabUser.Controls.Add(Me.State)
        Me.TabUser.Controls.Add(Me.City)
        Me.TabUser.Controls.Add(Me.Address2)
        Me.TabUser.Controls.Add(Me.Address)
        Me.TabUser.Controls.Add(Me.FullName)
        Me.TabUser.Controls.Add(Me.UserName)
        Me.TabUser.Controls.Add(Me.Label23)
        Me.TabUser.Controls.Add(Me.Label10)
        Me.TabUser.Controls.Add(Me.Label9)
        Me.TabUser.Controls.Add(Me.Label8)
        Me.TabUser.Controls.Add(Me.Label7)
        Me.TabUser.Controls.Add(Me.Label4)
        Me.TabUser.Controls.Add(Me.Label3)
        Me.TabUser.Controls.Add(Me.Label2)
        Me.TabUser.Controls.Add(Me.Label1)
        Me.TabUser.Controls.Add(Me.lblFullName)
        Me.TabUser.Controls.Add(Me.lblPassword)
        Me.TabUser.Controls.Add(Me.lblUserName)
        resources.ApplyResources(Me.TabUser, "TabUser")
        Me.TabUser.Name = "TabUser"
        Me.TabUser.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'EMail
        '
        Me.EMail.FBObject = Nothing
        Me.EMail.FBProperty = "EMail"
        resources.ApplyResources(Me.EMail, "EMail")
        Me.EMail.Name = "EMail"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'btnSetPassword
        '
        resources.ApplyResources(Me.btnSetPassword, "btnSetPassword")
        Me.btnSetPassword.Name = "btnSetPassword"
        Me.btnSetPassword.UseVisualStyleBackColor = True
        '
        'ID
        '
        Me.ID.FBObject = Nothing
        Me.ID.FBProperty = "UserID"
        resources.ApplyResources(Me.ID, "ID")
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.TabStop = False
        '
        'WebSite
        '
        Me.WebSite.FBObject = Nothing
        Me.WebSite.FBProperty = "WebSite"
        resources.ApplyResources(Me.WebSite, "WebSite")
        Me.WebSite.Name = "WebSite"
        '
        'Fax
        '
        Me.Fax.FBObject = Nothing
        Me.Fax.FBProperty = "Fax"
        resources.ApplyResources(Me.Fax, "Fax")
        Me.Fax.Name = "Fax"
        '
        'Phone
        '
        Me.Phone.FBObject = Nothing
        Me.Phone.FBProperty = "Phone"
        resources.ApplyResources(Me.Phone, "Phone")
        Me.Phone.Name = "Phone"
        '
        'ZipCode
        '
        Me.ZipCode.FBObject = Nothing
        Me.ZipCode.FBProperty = "Zip"
        resources.ApplyResources(Me.ZipCode, "ZipCode")
        Me.ZipCode.Name = "ZipCode"
        '
        'State
        '
        Me.State.FBObject = Nothing
        Me.State.FBProperty = "State"
        resources.ApplyResources(Me.State, "State")
        Me.State.Name = "State"
        '
        'City
        '
        Me.City.FBObject = Nothing
        Me.City.FBProperty = "City"
        resources.ApplyResources(Me.City, "City")
        Me.City.Name = "City"
        '
        'Address2
        '
        Me.Address2.FBObject = Nothing
        Me.Address2.FBProperty = "Address2"
        resources.ApplyResources(Me.Address2, "Address2")
        Me.Address2.Name = "Address2"
        '
        'Address
        '
        Me.Address.FBObject = Nothing
        Me.Address.FBProperty = "Address1"
        resources.ApplyResources(Me.Address, "Address")
        Me.Address.Name = "Address"
        '
        'FullName
        '
        Me.FullName.FBObject = Nothing
        Me.FullName.FBProperty = "DisplayName"
        resources.ApplyResources(Me.FullName, "FullName")
        Me.FullName.Name = "FullName"
        '
        'UserName
        '
        Me.UserName.FBObject = Nothing
        Me.UserName.FBProperty = "Name"
        resources.ApplyResources(Me.UserName, "UserName")
        Me.UserName.Name = "UserName"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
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
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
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
        'lblFullName
        '
        resources.ApplyResources(Me.lblFullName, "lblFullName")
        Me.lblFullName.Name = "lblFullName"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'TabPreference
        '
        Me.TabPreference.Controls.Add(Me.ddlDefaultViewer)
        Me.TabPreference.Controls.Add(Me.RecentFiles)
        Me.TabPreference.Controls.Add(Me.RecentProjects)
        Me.TabPreference.Controls.Add(Me.RememberLastProject)
        Me.TabPreference.Controls.Add(Me.UserTimeZone)
        Me.TabPreference.Controls.Add(Me.CustomURL)
        Me.TabPreference.Controls.Add(Me.StartScreen)
        Me.TabPreference.Controls.Add(Me.Label6)
        Me.TabPreference.Controls.Add(Me.Label22)
        Me.TabPreference.Controls.Add(Me.Label21)
        Me.TabPreference.Controls.Add(Me.Label20)
        Me.TabPreference.Controls.Add(Me.Label12)
        Me.TabPreference.Controls.Add(Me.Label24)
        Me.TabPreference.Controls.Add(Me.Label5)
        Me.TabPreference.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.TabPreference, "TabPreference")
        Me.TabPreference.Name = "TabPreference"
        Me.TabPreference.UseVisualStyleBackColor = True
        '
        'ddlDefaultViewer
        '
        Me.ddlDefaultViewer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDefaultViewer.FormattingEnabled = True
        Me.ddlDefaultViewer.Items.AddRange(New Object() {resources.GetString("ddlDefaultViewer.Items"), resources.GetString("ddlDefaultViewer.Items1")})
        resources.ApplyResources(Me.ddlDefaultViewer, "ddlDefaultViewer")
        Me.ddlDefaultViewer.Name = "ddlDefaultViewer"
        '
        'RecentFiles
        '
        Me.RecentFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RecentFiles.FBCollection = Nothing
        Me.RecentFiles.FBDisplay = Nothing
        Me.RecentFiles.FBObject = Nothing
        Me.RecentFiles.FBProperty = ""
        Me.RecentFiles.FBValue = Nothing
        Me.RecentFiles.FormattingEnabled = True
        Me.RecentFiles.Items.AddRange(New Object() {resources.GetString("RecentFiles.Items"), resources.GetString("RecentFiles.Items1"), resources.GetString("RecentFiles.Items2"), resources.GetString("RecentFiles.Items3"), resources.GetString("RecentFiles.Items4"), resources.GetString("RecentFiles.Items5"), resources.GetString("RecentFiles.Items6")})
        resources.ApplyResources(Me.RecentFiles, "RecentFiles")
        Me.RecentFiles.Name = "RecentFiles"
        '
        'RecentProjects
        '
        Me.RecentProjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RecentProjects.FBCollection = Nothing
        Me.RecentProjects.FBDisplay = Nothing
        Me.RecentProjects.FBObject = Nothing
        Me.RecentProjects.FBProperty = ""
        Me.RecentProjects.FBValue = Nothing
        Me.RecentProjects.FormattingEnabled = True
        Me.RecentProjects.Items.AddRange(New Object() {resources.GetString("RecentProjects.Items"), resources.GetString("RecentProjects.Items1"), resources.GetString("RecentProjects.Items2"), resources.GetString("RecentProjects.Items3"), resources.GetString("RecentProjects.Items4"), resources.GetString("RecentProjects.Items5"), resources.GetString("RecentProjects.Items6")})
        resources.ApplyResources(Me.RecentProjects, "RecentProjects")
        Me.RecentProjects.Name = "RecentProjects"
        '
        'RememberLastProject
        '
        resources.ApplyResources(Me.RememberLastProject, "RememberLastProject")
        Me.RememberLastProject.FBObject = Nothing
        Me.RememberLastProject.FBProperty = ""
        Me.RememberLastProject.Name = "RememberLastProject"
        Me.RememberLastProject.UseVisualStyleBackColor = True
        '
        'UserTimeZone
        '
        Me.UserTimeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UserTimeZone.FBEnumeration = "UserTimeZone"
        Me.UserTimeZone.FBObject = Nothing
        Me.UserTimeZone.FBProperty = "TimeZone"
        Me.UserTimeZone.FormattingEnabled = True
        resources.ApplyResources(Me.UserTimeZone, "UserTimeZone")
        Me.UserTimeZone.Name = "UserTimeZone"
        '
        'CustomURL
        '
        Me.CustomURL.FBObject = Nothing
        Me.CustomURL.FBProperty = "CustomURL"
        resources.ApplyResources(Me.CustomURL, "CustomURL")
        Me.CustomURL.Name = "CustomURL"
        '
        'StartScreen
        '
        Me.StartScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StartScreen.FBEnumeration = "StartScreen"
        Me.StartScreen.FBObject = Nothing
        Me.StartScreen.FBProperty = "StartScreen"
        Me.StartScreen.FormattingEnabled = True
        resources.ApplyResources(Me.StartScreen, "StartScreen")
        Me.StartScreen.Name = "StartScreen"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'TabSecurity
        '
        Me.TabSecurity.Controls.Add(Me.RMNotes)
        Me.TabSecurity.Controls.Add(Me.lblRMRights)
        Me.TabSecurity.Controls.Add(Me.RecordManagementRights)
        Me.TabSecurity.Controls.Add(Me.FormsOnlyRights)
        Me.TabSecurity.Controls.Add(Me.Label26)
        Me.TabSecurity.Controls.Add(Me.SysAccessAdmin)
        Me.TabSecurity.Controls.Add(Me.ForcePassword)
        Me.TabSecurity.Controls.Add(Me.Label25)
        Me.TabSecurity.Controls.Add(Me.UserHiddenFromList)
        Me.TabSecurity.Controls.Add(Me.SystemAdmin)
        Me.TabSecurity.Controls.Add(Me.ClipboardOnlyRights)
        Me.TabSecurity.Controls.Add(Me.UserLoginExpires)
        Me.TabSecurity.Controls.Add(Me.UserLoginRights)
        Me.TabSecurity.Controls.Add(Me.Label18)
        Me.TabSecurity.Controls.Add(Me.Label17)
        Me.TabSecurity.Controls.Add(Me.Label16)
        Me.TabSecurity.Controls.Add(Me.Label15)
        Me.TabSecurity.Controls.Add(Me.Label13)
        Me.TabSecurity.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.TabSecurity, "TabSecurity")
        Me.TabSecurity.Name = "TabSecurity"
        Me.TabSecurity.UseVisualStyleBackColor = True
        '
        'RMNotes
        '
        resources.ApplyResources(Me.RMNotes, "RMNotes")
        Me.RMNotes.Name = "RMNotes"
        '
        'lblRMRights
        '
        resources.ApplyResources(Me.lblRMRights, "lblRMRights")
        Me.lblRMRights.Name = "lblRMRights"
        '
        'RecordManagementRights
        '
        Me.RecordManagementRights.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RecordManagementRights.FBEnumeration = "RecordManagementRights"
        Me.RecordManagementRights.FBObject = Nothing
        Me.RecordManagementRights.FBProperty = "RecordManagementRights"
        Me.RecordManagementRights.FormattingEnabled = True
        resources.ApplyResources(Me.RecordManagementRights, "RecordManagementRights")
        Me.RecordManagementRights.Name = "RecordManagementRights"
        '
        'FormsOnlyRights
        '
        resources.ApplyResources(Me.FormsOnlyRights, "FormsOnlyRights")
        Me.FormsOnlyRights.FBObject = Nothing
        Me.FormsOnlyRights.FBProperty = "FormsOnly"
        Me.FormsOnlyRights.Name = "FormsOnlyRights"
        Me.FormsOnlyRights.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'SysAccessAdmin
        '
        resources.ApplyResources(Me.SysAccessAdmin, "SysAccessAdmin")
        Me.SysAccessAdmin.FBObject = Nothing
        Me.SysAccessAdmin.FBProperty = "AccessAdmin"
        Me.SysAccessAdmin.Name = "SysAccessAdmin"
        Me.SysAccessAdmin.UseVisualStyleBackColor = True
        '
        'ForcePassword
        '
        resources.ApplyResources(Me.ForcePassword, "ForcePassword")
        Me.ForcePassword.FBObject = Nothing
        Me.ForcePassword.FBProperty = "ForcePassword"
        Me.ForcePassword.Name = "ForcePassword"
        Me.ForcePassword.UseVisualStyleBackColor = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'UserHiddenFromList
        '
        resources.ApplyResources(Me.UserHiddenFromList, "UserHiddenFromList")
        Me.UserHiddenFromList.FBObject = Nothing
        Me.UserHiddenFromList.FBProperty = "Hidden"
        Me.UserHiddenFromList.Name = "UserHiddenFromList"
        Me.UserHiddenFromList.UseVisualStyleBackColor = True
        '
        'SystemAdmin
        '
        resources.ApplyResources(Me.SystemAdmin, "SystemAdmin")
        Me.SystemAdmin.FBObject = Nothing
        Me.SystemAdmin.FBProperty = "Admin"
        Me.SystemAdmin.Name = "SystemAdmin"
        Me.SystemAdmin.UseVisualStyleBackColor = True
        '
        'ClipboardOnlyRights
        '
        resources.ApplyResources(Me.ClipboardOnlyRights, "ClipboardOnlyRights")
        Me.ClipboardOnlyRights.FBObject = Nothing
        Me.ClipboardOnlyRights.FBProperty = "ClipboardOnly"
        Me.ClipboardOnlyRights.Name = "ClipboardOnlyRights"
        Me.ClipboardOnlyRights.UseVisualStyleBackColor = True
        '
        'UserLoginExpires
        '
        Me.UserLoginExpires.FBObject = Nothing
        Me.UserLoginExpires.FBProperty = "PasswordExpires"
        resources.ApplyResources(Me.UserLoginExpires, "UserLoginExpires")
        Me.UserLoginExpires.Name = "UserLoginExpires"
        '
        'UserLoginRights
        '
        resources.ApplyResources(Me.UserLoginRights, "UserLoginRights")
        Me.UserLoginRights.FBObject = Nothing
        Me.UserLoginRights.FBProperty = "Active"
        Me.UserLoginRights.Name = "UserLoginRights"
        Me.UserLoginRights.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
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
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.FbSelector1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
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
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnStampDelete)
        Me.TabPage2.Controls.Add(Me.btnStampEdit)
        Me.TabPage2.Controls.Add(Me.btnStampAdd)
        Me.TabPage2.Controls.Add(Me.lvStamps)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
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
        Me.lvStamps.FullRowSelect = True
        Me.lvStamps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        resources.ApplyResources(Me.lvStamps, "lvStamps")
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
        'User
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tabSettings)
        Me.Name = "User"
        Me.tabSettings.ResumeLayout(False)
        Me.TabUser.ResumeLayout(False)
        Me.TabUser.PerformLayout()
        Me.TabPreference.ResumeLayout(False)
        Me.TabPreference.PerformLayout()
        Me.TabSecurity.ResumeLayout(False)
        Me.TabSecurity.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.cmStamp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabSettings As TabControl
    Friend WithEvents TabUser As TabPage
    Friend WithEvents TabPreference As TabPage
    Friend WithEvents TabSecurity As TabPage
    Friend WithEvents Label23 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblFullName As Label
    Friend WithEvents lblPassword As Label
    Friend WithEvents lblUserName As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Address2 As FBTextBox
    Friend WithEvents Address As FBTextBox
    Friend WithEvents FullName As FBTextBox
    Friend WithEvents UserName As FBTextBox
    Friend WithEvents ID As FBTextBox
    Friend WithEvents WebSite As FBTextBox
    Friend WithEvents Fax As FBTextBox
    Friend WithEvents Phone As FBTextBox
    Friend WithEvents ZipCode As FBTextBox
    Friend WithEvents State As FBTextBox
    Friend WithEvents City As FBTextBox
    Friend WithEvents StartScreen As FBEnumerationCombo
    Friend WithEvents CustomURL As FBTextBox
    Friend WithEvents UserTimeZone As FBEnumerationCombo
    Friend WithEvents RememberLastProject As FBCheckBox
    Friend WithEvents RecentFiles As FBCollectionCombo
    Friend WithEvents RecentProjects As FBCollectionCombo
    Friend WithEvents UserLoginRights As FBCheckBox
    Friend WithEvents UserLoginExpires As FBTextBox
    Friend WithEvents ClipboardOnlyRights As FBCheckBox
    Friend WithEvents SystemAdmin As FBCheckBox
    Friend WithEvents UserHiddenFromList As FBCheckBox
    Friend WithEvents EMail As FBTextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents FbSelector1 As FBEditCollection
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents btnStampDelete As Button
    Friend WithEvents btnStampEdit As Button
    Friend WithEvents btnStampAdd As Button
    Friend WithEvents lvStamps As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents cmStamp As ContextMenuStrip
    Friend WithEvents cmStamp_Edit As ToolStripMenuItem
    Friend WithEvents cmStamp_Delete As ToolStripMenuItem
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents btnSetPassword As Button
    Friend WithEvents Label24 As Label
    Friend WithEvents ddlDefaultViewer As ComboBox
    Friend WithEvents ForcePassword As FBCheckBox
    Friend WithEvents Label25 As Label
    Friend WithEvents SysAccessAdmin As FBCheckBox
    Friend WithEvents FormsOnlyRights As FBCheckBox
    Friend WithEvents Label26 As Label
    Friend WithEvents RMNotes As Label
    Friend WithEvents lblRMRights As Label
    Friend WithEvents RecordManagementRights As FBEnumerationCombo
End Class
End Namespace
