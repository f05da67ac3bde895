Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Forms_Page_Selector_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Page_Selector_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Page_Selector_String3() As String
            Get
                Return ResourceManager.GetString("Forms_Page_Selector_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Print_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Print_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Print_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Print_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Print_String3() As String
            Get
                Return ResourceManager.GetString("Forms_Print_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Prompt_Doc_Edit_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Prompt_Doc_Edit_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Prompt_Doc_Edit_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Prompt_Doc_Edit_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Prompt_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Prompt_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Prompt_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Prompt_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Prompt_String3() As String
            Get
                Return ResourceManager.GetString("Forms_Prompt_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Prompt_String4() As String
            Get
                Return ResourceManager.GetString("Forms_Prompt_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Search_Results_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Search_Results_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Search_Results_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Search_Results_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Selector_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Selector_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Viewer_Options_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Viewer_Options_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Full_Viewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Full_Viewer_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Full_Viewer_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Full_Viewer_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Full_Viewer_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Full_Viewer_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Group_String1() As String
            Get
                Return ResourceManager.GetString("Group_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Group_String2() As String
            Get
                Return ResourceManager.GetString("Group_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Group_String3() As String
            Get
                Return ResourceManager.GetString("Group_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Group_String4() As String
            Get
                Return ResourceManager.GetString("Group_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Group_String5() As String
            Get
                Return ResourceManager.GetString("Group_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HiQPDF_License() As String
            Get
                Return ResourceManager.GetString("HiQPDF_License", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Import_User_String1() As String
            Get
                Return ResourceManager.GetString("Import_User_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Import_User_String2() As String
            Get
                Return ResourceManager.GetString("Import_User_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Import_User_String3() As String
            Get
                Return ResourceManager.GetString("Import_User_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Import_User_String4() As String
            Get
                Return ResourceManager.GetString("Import_User_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Import_User_String5() As String
            Get
                Return ResourceManager.GetString("Import_User_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_Coordinates() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_Coordinates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_Duplicate() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_Duplicate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_Field() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_Field", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_FieldType() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_FieldType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_Keyword() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_Keyword", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_Range() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_Range", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_Script_Value() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_Script_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexTemplate_ZoneType() As String
            Get
                Return ResourceManager.GetString("IndexTemplate_ZoneType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InlineViewer_PageNumberLabel() As String
            Get
                Return ResourceManager.GetString("InlineViewer_PageNumberLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Label_String1() As String
            Get
                Return ResourceManager.GetString("Label_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ledger_16x16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ledger_16x16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String1() As String
            Get
                Return ResourceManager.GetString("Licensing_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String2() As String
            Get
                Return ResourceManager.GetString("Licensing_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String3() As String
            Get
                Return ResourceManager.GetString("Licensing_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String4() As String
            Get
                Return ResourceManager.GetString("Licensing_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String5() As String
            Get
                Return ResourceManager.GetString("Licensing_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String6() As String
            Get
                Return ResourceManager.GetString("Licensing_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String7() As String
            Get
                Return ResourceManager.GetString("Licensing_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String8() As String
            Get
                Return ResourceManager.GetString("Licensing_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licensing_String9() As String
            Get
                Return ResourceManager.GetString("Licensing_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LimitCommands() As String
            Get
                Return ResourceManager.GetString("LimitCommands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LockDocuments_ReadOnly_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("LockDocuments_ReadOnly_ErrorMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Login_ErrorMsg_Invalid_Username_Or_Password() As String
            Get
                Return ResourceManager.GetString("Login_ErrorMsg_Invalid_Username_Or_Password", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Main_AdminViewer_String1() As String
            Get
                Return ResourceManager.GetString("Main_AdminViewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Main_DocumentViewer_String1() As String
            Get
                Return ResourceManager.GetString("Main_DocumentViewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Main_ScanViewer_String1() As String
            Get
                Return ResourceManager.GetString("Main_ScanViewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property New_File_Viewer() As String
            Get
                Return ResourceManager.GetString("New_File_Viewer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property New_User_Notification_Mail_Format() As String
            Get
                Return ResourceManager.GetString("New_User_Notification_Mail_Format", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NonCustomEmailAnonymousTemplate() As String
            Get
                Return ResourceManager.GetString("NonCustomEmailAnonymousTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NonCustomEmailTemplate() As String
            Get
                Return ResourceManager.GetString("NonCustomEmailTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NonCustomPlainTextAnonymousEmail() As String
            Get
                Return ResourceManager.GetString("NonCustomPlainTextAnonymousEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NonCustomPlainTextEmail() As String
            Get
                Return ResourceManager.GetString("NonCustomPlainTextEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Object_Type_Not_Found() As String
            Get
                Return ResourceManager.GetString("Object_Type_Not_Found", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OriginalDate() As String
            Get
                Return ResourceManager.GetString("OriginalDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation1() As String
            Get
                Return ResourceManager.GetString("Password_Validation1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation2() As String
            Get
                Return ResourceManager.GetString("Password_Validation2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation3() As String
            Get
                Return ResourceManager.GetString("Password_Validation3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation4() As String
            Get
                Return ResourceManager.GetString("Password_Validation4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation5() As String
            Get
                Return ResourceManager.GetString("Password_Validation5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation6() As String
            Get
                Return ResourceManager.GetString("Password_Validation6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password_Validation7() As String
            Get
                Return ResourceManager.GetString("Password_Validation7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Plugin_String1() As String
            Get
                Return ResourceManager.GetString("Plugin_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Plugin_String2() As String
            Get
                Return ResourceManager.GetString("Plugin_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Plugin_String3() As String
            Get
                Return ResourceManager.GetString("Plugin_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Plugin_String4() As String
            Get
                Return ResourceManager.GetString("Plugin_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PoSHProcessingBaseJSON() As String
            Get
                Return ResourceManager.GetString("PoSHProcessingBaseJSON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintDocs_MultipleWebFormsError() As String
            Get
                Return ResourceManager.GetString("PrintDocs_MultipleWebFormsError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Process_Designer_String1() As String
            Get
                Return ResourceManager.GetString("Process_Designer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Process_Designer_String2() As String
            Get
                Return ResourceManager.GetString("Process_Designer_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Process_String1() As String
            Get
                Return ResourceManager.GetString("Process_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Project_String1() As String
            Get
                Return ResourceManager.GetString("Project_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Project_String2() As String
            Get
                Return ResourceManager.GetString("Project_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Project_String3() As String
            Get
                Return ResourceManager.GetString("Project_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Project_String4() As String
            Get
                Return ResourceManager.GetString("Project_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Project_String5() As String
            Get
                Return ResourceManager.GetString("Project_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Project_String6() As String
            Get
                Return ResourceManager.GetString("Project_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Projects_DDLAllProjects() As String
            Get
                Return ResourceManager.GetString("Projects_DDLAllProjects", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PullDownDetails() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PullDownDetails", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PullUpDetails() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PullUpDetails", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReadOnlyDocument_EditDelete_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("ReadOnlyDocument_EditDelete_ErrorMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReadOnlySepDiv_AddDocment_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("ReadOnlySepDiv_AddDocment_ErrorMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reason_String1() As String
            Get
                Return ResourceManager.GetString("Reason_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Refresh_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh_24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_EditRelationship_Title() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_EditRelationship_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Error_CouldNotCreateProject() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Error_CouldNotCreateProject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Error_DateNumberValidation() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Error_DateNumberValidation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Error_DateValidationTitle() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Error_DateValidationTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Error_FastRelatedSearchReportNotFound() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Error_FastRelatedSearchReportNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Error_NumberValidationTitle() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Error_NumberValidationTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Message_ConfirmDeleteRelationship() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Message_ConfirmDeleteRelationship", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Message_ConfirmDeleteTitle() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Message_ConfirmDeleteTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Name() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Error_DocFileProjectNothing() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Error_DocFileProjectNothing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Error_DocumentNotCreated() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Error_DocumentNotCreated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Error_FileNotCreated() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Error_FileNotCreated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Error_HoldStatus() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Error_HoldStatus", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Error_ProjectNotCreated() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Error_ProjectNotCreated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Error_RelationshipFilling() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Error_RelationshipFilling", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Message_HoldsClear() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Message_HoldsClear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Message_HoldsTitle() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Message_HoldsTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ReleaseHolds_Name() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ReleaseHolds_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_btnCreateProject() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_btnCreateProject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_chkDisableLinking() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_chkDisableLinking", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_chkFaster() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_chkFaster", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_chkSecondValues() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_chkSecondValues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_chkShowCount() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_chkShowCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingForm() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingForm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel1() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel2() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel3() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel4() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel5() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel6() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ConnectionSettingLabel8() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ConnectionSettingLabel8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_Groups() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_Groups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_Hidden() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_Hidden", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_lblDateBlankValue() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_lblDateBlankValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_lblNumericBlankValue() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_lblNumericBlankValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_LinkerProjectChoice() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_LinkerProjectChoice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_LinkForm() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_LinkForm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_MainSettings() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_MainSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ManyToOne() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ManyToOne", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_MiscSetting() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_MiscSetting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ModeSelection() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ModeSelection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_NewLinkProjectForm() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_NewLinkProjectForm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_NewProjectName() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_NewProjectName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_OneToMany() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_OneToMany", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_Related() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_Related", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_RelationshipInfo() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_RelationshipInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_RemoveRelationship() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_RemoveRelationship", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_ShowInViewer() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_ShowInViewer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_tabDivSep() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_tabDivSep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_tabMany() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_tabMany", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_tabOther() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_tabOther", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_tabUnrelatedFilter() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_tabUnrelatedFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_Text_Unrelated() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_Text_Unrelated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_RotateLeft() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_RotateLeft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_RotateRight() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_RotateRight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_SaveDocument() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_SaveDocument", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_ZoomHeight() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_ZoomHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_ZoomIn() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_ZoomIn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_ZoomOut() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_ZoomOut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RelatedDocs_ToolTip_ZoomWidth() As String
            Get
                Return ResourceManager.GetString("RelatedDocs_ToolTip_ZoomWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Relationships_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Relationships_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Report_Doc_View_String1() As String
            Get
                Return ResourceManager.GetString("Report_Doc_View_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String10() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String11() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String12() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String13() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String14() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String15() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String16() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String17() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String18() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String19() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String20() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String21() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String23() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String24() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String25() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String26() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String27() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String28() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Viewer_String9() As String
            Get
                Return ResourceManager.GetString("Report_Viewer_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReportViewer_Title() As String
            Get
                Return ResourceManager.GetString("ReportViewer_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_AssignedByUser() As String
            Get
                Return ResourceManager.GetString("Route_Step_AssignedByUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Checklist_String1() As String
            Get
                Return ResourceManager.GetString("Route_Step_Checklist_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Checklist_String2() As String
            Get
                Return ResourceManager.GetString("Route_Step_Checklist_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Checklist_String3() As String
            Get
                Return ResourceManager.GetString("Route_Step_Checklist_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Checklist_String4() As String
            Get
                Return ResourceManager.GetString("Route_Step_Checklist_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Checklist_String5() As String
            Get
                Return ResourceManager.GetString("Route_Step_Checklist_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_FieldUpdate_String1() As String
            Get
                Return ResourceManager.GetString("Route_Step_FieldUpdate_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_FieldUpdate_String2() As String
            Get
                Return ResourceManager.GetString("Route_Step_FieldUpdate_String2", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
