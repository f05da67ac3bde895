Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property EFormHTML1() As String
            Get
                Return ResourceManager.GetString("EFormHTML1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ellipsis() As String
            Get
                Return ResourceManager.GetString("Ellipsis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Email_Body_String() As String
            Get
                Return ResourceManager.GetString("Email_Body_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Email_Import_Process_Name() As String
            Get
                Return ResourceManager.GetString("Email_Import_Process_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Email_Import_Process_String1() As String
            Get
                Return ResourceManager.GetString("Email_Import_Process_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Email_Import_Process_String2() As String
            Get
                Return ResourceManager.GetString("Email_Import_Process_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMsg_ViewerSettings_Empty_LogFilePath() As String
            Get
                Return ResourceManager.GetString("ErrorMsg_ViewerSettings_Empty_LogFilePath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String1() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String10() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String2() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String3() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String4() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String5() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String6() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String7() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String8() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Prop_String9() As String
            Get
                Return ResourceManager.GetString("Ext_Prop_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Extract_Full_Text_Processing() As String
            Get
                Return ResourceManager.GetString("Extract_Full_Text_Processing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_add_16.
        '''</summary>
        Friend ReadOnly Property FB_add_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_add_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Icon similar to FB_add_32.
        '''</summary>
        Friend ReadOnly Property FB_add_32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_add_32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Add_New_File_16.
        '''</summary>
        Friend ReadOnly Property FB_Add_New_File_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Add_New_File_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Admin_16.
        '''</summary>
        Friend ReadOnly Property FB_Admin_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Admin_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Anno_16.
        '''</summary>
        Friend ReadOnly Property FB_Anno_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Anno_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Anno_Delete_16.
        '''</summary>
        Friend ReadOnly Property FB_Anno_Delete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Anno_Delete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Anno_Font_16.
        '''</summary>
        Friend ReadOnly Property FB_Anno_Font_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Anno_Font_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_AnonUser_16.
        '''</summary>
        Friend ReadOnly Property FB_AnonUser_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_AnonUser_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Icon similar to FB_Audit_32.
        '''</summary>
        Friend ReadOnly Property FB_Audit_32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Audit_32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_BurnIn_32.
        '''</summary>
        Friend ReadOnly Property FB_BurnIn_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_BurnIn_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Cancel_16.
        '''</summary>
        Friend ReadOnly Property FB_Cancel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Cancel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Close_16.
        '''</summary>
        Friend ReadOnly Property FB_Close_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Close_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Icon similar to FB_Close_32.
        '''</summary>
        Friend ReadOnly Property FB_Close_32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Close_32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Complete_16.
        '''</summary>
        Friend ReadOnly Property FB_Complete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Complete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Complete_32.
        '''</summary>
        Friend ReadOnly Property FB_Complete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Complete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Copy_16.
        '''</summary>
        Friend ReadOnly Property FB_Copy_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Copy_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Custom_Panel_16.
        '''</summary>
        Friend ReadOnly Property FB_Custom_Panel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Custom_Panel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Delete_16.
        '''</summary>
        Friend ReadOnly Property FB_Delete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Delete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Details_16.
        '''</summary>
        Friend ReadOnly Property FB_Details_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Details_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Documents_16.
        '''</summary>
        Friend ReadOnly Property FB_Documents_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Documents_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Down_32.
        '''</summary>
        Friend ReadOnly Property FB_Down_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Down_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_edit_16.
        '''</summary>
        Friend ReadOnly Property FB_edit_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_edit_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_edit_161.
        '''</summary>
        Friend ReadOnly Property FB_edit_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_edit_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Eform_16.
        '''</summary>
        Friend ReadOnly Property FB_Eform_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Eform_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Eform_Process_16.
        '''</summary>
        Friend ReadOnly Property FB_Eform_Process_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Eform_Process_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Export_16.
        '''</summary>
        Friend ReadOnly Property FB_Export_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Export_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Export_16_v6.
        '''</summary>
        Friend ReadOnly Property FB_Export_16_v6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Export_16_v6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_File_16.
        '''</summary>
        Friend ReadOnly Property FB_File_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_File_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Help_16.
        '''</summary>
        Friend ReadOnly Property FB_Help_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Help_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Import_16.
        '''</summary>
        Friend ReadOnly Property FB_Import_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Import_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Info_16.
        '''</summary>
        Friend ReadOnly Property FB_Info_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Info_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Mail_16.
        '''</summary>
        Friend ReadOnly Property FB_Mail_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Mail_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Multi_32.
        '''</summary>
        Friend ReadOnly Property FB_Multi_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Multi_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Notes_16.
        '''</summary>
        Friend ReadOnly Property FB_Notes_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Notes_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Overlay_16.
        '''</summary>
        Friend ReadOnly Property FB_Overlay_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Overlay_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Pan_16.
        '''</summary>
        Friend ReadOnly Property FB_Pan_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Pan_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Plugin_16.
        '''</summary>
        Friend ReadOnly Property FB_Plugin_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Plugin_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Print_16.
        '''</summary>
        Friend ReadOnly Property FB_Print_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Print_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Reassign_16.
        '''</summary>
        Friend ReadOnly Property FB_Reassign_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Reassign_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Reassign_24.
        '''</summary>
        Friend ReadOnly Property FB_Reassign_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Reassign_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Register_16.
        '''</summary>
        Friend ReadOnly Property FB_Register_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Register_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Register_32.
        '''</summary>
        Friend ReadOnly Property FB_Register_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Register_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Related_16.
        '''</summary>
        Friend ReadOnly Property FB_Related_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Related_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Revisions_16.
        '''</summary>
        Friend ReadOnly Property FB_Revisions_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Revisions_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Rotate_Left_16.
        '''</summary>
        Friend ReadOnly Property FB_Rotate_Left_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Rotate_Left_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Rotate_Right_16.
        '''</summary>
        Friend ReadOnly Property FB_Rotate_Right_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Rotate_Right_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Save_16.
        '''</summary>
        Friend ReadOnly Property FB_Save_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Save_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Save_24.
        '''</summary>
        Friend ReadOnly Property FB_Save_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Save_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Save_and_Close_24.
        '''</summary>
        Friend ReadOnly Property FB_Save_and_Close_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Save_and_Close_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Scan_16.
        '''</summary>
        Friend ReadOnly Property FB_Scan_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Scan_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Search_16.
        '''</summary>
        Friend ReadOnly Property FB_Search_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Search_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Search_for_file_16.
        '''</summary>
        Friend ReadOnly Property FB_Search_for_file_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Search_for_file_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_ShowHideAnnotation_32.
        '''</summary>
        Friend ReadOnly Property FB_ShowHideAnnotation_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_ShowHideAnnotation_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Signature_16.
        '''</summary>
        Friend ReadOnly Property FB_Signature_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Signature_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Split_Hor_16.
        '''</summary>
        Friend ReadOnly Property FB_Split_Hor_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Split_Hor_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Split_Ver_16.
        '''</summary>
        Friend ReadOnly Property FB_Split_Ver_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Split_Ver_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_ToggleMultiSelect_32.
        '''</summary>
        Friend ReadOnly Property FB_ToggleMultiSelect_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_ToggleMultiSelect_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Un_Indexed_Queue_16.
        '''</summary>
        Friend ReadOnly Property FB_Un_Indexed_Queue_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Un_Indexed_Queue_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Unindexed_16.
        '''</summary>
        Friend ReadOnly Property FB_Unindexed_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Unindexed_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Unindexed_32.
        '''</summary>
        Friend ReadOnly Property FB_Unindexed_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Unindexed_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Up_16.
        '''</summary>
        Friend ReadOnly Property FB_Up_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Up_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Up_32.
        '''</summary>
        Friend ReadOnly Property FB_Up_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Up_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_user_selection_list_16x16.
        '''</summary>
        Friend ReadOnly Property FB_user_selection_list_16x16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_user_selection_list_16x16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_user_selection_list_24x24.
        '''</summary>
        Friend ReadOnly Property FB_user_selection_list_24x24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_user_selection_list_24x24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_ViewHeight_32.
        '''</summary>
        Friend ReadOnly Property FB_ViewHeight_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_ViewHeight_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_ViewWidth_32.
        '''</summary>
        Friend ReadOnly Property FB_ViewWidth_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_ViewWidth_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Workflow_16.
        '''</summary>
        Friend ReadOnly Property FB_Workflow_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Workflow_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Workflow_32.
        '''</summary>
        Friend ReadOnly Property FB_Workflow_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Workflow_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Zoom_In_16.
        '''</summary>
        Friend ReadOnly Property FB_Zoom_In_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Zoom_In_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Zoom_In_32.
        '''</summary>
        Friend ReadOnly Property FB_Zoom_In_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Zoom_In_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Zoom_Out_16.
        '''</summary>
        Friend ReadOnly Property FB_Zoom_Out_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Zoom_Out_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap similar to FB_Zoom_Out_32.
        '''</summary>
        Friend ReadOnly Property FB_Zoom_Out_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FB_Zoom_Out_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property FBAutoUpdateEXE() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FBAutoUpdateEXE", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        Friend ReadOnly Property FBDrive_AddLevelDialogText() As String
            Get
                Return ResourceManager.GetString("FBDrive_AddLevelDialogText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBDrive_Caption() As String
            Get
                Return ResourceManager.GetString("FBDrive_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBDrive_IIS7Must() As String
            Get
                Return ResourceManager.GetString("FBDrive_IIS7Must", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBDrive_SSLMust() As String
            Get
                Return ResourceManager.GetString("FBDrive_SSLMust", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_Box() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_Box", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_Digital() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_Digital", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_Fax() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_Fax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_FileDetails() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_FileDetails", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_Hardcopy() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_Hardcopy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_HeldBy() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_HeldBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_MakeArrangements() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_MakeArrangements", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_PagesRequested() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_PagesRequested", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_Project() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_Project", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_Reason() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_Reason", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_RequestedBy() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_RequestedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_RequestFormat() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_RequestFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_RequestSubject() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_RequestSubject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBFunctions_BatchRequestMail_WantedBy() As String
            Get
                Return ResourceManager.GetString("FBFunctions_BatchRequestMail_WantedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBOCRA_FailedBinaryDataRead_For_PDF() As String
            Get
                Return ResourceManager.GetString("FBOCRA_FailedBinaryDataRead_For_PDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBOCRA_FailedBinaryDataRead_For_PDFTiff() As String
            Get
                Return ResourceManager.GetString("FBOCRA_FailedBinaryDataRead_For_PDFTiff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBOCRA_FailedRendition_For_PDF() As String
            Get
                Return ResourceManager.GetString("FBOCRA_FailedRendition_For_PDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBOCRA_FailedTIFFConversion_For_PDF() As String
            Get
                Return ResourceManager.GetString("FBOCRA_FailedTIFFConversion_For_PDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_DocActivityMonitor() As String
            Get
                Return ResourceManager.GetString("FBReport_DocActivityMonitor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_DocCount() As String
            Get
                Return ResourceManager.GetString("FBReport_DocCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_DocInactivity() As String
            Get
                Return ResourceManager.GetString("FBReport_DocInactivity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_DocumentSignatures() As String
            Get
                Return ResourceManager.GetString("FBReport_DocumentSignatures", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FailedLogins() As String
            Get
                Return ResourceManager.GetString("FBReport_FailedLogins", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileActivity() As String
            Get
                Return ResourceManager.GetString("FBReport_FileActivity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileAudit() As String
            Get
                Return ResourceManager.GetString("FBReport_FileAudit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileCheckout() As String
            Get
                Return ResourceManager.GetString("FBReport_FileCheckout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileDestruction() As String
            Get
                Return ResourceManager.GetString("FBReport_FileDestruction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileEntry() As String
            Get
                Return ResourceManager.GetString("FBReport_FileEntry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileInactivity() As String
            Get
                Return ResourceManager.GetString("FBReport_FileInactivity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FileInventory() As String
            Get
                Return ResourceManager.GetString("FBReport_FileInventory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_FilePendingRequests() As String
            Get
                Return ResourceManager.GetString("FBReport_FilePendingRequests", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_ProjectActivity() As String
            Get
                Return ResourceManager.GetString("FBReport_ProjectActivity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_QueuedItems() As String
            Get
                Return ResourceManager.GetString("FBReport_QueuedItems", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_SystemUsage() As String
            Get
                Return ResourceManager.GetString("FBReport_SystemUsage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_UserLogin() As String
            Get
                Return ResourceManager.GetString("FBReport_UserLogin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FBReport_WorkflowStatus() As String
            Get
                Return ResourceManager.GetString("FBReport_WorkflowStatus", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Field_String1() As String
            Get
                Return ResourceManager.GetString("Field_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Field_String2() As String
            Get
                Return ResourceManager.GetString("Field_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Field_String3() As String
            Get
                Return ResourceManager.GetString("Field_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Field_String4() As String
            Get
                Return ResourceManager.GetString("Field_String4", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
