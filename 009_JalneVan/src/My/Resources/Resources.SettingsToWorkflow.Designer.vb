Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module Resources
        
        Friend ReadOnly Property Settings_String21() As String
            Get
                Return ResourceManager.GetString("Settings_String21", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String22() As String
            Get
                Return ResourceManager.GetString("Settings_String22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String23() As String
            Get
                Return ResourceManager.GetString("Settings_String23", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String24() As String
            Get
                Return ResourceManager.GetString("Settings_String24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String25() As String
            Get
                Return ResourceManager.GetString("Settings_String25", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String26() As String
            Get
                Return ResourceManager.GetString("Settings_String26", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String27() As String
            Get
                Return ResourceManager.GetString("Settings_String27", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String28() As String
            Get
                Return ResourceManager.GetString("Settings_String28", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String29() As String
            Get
                Return ResourceManager.GetString("Settings_String29", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String3() As String
            Get
                Return ResourceManager.GetString("Settings_String3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String30() As String
            Get
                Return ResourceManager.GetString("Settings_String30", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String31() As String
            Get
                Return ResourceManager.GetString("Settings_String31", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String32() As String
            Get
                Return ResourceManager.GetString("Settings_String32", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String33() As String
            Get
                Return ResourceManager.GetString("Settings_String33", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String34() As String
            Get
                Return ResourceManager.GetString("Settings_String34", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String35() As String
            Get
                Return ResourceManager.GetString("Settings_String35", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String36() As String
            Get
                Return ResourceManager.GetString("Settings_String36", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String37() As String
            Get
                Return ResourceManager.GetString("Settings_String37", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String38() As String
            Get
                Return ResourceManager.GetString("Settings_String38", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String4() As String
            Get
                Return ResourceManager.GetString("Settings_String4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String5() As String
            Get
                Return ResourceManager.GetString("Settings_String5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String6() As String
            Get
                Return ResourceManager.GetString("Settings_String6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String7() As String
            Get
                Return ResourceManager.GetString("Settings_String7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String8() As String
            Get
                Return ResourceManager.GetString("Settings_String8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Settings_String9() As String
            Get
                Return ResourceManager.GetString("Settings_String9", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_Twitter_ErrorInBearerResponse() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_Twitter_ErrorInBearerResponse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_Twitter_ErrorInBearerToken() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_Twitter_ErrorInBearerToken", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_Twitter_ErrorInFetchingTweets() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_Twitter_ErrorInFetchingTweets", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_Twitter_ErrorInTweetResponse() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_Twitter_ErrorInTweetResponse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_TwitterConsumerKeyAndPrivate() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_TwitterConsumerKeyAndPrivate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_TwitterHost() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_TwitterHost", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_TwitterRequestContentType() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_TwitterRequestContentType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_TwitterRequestData() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_TwitterRequestData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SocialMediaImport_TwitterUserAgent() As String
            Get
                Return ResourceManager.GetString("SocialMediaImport_TwitterUserAgent", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Stamp_String1() As String
            Get
                Return ResourceManager.GetString("Stamp_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Stamp_String2() As String
            Get
                Return ResourceManager.GetString("Stamp_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Stamp_String3() As String
            Get
                Return ResourceManager.GetString("Stamp_String3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Sub_divider_String1() As String
            Get
                Return ResourceManager.GetString("Sub-divider_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Sub_divider_String2() As String
            Get
                Return ResourceManager.GetString("Sub-divider_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_ButtonValueNOTSET() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_ButtonValueNOTSET", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_ButtonValueRESET() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_ButtonValueRESET", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_Column6() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_Column6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_Dynamic_MatchZone_Column1() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_Dynamic_MatchZone_Column1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_Dynamic_MatchZone_Column2() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_Dynamic_MatchZone_Column2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_MultipleValue1() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_MultipleValue1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_MultipleValue2() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_MultipleValue2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_MultipleValue3() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_MultipleValue3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_PageRangeValue1() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_PageRangeValue1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_PageRangeValue2() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_PageRangeValue2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_PageRangeValue3() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_PageRangeValue3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateDesign_PageRangeValue4() As String
            Get
                Return ResourceManager.GetString("TemplateDesign_PageRangeValue4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateMatch_NoFileError() As String
            Get
                Return ResourceManager.GetString("TemplateMatch_NoFileError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateMatchAction_ExtractValue_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("TemplateMatchAction_ExtractValue_ErrorMsg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TemplateMatchAction_PartialIndexing_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("TemplateMatchAction_PartialIndexing_ErrorMsg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_CheckDividerSeparatorSelection() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_CheckDividerSeparatorSelection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_CheckDocumentNameSelection() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_CheckDocumentNameSelection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_CheckNumberOfPages() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_CheckNumberOfPages", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_CheckNumberOfPagesEmpty() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_CheckNumberOfPagesEmpty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_CheckNumberOfPagesException() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_CheckNumberOfPagesException", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_CheckOperatorComparison() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_CheckOperatorComparison", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_DefaultDividerLabel() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_DefaultDividerLabel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_DefaultSeparatorLabel() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_DefaultSeparatorLabel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_NameValidation() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_NameValidation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TermValidationUC_ValidationTypeSelection() As String
            Get
                Return ResourceManager.GetString("TermValidationUC_ValidationTypeSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ThumbDown() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ThumbDown", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ThumbUp() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ThumbUp", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property UIFunctions_String1() As String
            Get
                Return ResourceManager.GetString("UIFunctions_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UIFunctions_String2() As String
            Get
                Return ResourceManager.GetString("UIFunctions_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Unsupported_Document_Types_Export() As String
            Get
                Return ResourceManager.GetString("Unsupported_Document_Types_Export", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property up_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property up_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Update_Route_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Update_Route_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Upland_JalneVan_Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Upland_JalneVan_Logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UploadDate() As String
            Get
                Return ResourceManager.GetString("UploadDate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_InvalidURL() As String
            Get
                Return ResourceManager.GetString("User_InvalidURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String1() As String
            Get
                Return ResourceManager.GetString("User_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String10() As String
            Get
                Return ResourceManager.GetString("User_String10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String2() As String
            Get
                Return ResourceManager.GetString("User_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String3() As String
            Get
                Return ResourceManager.GetString("User_String3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String4() As String
            Get
                Return ResourceManager.GetString("User_String4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String5() As String
            Get
                Return ResourceManager.GetString("User_String5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String6() As String
            Get
                Return ResourceManager.GetString("User_String6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String7() As String
            Get
                Return ResourceManager.GetString("User_String7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String8() As String
            Get
                Return ResourceManager.GetString("User_String8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property User_String9() As String
            Get
                Return ResourceManager.GetString("User_String9", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserLookup_DataValidate_1() As String
            Get
                Return ResourceManager.GetString("UserLookup_DataValidate_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserLookup_DataValidate_2() As String
            Get
                Return ResourceManager.GetString("UserLookup_DataValidate_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserLookup_DataValidate_3() As String
            Get
                Return ResourceManager.GetString("UserLookup_DataValidate_3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserLookup_FooterMessage() As String
            Get
                Return ResourceManager.GetString("UserLookup_FooterMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserLookup_LongDescription() As String
            Get
                Return ResourceManager.GetString("UserLookup_LongDescription", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserSettings_ExtendedProperty_RecentFiles() As String
            Get
                Return ResourceManager.GetString("UserSettings_ExtendedProperty_RecentFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VBScriptEnabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VBScriptEnabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Vendor_String1() As String
            Get
                Return ResourceManager.GetString("Vendor_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vendor_String2() As String
            Get
                Return ResourceManager.GetString("Vendor_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vendor_String3() As String
            Get
                Return ResourceManager.GetString("Vendor_String3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property View() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("View", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property View_Icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("View Icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property View1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("View1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property View11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("View11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Viewer_Advance_LineItem_InsufficientPermissions() As String
            Get
                Return ResourceManager.GetString("Viewer_Advance_LineItem_InsufficientPermissions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Viewer_LineItem_AdvanceIndexing() As String
            Get
                Return ResourceManager.GetString("Viewer_LineItem_AdvanceIndexing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Viewer_LineItem_Header_RelatedIndexing() As String
            Get
                Return ResourceManager.GetString("Viewer_LineItem_Header_RelatedIndexing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Viewer_WorkflowTaskButton_GenericError() As String
            Get
                Return ResourceManager.GetString("Viewer_WorkflowTaskButton_GenericError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WF_Map_16x11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WF_Map_16x11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WFSummaryEmails() As String
            Get
                Return ResourceManager.GetString("WFSummaryEmails", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WFSummaryEmailsHTML() As String
            Get
                Return ResourceManager.GetString("WFSummaryEmailsHTML", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Widget_String_1() As String
            Get
                Return ResourceManager.GetString("Widget_String_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Widget_String_2() As String
            Get
                Return ResourceManager.GetString("Widget_String_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Widget_String_3() As String
            Get
                Return ResourceManager.GetString("Widget_String_3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Assignment_Delete_Fail() As String
            Get
                Return ResourceManager.GetString("Workflow_Assignment_Delete_Fail", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_AssignToMe_Success() As String
            Get
                Return ResourceManager.GetString("Workflow_AssignToMe_Success", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String1() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String10() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String11() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String12() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String12", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String13() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String13", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String14() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String14", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String2() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String3() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String4() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String5() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String6() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String7() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String8() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Designer_String9() As String
            Get
                Return ResourceManager.GetString("Workflow_Designer_String9", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_ErrorMsg_Duplicate_QueuedItemAssignment() As String
            Get
                Return ResourceManager.GetString("Workflow_ErrorMsg_Duplicate_QueuedItemAssignment", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_License_NotAllowed() As String
            Get
                Return ResourceManager.GetString("Workflow_License_NotAllowed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_ReturnToAll_Success() As String
            Get
                Return ResourceManager.GetString("Workflow_ReturnToAll_Success", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RoutedToDelegate() As String
            Get
                Return ResourceManager.GetString("Workflow_RoutedToDelegate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RouteStep_Group_Empty() As String
            Get
                Return ResourceManager.GetString("Workflow_RouteStep_Group_Empty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RouteStep_GroupList_Empty() As String
            Get
                Return ResourceManager.GetString("Workflow_RouteStep_GroupList_Empty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RouteStep_TaskConnection_DefaultPromptTitle() As String
            Get
                Return ResourceManager.GetString("Workflow_RouteStep_TaskConnection_DefaultPromptTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RouteStep_User_Inactive() As String
            Get
                Return ResourceManager.GetString("Workflow_RouteStep_User_Inactive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RouteStep_UserList_Inactive() As String
            Get
                Return ResourceManager.GetString("Workflow_RouteStep_UserList_Inactive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_RouteStep_UserList_Is_Blank() As String
            Get
                Return ResourceManager.GetString("Workflow_RouteStep_UserList_Is_Blank", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow_Stencil_UserNotConfigured() As String
            Get
                Return ResourceManager.GetString("Workflow_Stencil_UserNotConfigured", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkflowButton_ReturnToAll() As String
            Get
                Return ResourceManager.GetString("WorkflowButton_ReturnToAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_CreatedBy() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_CreatedBy", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_CreatedDate() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_CreatedDate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_DocTypeTest() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_DocTypeTest", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_LastModified() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_LastModified", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_Location() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_Location", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_Page() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_Page", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_TemplateID() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_TemplateID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_TemplateName() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_TemplateName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_Template_TemplateType() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_Template_TemplateType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCR_TemplateType_ValidationMsg() As String
            Get
                Return ResourceManager.GetString("ZonalOCR_TemplateType_ValidationMsg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ZonalOCRTemplateTitle() As String
            Get
                Return ResourceManager.GetString("ZonalOCRTemplateTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_DeleteItem_Msg() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_DeleteItem_Msg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_DeleteItem_Caption() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_DeleteItem_Caption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_DeleteItem_Failed() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_DeleteItem_Failed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_NoRevision() As String
            Get
                Return ResourceManager.GetString("Process_Designer_NoRevision", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_NoStartToSchedule() As String
            Get
                Return ResourceManager.GetString("Process_Designer_NoStartToSchedule", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_NotScheduled() As String
            Get
                Return ResourceManager.GetString("Process_Designer_NotScheduled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_NoStart() As String
            Get
                Return ResourceManager.GetString("Process_Designer_NoStart", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_StepNotCompiled() As String
            Get
                Return ResourceManager.GetString("Process_Designer_StepNotCompiled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_DiagramFilter() As String
            Get
                Return ResourceManager.GetString("Process_Designer_DiagramFilter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_ProcessStarted() As String
            Get
                Return ResourceManager.GetString("Process_Designer_ProcessStarted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property File_Viewer_ReportNotFound() As String
            Get
                Return ResourceManager.GetString("File_Viewer_ReportNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property File_Viewer_NoFilesFound() As String
            Get
                Return ResourceManager.GetString("File_Viewer_NoFilesFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ArchiveViewerConfig() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ArchiveViewerConfig", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_NewProject_OneProject() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_NewProject_OneProject", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_Title() As String
            Get
                Return ResourceManager.GetString("Process_Designer_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_Step() As String
            Get
                Return ResourceManager.GetString("Process_Designer_Step", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_Status() As String
            Get
                Return ResourceManager.GetString("Process_Designer_Status", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_StepNumber() As String
            Get
                Return ResourceManager.GetString("Process_Designer_StepNumber", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_StepType() As String
            Get
                Return ResourceManager.GetString("Process_Designer_StepType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_Users() As String
            Get
                Return ResourceManager.GetString("Process_Designer_Users", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Process_Designer_Reminder() As String
            Get
                Return ResourceManager.GetString("Process_Designer_Reminder", resourceCulture)
            End Get
        End Property
    End Module
End Namespace

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class ErrorMsgs_BL
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ErrorMsgs-BL", GetType(ErrorMsgs_BL).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Populating_Collection() As String
            Get
                Return ResourceManager.GetString("Populating_Collection", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
