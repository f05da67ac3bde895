Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Archive_String3() As String
            Get
                Return ResourceManager.GetString("Archive_String3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ArchiveViewer() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ArchiveViewer", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_active_directory_synch_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_active_directory_synch_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_ADSynch_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_ADSynch_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_AlwaysTrue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_AlwaysTrue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_AutoReport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_AutoReport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Cancel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Cancel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_CompleteAction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_CompleteAction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Convert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Convert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_DocCount() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_DocCount", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_EditRule() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_EditRule", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_EForm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_EForm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_EFormProcess() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_EFormProcess", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Exchange_import_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Exchange_import_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_FindAction_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_FindAction_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_FindAction_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_FindAction_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Folder_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Folder_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_GlobalFuncs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_GlobalFuncs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_HaltWF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_HaltWF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ARR_Loop_16() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Loop_16", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_MoveToStep() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_MoveToStep", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_OCRAction_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_OCRAction_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_PercentFilter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_PercentFilter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_PreviousStepUser() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_PreviousStepUser", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_ProjectLookup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_ProjectLookup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Range() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Range", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_ReassignToUser() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_ReassignToUser", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_RecordDestructionAction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_RecordDestructionAction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_RecycleBinCleanerAction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_RecycleBinCleanerAction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_RejectAction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_RejectAction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Rule() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Rule", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Rules() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Rules", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Script_Action() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Script_Action", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Script_Term() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Script_Term", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_Secure() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_Secure", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_SendEmail() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_SendEmail", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_SetVariable() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_SetVariable", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_social_media_import_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_social_media_import_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_StampAction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_StampAction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_StopRules() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_StopRules", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_SubRule() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_SubRule", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_TemplateMatchAction_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_TemplateMatchAction_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_TemplateMatchAction_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_TemplateMatchAction_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_UpdateValue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_UpdateValue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_ValueCheck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_ValueCheck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_VBScript_Condition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_VBScript_Condition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ARR_VBScript_Update() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ARR_VBScript_Update", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Aspose_BarCode() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Aspose_BarCode", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Aspose_ConversionError() As String
            Get
                Return ResourceManager.GetString("Aspose_ConversionError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Aspose_Total() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Aspose_Total", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_ActiveDirSync_ADDomainsText() As String
            Get
                Return ResourceManager.GetString("Automation_ActiveDirSync_ADDomainsText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_ActiveDirSync_ADPathText() As String
            Get
                Return ResourceManager.GetString("Automation_ActiveDirSync_ADPathText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_ActiveDirSync_LngDesc() As String
            Get
                Return ResourceManager.GetString("Automation_ActiveDirSync_LngDesc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_Error_NoAssignmentFound() As String
            Get
                Return ResourceManager.GetString("Automation_Error_NoAssignmentFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_Process_AutoReport_NoReportCriteria() As String
            Get
                Return ResourceManager.GetString("Automation_Process_AutoReport_NoReportCriteria", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_Process_AutoReport_NoReportsFound() As String
            Get
                Return ResourceManager.GetString("Automation_Process_AutoReport_NoReportsFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Automation_Process_SendEmailForItemsCount_ErrorMessage() As String
            Get
                Return ResourceManager.GetString("Automation_Process_SendEmailForItemsCount_ErrorMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Automation_Server_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Automation_Server_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Automation_ServerGroup_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Automation_ServerGroup_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AutomationProcess_AutoReport_Title() As String
            Get
                Return ResourceManager.GetString("AutomationProcess_AutoReport_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Base_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("Base_Viewer_String8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ActiveDirectory_Decription() As String
            Get
                Return ResourceManager.GetString("BPA_ActiveDirectory_Decription", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_AutoIndex_Description() As String
            Get
                Return ResourceManager.GetString("BPA_AutoIndex_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_AutoOCR_Description() As String
            Get
                Return ResourceManager.GetString("BPA_AutoOCR_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_AutoReport_DeletedUserID() As String
            Get
                Return ResourceManager.GetString("BPA_AutoReport_DeletedUserID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_AutoReport_DeletedUserName() As String
            Get
                Return ResourceManager.GetString("BPA_AutoReport_DeletedUserName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_AutoReport_Description() As String
            Get
                Return ResourceManager.GetString("BPA_AutoReport_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ExchangeImport_Description() As String
            Get
                Return ResourceManager.GetString("BPA_ExchangeImport_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_FolderImport_Description() As String
            Get
                Return ResourceManager.GetString("BPA_FolderImport_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_GlobalSearch_Description() As String
            Get
                Return ResourceManager.GetString("BPA_GlobalSearch_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_NoProcessSelected_Description() As String
            Get
                Return ResourceManager.GetString("BPA_NoProcessSelected_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_RecordsDeclaration_Description() As String
            Get
                Return ResourceManager.GetString("BPA_RecordsDeclaration_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_RecordsDestruction_Description() As String
            Get
                Return ResourceManager.GetString("BPA_RecordsDestruction_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_RecycleBinCleaner_Description() As String
            Get
                Return ResourceManager.GetString("BPA_RecycleBinCleaner_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_Renditions_Description() As String
            Get
                Return ResourceManager.GetString("BPA_Renditions_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_CheckedInUserID() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_CheckedInUserID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_CheckedOutBy() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_CheckedOutBy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_CheckedOutTo() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_CheckedOutTo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_CheckInDate() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_CheckInDate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_CheckInUserName() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_CheckInUserName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_CheckOutDate() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_CheckOutDate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_FileID() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_FileID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_KeyValue() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_KeyValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledReport_FileCheckoutReport_Project() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledReport_FileCheckoutReport_Project", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_ScheduledWorkflow_Description() As String
            Get
                Return ResourceManager.GetString("BPA_ScheduledWorkflow_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_SiteOCR_Description() As String
            Get
                Return ResourceManager.GetString("BPA_SiteOCR_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property BPA_SocialMedia_Description() As String
            Get
                Return ResourceManager.GetString("BPA_SocialMedia_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btnSave_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnSave.Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btnSaveClose_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnSaveClose.Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CentralAdminTitle() As String
            Get
                Return ResourceManager.GetString("CentralAdminTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CheckListDef_String1() As String
            Get
                Return ResourceManager.GetString("CheckListDef_String1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cold_Overlays_String1() As String
            Get
                Return ResourceManager.GetString("Cold_Overlays_String1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cold_Overlays_String2() As String
            Get
                Return ResourceManager.GetString("Cold_Overlays_String2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cold_Overlays_String3() As String
            Get
                Return ResourceManager.GetString("Cold_Overlays_String3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cold_Overlays_String4() As String
            Get
                Return ResourceManager.GetString("Cold_Overlays_String4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cold_Overlays_String5() As String
            Get
                Return ResourceManager.GetString("Cold_Overlays_String5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String10() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String10", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Command_Viewer_String9() As String
            Get
                Return ResourceManager.GetString("Command_Viewer_String9", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ContractAdd16_gif() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ContractAdd16.gif", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CouldNotSave_File_FileSecurity() As String
            Get
                Return ResourceManager.GetString("CouldNotSave_File_FileSecurity", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CustomEmailPlainText() As String
            Get
                Return ResourceManager.GetString("CustomEmailPlainText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CustomEmailPlainTextAnonymous() As String
            Get
                Return ResourceManager.GetString("CustomEmailPlainTextAnonymous", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DateChanged() As String
            Get
                Return ResourceManager.GetString("DateChanged", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DateCreated() As String
            Get
                Return ResourceManager.GetString("DateCreated", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram() As String
            Get
                Return ResourceManager.GetString("defaultDiagram", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_ACTIVEDIRECTORY() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_ACTIVEDIRECTORY", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_AUTOREPORT() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_AUTOREPORT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_EXCHANGEIMPORT() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_EXCHANGEIMPORT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_FOLDERIMPORT() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_FOLDERIMPORT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_GS() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_GS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_INDEXING() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_INDEXING", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_OCR() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_OCR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_RECORDSDECLARATION() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_RECORDSDECLARATION", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_RecordsDestruction() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_RecordsDestruction", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_RECYCLEBINCLEANER() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_RECYCLEBINCLEANER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_RENDITIONS() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_RENDITIONS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_SCHEDULEDWORKFLOW() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_SCHEDULEDWORKFLOW", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_SiteOCR() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_SiteOCR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_SOCIALMEDIA() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_SOCIALMEDIA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property defaultDiagram_WorkflowSummaryEmails() As String
            Get
                Return ResourceManager.GetString("defaultDiagram_WorkflowSummaryEmails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DefaultTemplate() As String
            Get
                Return ResourceManager.GetString("DefaultTemplate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DefaultTemplate_FileDocInformationRow() As String
            Get
                Return ResourceManager.GetString("DefaultTemplate_FileDocInformationRow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DefaultTemplate_WorkflowInformationRow() As String
            Get
                Return ResourceManager.GetString("DefaultTemplate_WorkflowInformationRow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DefaultTemplateAnonymous() As String
            Get
                Return ResourceManager.GetString("DefaultTemplateAnonymous", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Delete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Disallowed_PowerShell_Commands() As String
            Get
                Return ResourceManager.GetString("Disallowed_PowerShell_Commands", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DivBreak() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DivBreak", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Divider_Date_DuplicationMsg() As String
            Get
                Return ResourceManager.GetString("Divider_Date_DuplicationMsg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Divider_Default_ValidationMsg() As String
            Get
                Return ResourceManager.GetString("Divider_Default_ValidationMsg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Divider_String1() As String
            Get
                Return ResourceManager.GetString("Divider_String1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Divider_String2() As String
            Get
                Return ResourceManager.GetString("Divider_String2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Divider_String3() As String
            Get
                Return ResourceManager.GetString("Divider_String3", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
