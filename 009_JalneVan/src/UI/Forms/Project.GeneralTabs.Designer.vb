Option Explicit On
Option Strict On
Namespace UI.Forms
Partial Class Project
    Inherits JalneVan.UI.Forms.BaseControl

    Friend WithEvents TabProject As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblUploadNotification As System.Windows.Forms.Label
    Friend WithEvents lblFileRoomEmail As System.Windows.Forms.Label
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabSearch As System.Windows.Forms.TabPage
    Friend WithEvents TabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents TabWorkFlow As System.Windows.Forms.TabPage
    Friend WithEvents TabSepDiv As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents txtFileRoomEmail As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents txtUploadNotification As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents chkImaging As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents ChkReportViewer As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkFileTracking As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkShowSendEmail As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableBoxTracking As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkMakeBoxMandatory As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkTrackCARData As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkRememberBox As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkAutoAddFiles As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableDocumentRevision As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableReminder As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents txtNumbeOfRevisions As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents txtProjectID As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents chkEnableFullTextSearch As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableMultiKeySearch As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents ChkDisplayFileChangeDate As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableFieldSecurity As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableSeparatorSecurity As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableDividerSecurity As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableDocumentLocking As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkTaskManager As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkWorkflowQueueSelection As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkEnableSeparators As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkRememberSparatorsAdded As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkRemberDividersAdded As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkSortSeparatorsDesc As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkSortDividersDesc As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkLockSeparators As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents chkLockDividers As JalneVan.UI.Forms.FBCheckBox
    Friend WithEvents txtSeparatorLabel As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents txtDividerLabel As JalneVan.UI.Forms.FBTextBox
    Friend WithEvents TabGroups As System.Windows.Forms.TabPage
    Friend WithEvents FbSelector1 As FBEditCollection
    Friend WithEvents FbEnumerationCombo1 As FBEnumerationCombo
    Friend WithEvents Label9 As Label
    Friend WithEvents TabHomePage As TabPage
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents FbCheckBox1 As FBCheckBox
    Friend WithEvents FbCheckBox5 As FBCheckBox
    Friend WithEvents FbCheckBox4 As FBCheckBox
    Friend WithEvents FbCheckBox3 As FBCheckBox
    Friend WithEvents FbCheckBox2 As FBCheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents chkHidden As FBCheckBox
    Friend WithEvents chkEnableDocSigRemoval As FBCheckBox
    Friend WithEvents TabDocLocs As TabPage
    Friend WithEvents btnDocLocDelete As Button
    Friend WithEvents btnDocLocEdit As Button
    Friend WithEvents btnDocLocAdd As Button
    Friend WithEvents ListView1 As ListView
    Friend WithEvents colFirstDoc As ColumnHeader
End Class
End Namespace
