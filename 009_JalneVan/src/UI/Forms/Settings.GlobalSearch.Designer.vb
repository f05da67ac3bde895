Namespace UI.Forms
    Partial Class Settings
        Inherits JalneVan.UI.Forms.BaseControl

        Friend WithEvents btnDocLocDelete As System.Windows.Forms.Button
        Friend WithEvents btnDocLocEdit As System.Windows.Forms.Button
        Friend WithEvents btnDocLocAdd As System.Windows.Forms.Button
        Friend WithEvents btnStampDelete As System.Windows.Forms.Button
        Friend WithEvents btnStampEdit As System.Windows.Forms.Button
        Friend WithEvents btnStampAdd As System.Windows.Forms.Button
        Friend WithEvents btnPluginDelete As System.Windows.Forms.Button
        Friend WithEvents btnPluginEdit As System.Windows.Forms.Button
        Friend WithEvents btnPluginAdd As System.Windows.Forms.Button
        Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
        Friend WithEvents cmPlugin As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents cmPlugin_Edit As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmPlugin_Delete As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
        Public WithEvents TabControl1 As System.Windows.Forms.TabControl
        Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Friend WithEvents txtEncryptionIV As JalneVan.UI.Forms.FBTextBox
        Friend WithEvents Label24 As System.Windows.Forms.Label
        Friend WithEvents txtEncryptionKey As JalneVan.UI.Forms.FBTextBox
        Friend WithEvents Label23 As System.Windows.Forms.Label
        Friend WithEvents Label22 As System.Windows.Forms.Label
        Friend WithEvents cmbEncryptionType As JalneVan.UI.Forms.FBEnumerationCombo
        Friend WithEvents Label25 As System.Windows.Forms.Label
        Friend WithEvents cmbPasswordLevel As JalneVan.UI.Forms.FBEnumerationCombo
        Friend WithEvents Label26 As System.Windows.Forms.Label
        Friend WithEvents cmbEformUser As System.Windows.Forms.ComboBox
        Friend WithEvents TabLicensing As System.Windows.Forms.TabPage
        Public WithEvents btnApplyLicense As System.Windows.Forms.Button
        Public WithEvents btnRequestCode As System.Windows.Forms.Button
        Friend WithEvents cmdSyncAdmin As System.Windows.Forms.Button
        Friend WithEvents cmdSyncAll As System.Windows.Forms.Button
        Friend WithEvents lblStatus As System.Windows.Forms.Label
        Public WithEvents btnRequestCodeClipboard As System.Windows.Forms.Button
        Friend WithEvents TabLoadedPlugins As System.Windows.Forms.TabPage
        Friend WithEvents CtlPlugins1 As JalneVan.ctlPlugins
        Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
        Public WithEvents btnLicenseLimits As System.Windows.Forms.Button
        Friend WithEvents TabGlobalSearch As System.Windows.Forms.TabPage
        Friend WithEvents radGlobalSearchPro As System.Windows.Forms.RadioButton
        Friend WithEvents radGlobalSearchLite As System.Windows.Forms.RadioButton
        Friend WithEvents radNoGlobalSearch As System.Windows.Forms.RadioButton
        Friend WithEvents gbRetScopes As System.Windows.Forms.GroupBox
        Friend WithEvents chkProjectName As System.Windows.Forms.CheckBox
        Friend WithEvents chkExtraData As System.Windows.Forms.CheckBox
        Friend WithEvents chkRoutedItemComments As System.Windows.Forms.CheckBox
        Friend WithEvents chkEformDetails As System.Windows.Forms.CheckBox
        Friend WithEvents chkDocumentDivider As System.Windows.Forms.CheckBox
        Friend WithEvents chkDocumentNotes As System.Windows.Forms.CheckBox
        Friend WithEvents chkFileNotes As System.Windows.Forms.CheckBox
        Friend WithEvents chkDocumentFulltext As System.Windows.Forms.CheckBox
        Friend WithEvents chkEformData As System.Windows.Forms.CheckBox
        Friend WithEvents chkTextAnnotations As System.Windows.Forms.CheckBox
        Friend WithEvents chkDocumentName As System.Windows.Forms.CheckBox
        Friend WithEvents chkDocumentSeparator As System.Windows.Forms.CheckBox
        Friend WithEvents chkFileIndexes As System.Windows.Forms.CheckBox
        Friend WithEvents chkFileKeyField As System.Windows.Forms.CheckBox
        Friend WithEvents gbGSDescrip As System.Windows.Forms.GroupBox
        Friend WithEvents TabRenditions As System.Windows.Forms.TabPage
        Friend WithEvents radScheduledJob As System.Windows.Forms.RadioButton
        Friend WithEvents radWhenViewed As System.Windows.Forms.RadioButton
    End Class
End Namespace
