Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Doc_Location_String1() As String
            Get
                Return ResourceManager.GetString("Doc_Location_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_Location_String2() As String
            Get
                Return ResourceManager.GetString("Doc_Location_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_Location_String3() As String
            Get
                Return ResourceManager.GetString("Doc_Location_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_Location_String4() As String
            Get
                Return ResourceManager.GetString("Doc_Location_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_FileLocked() As String
            Get
                Return ResourceManager.GetString("Doc_View_FileLocked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_FileLockedCaption() As String
            Get
                Return ResourceManager.GetString("Doc_View_FileLockedCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_FullDocumentLocked() As String
            Get
                Return ResourceManager.GetString("Doc_View_FullDocumentLocked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_PartialDocumentLocked() As String
            Get
                Return ResourceManager.GetString("Doc_View_PartialDocumentLocked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String1() As String
            Get
                Return ResourceManager.GetString("Doc_View_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String10() As String
            Get
                Return ResourceManager.GetString("Doc_View_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String11() As String
            Get
                Return ResourceManager.GetString("Doc_View_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String12() As String
            Get
                Return ResourceManager.GetString("Doc_View_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String13() As String
            Get
                Return ResourceManager.GetString("Doc_View_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String14() As String
            Get
                Return ResourceManager.GetString("Doc_View_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String15() As String
            Get
                Return ResourceManager.GetString("Doc_View_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String16() As String
            Get
                Return ResourceManager.GetString("Doc_View_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String17() As String
            Get
                Return ResourceManager.GetString("Doc_View_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String18() As String
            Get
                Return ResourceManager.GetString("Doc_View_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String19() As String
            Get
                Return ResourceManager.GetString("Doc_View_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String2() As String
            Get
                Return ResourceManager.GetString("Doc_View_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String20() As String
            Get
                Return ResourceManager.GetString("Doc_View_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String21() As String
            Get
                Return ResourceManager.GetString("Doc_View_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String22() As String
            Get
                Return ResourceManager.GetString("Doc_View_String22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String24() As String
            Get
                Return ResourceManager.GetString("Doc_View_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String25() As String
            Get
                Return ResourceManager.GetString("Doc_View_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String26() As String
            Get
                Return ResourceManager.GetString("Doc_View_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String3() As String
            Get
                Return ResourceManager.GetString("Doc_View_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String4() As String
            Get
                Return ResourceManager.GetString("Doc_View_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String5() As String
            Get
                Return ResourceManager.GetString("Doc_View_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String6() As String
            Get
                Return ResourceManager.GetString("Doc_View_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String7() As String
            Get
                Return ResourceManager.GetString("Doc_View_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String8() As String
            Get
                Return ResourceManager.GetString("Doc_View_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Doc_View_String9() As String
            Get
                Return ResourceManager.GetString("Doc_View_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocIndexing_NoRemoval() As String
            Get
                Return ResourceManager.GetString("DocIndexing_NoRemoval", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocIndexing_RemovalApplied() As String
            Get
                Return ResourceManager.GetString("DocIndexing_RemovalApplied", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocLink() As String
            Get
                Return ResourceManager.GetString("DocLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocLocation_Empty_ErrorMessage() As String
            Get
                Return ResourceManager.GetString("DocLocation_Empty_ErrorMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_FullLocked_ByAnotherUser() As String
            Get
                Return ResourceManager.GetString("Document_FullLocked_ByAnotherUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_FullLocked_ByYou() As String
            Get
                Return ResourceManager.GetString("Document_FullLocked_ByYou", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_PartiallyLocked_ByAnotherUser() As String
            Get
                Return ResourceManager.GetString("Document_PartiallyLocked_ByAnotherUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_PartiallyLocked_ByYou() As String
            Get
                Return ResourceManager.GetString("Document_PartiallyLocked_ByYou", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Save_DividerRequired_Exception() As String
            Get
                Return ResourceManager.GetString("Document_Save_DividerRequired_Exception", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Save_SeparatorRequired_Exception() As String
            Get
                Return ResourceManager.GetString("Document_Save_SeparatorRequired_Exception", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_String1() As String
            Get
                Return ResourceManager.GetString("Document_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_String2() As String
            Get
                Return ResourceManager.GetString("Document_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_String3() As String
            Get
                Return ResourceManager.GetString("Document_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_DocumentLockException() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_DocumentLockException", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_InsufficientPermissions_Document_Save() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_InsufficientPermissions_Document_Save", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_InsufficientPermissions_Title() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_InsufficientPermissions_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_Locked() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_Locked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String10() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String100() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String101() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String102() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String103() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String104() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String105() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String106() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String107() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String108() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String109() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String11() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String110() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String111() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String112() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String113() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String114() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String115() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String116() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String117() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String118() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String119() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String12() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String120() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String121() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String122() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String122", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String123() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String123", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String124() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String124", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String125() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String125", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String126() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String126", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String127() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String127", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String128() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String128", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String13() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String130() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String130", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String131() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String131", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String14() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String15() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String16() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String17() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String18() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String19() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String20() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String21() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String22() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String23() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String24() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String25() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String26() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String27() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String28() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String29() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String30() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String31() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String32() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String33() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String34() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String35() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String36() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String37() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String38() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String39() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String40() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String41() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String42() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String43() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String43", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String44() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String44", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String45() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String45", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String46() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String46", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String47() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String47", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String49() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String49", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String50() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String51() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String52() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String53() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String53", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String54() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String54", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String55() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String55", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String56() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String56", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String57() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String57", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String58() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String58", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String59() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String59", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String60() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String60", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String61() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String62() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String63() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String64() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String64", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String65() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String65", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String66() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String66", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String67() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String67", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String68() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String68", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String71() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String72() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String72", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String73() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String73", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String74() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String74", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String75() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String76() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String76", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String77() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String77", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String78() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String78", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String79() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String79", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String80() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String81() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String82() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String83() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String84() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String85() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String86() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String87() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String88() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String89() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String9() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String90() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String91() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String92() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String93() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String94() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String95() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String96() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String96", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String97() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String97", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String98() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String98", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Document_Viewer_String99() As String
            Get
                Return ResourceManager.GetString("Document_Viewer_String99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocumentViewer_Email_Subject_Link_String() As String
            Get
                Return ResourceManager.GetString("DocumentViewer_Email_Subject_Link_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocumentViewer_Email_Subject_String() As String
            Get
                Return ResourceManager.GetString("DocumentViewer_Email_Subject_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocuSign_NotEnoughDocuments() As String
            Get
                Return ResourceManager.GetString("DocuSign_NotEnoughDocuments", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocuSign_StatusCompleted() As String
            Get
                Return ResourceManager.GetString("DocuSign_StatusCompleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocuSign_StatusWaitingOn() As String
            Get
                Return ResourceManager.GetString("DocuSign_StatusWaitingOn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property down_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("down_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DynamicDotNetTwain() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DynamicDotNetTwain", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property DynamicDotNetTWAIN_DLL() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DynamicDotNetTWAIN_DLL", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property Edit_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EForm() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EForm", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property Eform_DuplicateName() As String
            Get
                Return ResourceManager.GetString("Eform_DuplicateName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Group_String1() As String
            Get
                Return ResourceManager.GetString("Eform_Group_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Group_String2() As String
            Get
                Return ResourceManager.GetString("Eform_Group_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Process_DuplicateName() As String
            Get
                Return ResourceManager.GetString("Eform_Process_DuplicateName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Process_Step_Duplicate() As String
            Get
                Return ResourceManager.GetString("Eform_Process_Step_Duplicate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Process_Step_String1() As String
            Get
                Return ResourceManager.GetString("Eform_Process_Step_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Process_Step_String2() As String
            Get
                Return ResourceManager.GetString("Eform_Process_Step_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Process_String1() As String
            Get
                Return ResourceManager.GetString("Eform_Process_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Process_String2() As String
            Get
                Return ResourceManager.GetString("Eform_Process_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_String1() As String
            Get
                Return ResourceManager.GetString("Eform_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_String2() As String
            Get
                Return ResourceManager.GetString("Eform_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_String3() As String
            Get
                Return ResourceManager.GetString("Eform_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eform_Validate_UsageType() As String
            Get
                Return ResourceManager.GetString("Eform_Validate_UsageType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EForm1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EForm1", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EForm2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EForm2", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EForm3() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EForm3", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EFormDoc() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EFormDoc", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EFormDocx() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EFormDocx", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EFormExcel() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EFormExcel", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EFormExcelX() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EFormExcelX", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EFormHTML() As String
            Get
                Return ResourceManager.GetString("EFormHTML", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
