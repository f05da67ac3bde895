Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Route_Step_FieldUpdate_String3() As String
            Get
                Return ResourceManager.GetString("Route_Step_FieldUpdate_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_FieldUpdate_String4() As String
            Get
                Return ResourceManager.GetString("Route_Step_FieldUpdate_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Reminder_String1() As String
            Get
                Return ResourceManager.GetString("Route_Step_Reminder_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Reminder_String2() As String
            Get
                Return ResourceManager.GetString("Route_Step_Reminder_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String1() As String
            Get
                Return ResourceManager.GetString("Route_Step_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String10() As String
            Get
                Return ResourceManager.GetString("Route_Step_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String11() As String
            Get
                Return ResourceManager.GetString("Route_Step_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String12() As String
            Get
                Return ResourceManager.GetString("Route_Step_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String13() As String
            Get
                Return ResourceManager.GetString("Route_Step_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String14() As String
            Get
                Return ResourceManager.GetString("Route_Step_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String15() As String
            Get
                Return ResourceManager.GetString("Route_Step_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String16() As String
            Get
                Return ResourceManager.GetString("Route_Step_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String17() As String
            Get
                Return ResourceManager.GetString("Route_Step_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String18() As String
            Get
                Return ResourceManager.GetString("Route_Step_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String19() As String
            Get
                Return ResourceManager.GetString("Route_Step_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String2() As String
            Get
                Return ResourceManager.GetString("Route_Step_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String20() As String
            Get
                Return ResourceManager.GetString("Route_Step_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String21() As String
            Get
                Return ResourceManager.GetString("Route_Step_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String22() As String
            Get
                Return ResourceManager.GetString("Route_Step_String22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String23() As String
            Get
                Return ResourceManager.GetString("Route_Step_String23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String24() As String
            Get
                Return ResourceManager.GetString("Route_Step_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String25() As String
            Get
                Return ResourceManager.GetString("Route_Step_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String26() As String
            Get
                Return ResourceManager.GetString("Route_Step_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String27() As String
            Get
                Return ResourceManager.GetString("Route_Step_String27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String28() As String
            Get
                Return ResourceManager.GetString("Route_Step_String28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String29() As String
            Get
                Return ResourceManager.GetString("Route_Step_String29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String3() As String
            Get
                Return ResourceManager.GetString("Route_Step_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String30() As String
            Get
                Return ResourceManager.GetString("Route_Step_String30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String4() As String
            Get
                Return ResourceManager.GetString("Route_Step_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String5() As String
            Get
                Return ResourceManager.GetString("Route_Step_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String6() As String
            Get
                Return ResourceManager.GetString("Route_Step_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String7() As String
            Get
                Return ResourceManager.GetString("Route_Step_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String8() As String
            Get
                Return ResourceManager.GetString("Route_Step_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_String9() As String
            Get
                Return ResourceManager.GetString("Route_Step_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String1() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String2() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String3() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String4() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String5() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String6() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_Task_String7() As String
            Get
                Return ResourceManager.GetString("Route_Step_Task_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_Step_UserList_Delete() As String
            Get
                Return ResourceManager.GetString("Route_Step_UserList_Delete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_String1() As String
            Get
                Return ResourceManager.GetString("Route_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_String2() As String
            Get
                Return ResourceManager.GetString("Route_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_String3() As String
            Get
                Return ResourceManager.GetString("Route_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Route_String4() As String
            Get
                Return ResourceManager.GetString("Route_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Action_EformToPDF_LongDescription() As String
            Get
                Return ResourceManager.GetString("Routing_Action_EformToPDF_LongDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Action_TiffToPDF_LongDescription() As String
            Get
                Return ResourceManager.GetString("Routing_Action_TiffToPDF_LongDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Action_WordToPDF_LongDescription() As String
            Get
                Return ResourceManager.GetString("Routing_Action_WordToPDF_LongDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_103() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_JumpRouteStep() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_JumpRouteStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_SelectStep() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_SelectStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String1() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String10() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String100() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String101() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String102() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String103() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String104() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String105() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String106() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String107() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String108() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String109() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String11() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String110() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String111() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String112() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String113() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String114() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String12() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String13() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String14() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String15() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String16() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String17() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String18() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String19() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String2() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String20() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String21() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String22() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String23() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String24() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String25() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String26() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String27() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String28() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String29() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String3() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String30() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String31() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String32() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String33() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String34() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String35() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String36() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String37() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String38() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String39() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String4() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String40() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String41() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String42() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String43() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String43", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String44() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String44", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String5() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String50() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String51() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String52() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String53() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String53", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String54() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String54", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String55() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String55", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String56() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String56", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String57() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String57", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String58() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String58", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String59() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String59", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String6() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String60() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String60", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String61() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String62() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String63() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String64() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String64", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String65() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String65", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String66() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String66", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String67() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String67", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String68() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String68", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String69() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String69", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String7() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String70() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String70", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String71() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String72() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String72", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String73() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String73", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String74() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String74", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String75() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String76() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String76", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String77() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String77", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String78() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String78", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String79() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String79", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String8() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String80() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String81() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String82() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String83() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String84() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String85() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String86() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String87() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String88() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String89() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String9() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String90() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String91() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String92() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String93() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String94() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String95() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String96() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String96", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String97() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String97", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String98() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String98", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Routing_Rules_String99() As String
            Get
                Return ResourceManager.GetString("Routing_Rules_String99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_Barcode_FirstPage_NotDetected() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_Barcode_FirstPage_NotDetected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_ConvertTOPDF_Text() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_ConvertTOPDF_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_PreparePDF_Convert() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_PreparePDF_Convert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_SavingDocument_Text() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_SavingDocument_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String10() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String11() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String12() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String13() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String14() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String15() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String16() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String17() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String18() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String19() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String20() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String21() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String22() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String23() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String24() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String25() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String26() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String27() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String28() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanning_Viewer_String9() As String
            Get
                Return ResourceManager.GetString("Scanning_Viewer_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectSample() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SelectSample", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SendEmailStencilTemplate() As String
            Get
                Return ResourceManager.GetString("SendEmailStencilTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Separator_Date_DuplicationMsg() As String
            Get
                Return ResourceManager.GetString("Separator_Date_DuplicationMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Separator_Default_ValidationMsg() As String
            Get
                Return ResourceManager.GetString("Separator_Default_ValidationMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Separator_String1() As String
            Get
                Return ResourceManager.GetString("Separator_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Separator_String2() As String
            Get
                Return ResourceManager.GetString("Separator_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Separator_String3() As String
            Get
                Return ResourceManager.GetString("Separator_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SepBreak() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SepBreak", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Server_String1() As String
            Get
                Return ResourceManager.GetString("Server_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServerGroup_String1() As String
            Get
                Return ResourceManager.GetString("ServerGroup_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String1() As String
            Get
                Return ResourceManager.GetString("Settings_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String10() As String
            Get
                Return ResourceManager.GetString("Settings_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String11() As String
            Get
                Return ResourceManager.GetString("Settings_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String12() As String
            Get
                Return ResourceManager.GetString("Settings_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String13() As String
            Get
                Return ResourceManager.GetString("Settings_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String14() As String
            Get
                Return ResourceManager.GetString("Settings_String14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String15() As String
            Get
                Return ResourceManager.GetString("Settings_String15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String16() As String
            Get
                Return ResourceManager.GetString("Settings_String16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String17() As String
            Get
                Return ResourceManager.GetString("Settings_String17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String18() As String
            Get
                Return ResourceManager.GetString("Settings_String18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String19() As String
            Get
                Return ResourceManager.GetString("Settings_String19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String2() As String
            Get
                Return ResourceManager.GetString("Settings_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Settings_String20() As String
            Get
                Return ResourceManager.GetString("Settings_String20", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
