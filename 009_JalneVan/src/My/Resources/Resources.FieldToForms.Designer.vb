Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Friend Module Resources

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property Field_String5() As String
            Get
                Return ResourceManager.GetString("Field_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Field_String6() As String
            Get
                Return ResourceManager.GetString("Field_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_DateFieldSave() As String
            Get
                Return ResourceManager.GetString("File_DateFieldSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Entry_String1() As String
            Get
                Return ResourceManager.GetString("File_Entry_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Entry_String2() As String
            Get
                Return ResourceManager.GetString("File_Entry_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_FileLocked_ByAnotherUser() As String
            Get
                Return ResourceManager.GetString("File_General_FileLocked_ByAnotherUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_FileLocked_ByYou() As String
            Get
                Return ResourceManager.GetString("File_General_FileLocked_ByYou", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_Lock_DialogBody() As String
            Get
                Return ResourceManager.GetString("File_General_Lock_DialogBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_Lock_DialogButton() As String
            Get
                Return ResourceManager.GetString("File_General_Lock_DialogButton", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_Lock_DialogTitle() As String
            Get
                Return ResourceManager.GetString("File_General_Lock_DialogTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_LockMenuText() As String
            Get
                Return ResourceManager.GetString("File_General_LockMenuText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_Unlock_DialogBody() As String
            Get
                Return ResourceManager.GetString("File_General_Unlock_DialogBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_Unlock_DialogButton() As String
            Get
                Return ResourceManager.GetString("File_General_Unlock_DialogButton", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_Unlock_DialogTitle() As String
            Get
                Return ResourceManager.GetString("File_General_Unlock_DialogTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_General_UnLockMenuText() As String
            Get
                Return ResourceManager.GetString("File_General_UnLockMenuText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Search_String1() As String
            Get
                Return ResourceManager.GetString("File_Search_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_LockedFilesSuccessfully() As String
            Get
                Return ResourceManager.GetString("File_Viewer_LockedFilesSuccessfully", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_LockFile() As String
            Get
                Return ResourceManager.GetString("File_Viewer_LockFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_LockUnlockHeader() As String
            Get
                Return ResourceManager.GetString("File_Viewer_LockUnlockHeader", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String10() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String101() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String102() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String103() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String104() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String105() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String106() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String107() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String108() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String109() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String11() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String110() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String111() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String112() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String113() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String114() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String115() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String116() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String117() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String118() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String119() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String12() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String120() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String121() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String122() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String122", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String123() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String123", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String124() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String124", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String13() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String14() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String15() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String16() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String17() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String18() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String19() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String20() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String21() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String22() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String23() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String24() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String25() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String26() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String27() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String28() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String29() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String30() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String31() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String32() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String33() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String34() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String35() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String36() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String37() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String38() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String39() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String40() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String41() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String42() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String43() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String43", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String44() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String44", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String45() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String45", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String46() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String46", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String47() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String47", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String48() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String48", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String49() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String49", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String50() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String51() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String52() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String53() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String53", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String54() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String54", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String55() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String55", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String56() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String56", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String58() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String58", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String59() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String59", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String60() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String60", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String61() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String62() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String63() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String64() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String64", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String65() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String65", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String66() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String66", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String67() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String67", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String68() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String68", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String69() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String69", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String70() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String70", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String71() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String72() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String72", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String73() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String73", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String74() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String74", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String75() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String76() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String76", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String77() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String77", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String78() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String78", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String79() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String79", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String80() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String81() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String82() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String83() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String84() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String85() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String86() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String87() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String88() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String89() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String9() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String90() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String91() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String92() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String93() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String94() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String95() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String96() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String96", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String97() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String97", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String98() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String98", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_String99() As String
            Get
                Return ResourceManager.GetString("File_Viewer_String99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_UnLockedFilesSuccessfully() As String
            Get
                Return ResourceManager.GetString("File_Viewer_UnLockedFilesSuccessfully", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Viewer_UnLockFile() As String
            Get
                Return ResourceManager.GetString("File_Viewer_UnLockFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property JalneVan_16() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("JalneVan_16", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property jalnevan_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jalnevan_logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileBreak() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileBreak", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FileLink() As String
            Get
                Return ResourceManager.GetString("FileLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_DeleteDocs_Msg_CannotDeleteMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_DeleteDocs_Msg_CannotDeleteMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_DeleteDocs_TitleMsg_CannotDeleteMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_DeleteDocs_TitleMsg_CannotDeleteMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_Detail_DoubleEntryMismatch() As String
            Get
                Return ResourceManager.GetString("FileViewer_Detail_DoubleEntryMismatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_Email_Subject_Link_String() As String
            Get
                Return ResourceManager.GetString("FileViewer_Email_Subject_Link_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_Email_Subject_String() As String
            Get
                Return ResourceManager.GetString("FileViewer_Email_Subject_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_EmailDocs_Msg_CannotEmailMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_EmailDocs_Msg_CannotEmailMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_EmailDocs_TitleMsg_CannotEmailMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_EmailDocs_TitleMsg_CannotEmailMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ExportDocs_Msg_CannotExportMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_ExportDocs_Msg_CannotExportMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ExportDocs_TitleMsg_CannotExportMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_ExportDocs_TitleMsg_CannotExportMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_MasterSheet_AddNotes_NotesSavedSuccessfully() As String
            Get
                Return ResourceManager.GetString("FileViewer_MasterSheet_AddNotes_NotesSavedSuccessfully", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_MasterSheet_NotesValidation_NotesRequired() As String
            Get
                Return ResourceManager.GetString("FileViewer_MasterSheet_NotesValidation_NotesRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_PrintDocs_Msg_CannotPrintMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_PrintDocs_Msg_CannotPrintMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_PrintDocs_Msg_CannotPrintMultiPageImage() As String
            Get
                Return ResourceManager.GetString("FileViewer_PrintDocs_Msg_CannotPrintMultiPageImage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_PrintDocs_TitleMsg() As String
            Get
                Return ResourceManager.GetString("FileViewer_PrintDocs_TitleMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_RouteDocs_Msg_CannotRouteMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_RouteDocs_Msg_CannotRouteMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_RouteDocs_TitleMsg_CannotRouteMasterSheet() As String
            Get
                Return ResourceManager.GetString("FileViewer_RouteDocs_TitleMsg_CannotRouteMasterSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String1() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String10() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String11() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String116() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String117() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String12() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String13() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String14() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String15() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String16() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String17() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String18() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String19() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String2() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String20() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String3() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String4() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String5() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String6() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String7() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String8() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_TreeView_String9() As String
            Get
                Return ResourceManager.GetString("FileViewer_TreeView_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ValidationMsg_Caption() As String
            Get
                Return ResourceManager.GetString("FileViewer_ValidationMsg_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ValidationMsg_InvalidDate() As String
            Get
                Return ResourceManager.GetString("FileViewer_ValidationMsg_InvalidDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ValidationMsg_InvalidNumber() As String
            Get
                Return ResourceManager.GetString("FileViewer_ValidationMsg_InvalidNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ValidationMsg_MaximumLength() As String
            Get
                Return ResourceManager.GetString("FileViewer_ValidationMsg_MaximumLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ValidationMsg_MinimumLength() As String
            Get
                Return ResourceManager.GetString("FileViewer_ValidationMsg_MinimumLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileViewer_ValidationMsg_Required() As String
            Get
                Return ResourceManager.GetString("FileViewer_ValidationMsg_Required", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forgot_Password_Mail_Format() As String
            Get
                Return ResourceManager.GetString("Forgot_Password_Mail_Format", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forgot_Password_Notification_Mail() As String
            Get
                Return ResourceManager.GetString("Forgot_Password_Notification_Mail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Bar_List_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Bar_List_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Checklist_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Checklist_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Checklist_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Checklist_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Message_Box_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Message_Box_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Message_Box_String2() As String
            Get
                Return ResourceManager.GetString("Forms_Message_Box_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Message_Box_String3() As String
            Get
                Return ResourceManager.GetString("Forms_Message_Box_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Message_Box_String4() As String
            Get
                Return ResourceManager.GetString("Forms_Message_Box_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Message_Box_String5() As String
            Get
                Return ResourceManager.GetString("Forms_Message_Box_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Message_Box_String6() As String
            Get
                Return ResourceManager.GetString("Forms_Message_Box_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_OLE_View_String1() As String
            Get
                Return ResourceManager.GetString("Forms_OLE_View_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_Page_Selector_String1() As String
            Get
                Return ResourceManager.GetString("Forms_Page_Selector_String1", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
