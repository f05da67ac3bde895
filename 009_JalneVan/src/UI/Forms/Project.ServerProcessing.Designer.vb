Namespace UI.Forms
Partial Class Project
    Inherits BaseControl
    Friend WithEvents colDocLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents tabSettings As TabControl
    Friend WithEvents chkEnableInteractiveRevisions As FBCheckBox
    Friend WithEvents TabRenditions As TabPage
    Friend WithEvents Label17 As Label
    Friend WithEvents gbDescription As GroupBox
    Friend WithEvents lblRenditions As Label
    Friend WithEvents radScheduledJob As RadioButton
    Friend WithEvents radWhenViewed As RadioButton
    Friend WithEvents radWhenUploaded As RadioButton
    Friend WithEvents TabServerOCR As TabPage
    Friend WithEvents gbExtensions As GroupBox
    Friend WithEvents chkTxt As CheckBox
    Friend WithEvents chkDocx As CheckBox
    Friend WithEvents chkDoc As CheckBox
    Friend WithEvents chkJpg As CheckBox
    Friend WithEvents chkGif As CheckBox
    Friend WithEvents chkPpt As CheckBox
    Friend WithEvents chkHtml As CheckBox
    Friend WithEvents chkTiff As CheckBox
    Friend WithEvents chkXlsx As CheckBox
    Friend WithEvents chkPdf As CheckBox
    Friend WithEvents chkHtm As CheckBox
    Friend WithEvents chkMsg As CheckBox
    Friend WithEvents chkXls As CheckBox
    Friend WithEvents chkTifExt As CheckBox
    Friend WithEvents gbSOCRDescrip As GroupBox
    Friend WithEvents radSOCRAndHighlight As RadioButton
    Friend WithEvents radSOCR As RadioButton
    Friend WithEvents radNoSOCR As RadioButton
    Friend WithEvents TabSearchScreen As TabPage
    Friend WithEvents btnSSFDown As Button
    Friend WithEvents btnSSFUp As Button
    Private WithEvents dgvFields As DataGridView
    Friend WithEvents radMainRendSettings As RadioButton
    Friend WithEvents radMainSOCRSettings As RadioButton

    Friend WithEvents lblServerOCR As RichTextBox
    Friend WithEvents radAllPages As RadioButton
    Friend WithEvents radFirstPage As RadioButton
    Friend WithEvents lblRenditionsAction As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TabRelationships As TabPage
    Friend WithEvents cboDocRouting As ComboBox
    Friend WithEvents cmbFileMerge As FBEnumerationCombo
    Friend WithEvents lblFileMerge As Label
    Friend WithEvents lblSettingFileMerge As Label
    Friend WithEvents TabFBDrive As TabPage
    Friend WithEvents tvFBDrive As TreeView
    Friend WithEvents btn_FBDrive_Add As Button
    Friend WithEvents lblProjectType As Label
    Friend WithEvents cboProjectType As ComboBox
    Friend WithEvents txtProjectTypeOther As TextBox
    Friend WithEvents TabSearchPortal As TabPage
    Friend WithEvents btnSearchPortalDown As Button
    Friend WithEvents btnSearchPortalUp As Button
    Friend WithEvents Panel2 As Panel
    Private WithEvents dgvSearchPortalFields As DataGridView
    Friend WithEvents FBSecurityModes As FBCollectionCombo
    Friend WithEvents Label18 As Label
    Friend WithEvents pnlSearchPortalAccessCodes As Panel
    Friend WithEvents cmbViewItems As ComboBox
    Friend WithEvents Label19 As Label


End Class
End Namespace
