Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Partial Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property _3253_7609ZK010VPDBAETQ7_OEM() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_3253_7609ZK010VPDBAETQ7_OEM", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property _Base_String1() As String
            Get
                Return ResourceManager.GetString("_Base_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property _Base_String2() As String
            Get
                Return ResourceManager.GetString("_Base_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property _Error() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_Error", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ABBYY_DevpLicence() As String
            Get
                Return ResourceManager.GetString("ABBYY_DevpLicence", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ABBYY_PassWord() As String
            Get
                Return ResourceManager.GetString("ABBYY_PassWord", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ABBYY_RunTimeLicence() As String
            Get
                Return ResourceManager.GetString("ABBYY_RunTimeLicence", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActivityAudit_Level_Info0() As String
            Get
                Return ResourceManager.GetString("ActivityAudit_Level_Info0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActivityAudit_Level_Info1() As String
            Get
                Return ResourceManager.GetString("ActivityAudit_Level_Info1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActivityAudit_Level_Info2() As String
            Get
                Return ResourceManager.GetString("ActivityAudit_Level_Info2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActivityAudit_Level_Info3() As String
            Get
                Return ResourceManager.GetString("ActivityAudit_Level_Info3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Add_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Add_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property AddDocment_ErrorMsg_Caption() As String
            Get
                Return ResourceManager.GetString("AddDocment_ErrorMsg_Caption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_ActivityLogging1() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_ActivityLogging1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_ActivityLogging2() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_ActivityLogging2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_ADSyncNotEnabled() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_ADSyncNotEnabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_ADSyncNotEnabledCaption() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_ADSyncNotEnabledCaption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_ArchiveID() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_ArchiveID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_DateVariable_ValidationCaption() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_DateVariable_ValidationCaption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_DateVariable_ValidationMessage() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_DateVariable_ValidationMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_Error_Default() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_Error_Default", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_Error_LoadingExternalDesigner() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_Error_LoadingExternalDesigner", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_FormSaveErrorCaption() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_FormSaveErrorCaption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_FormSaveErrorMessage() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_FormSaveErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_Group_CannotDelete() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_Group_CannotDelete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_RouteType() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_RouteType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_SelectApplicationMessage() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_SelectApplicationMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_SelectOptionMessage() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_SelectOptionMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_SelectPDFMessage() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_SelectPDFMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_SelectUploadExistingMessage() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_SelectUploadExistingMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_SpecialCharacterValidation() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_SpecialCharacterValidation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_Doctype() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_Doctype", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_Doctype_Export_Complete() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_Doctype_Export_Complete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_Doctype_Import_Complete() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_Doctype_Import_Complete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_Doctype_Uploading() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_Doctype_Uploading", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_Doctypes() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_Doctypes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_SaveDoctype() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_SaveDoctype", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String_SaveRegexPattern() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String_SaveRegexPattern", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String1() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String10() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String100() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String100", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String101() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String101", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String102() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String102", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String103() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String103", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String104() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String104", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String105() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String105", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String106() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String106", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String107() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String107", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String108() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String108", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String109() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String109", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String11() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String110() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String110", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String111() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String111", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String112() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String112", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String113() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String113", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String114() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String114", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String115() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String115", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String116() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String116", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String117() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String117", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String118() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String118", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String119() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String119", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String12() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String12", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String120() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String120", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String121() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String121", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String122() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String122", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String123() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String123", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String124() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String124", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String125() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String125", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String126() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String126", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String127() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String127", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String128() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String128", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String129() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String129", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String13() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String13", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String130() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String130", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String131() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String131", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String132() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String132", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String133() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String133", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String134() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String134", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String135() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String135", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String136() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String136", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String137() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String137", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String138() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String138", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String139() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String139", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String14() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String14", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String140() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String140", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String141() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String141", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String142() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String142", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String143() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String143", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String144() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String144", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String145() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String145", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String146() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String146", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String147() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String147", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String148() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String148", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String149() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String149", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String15() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String15", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String150() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String150", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String151() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String151", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String152() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String152", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String153() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String153", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String154() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String154", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String155() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String155", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String156() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String156", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String157() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String157", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String158() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String158", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String159() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String159", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String16() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String16", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String160() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String160", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String161() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String161", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String162() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String162", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String163() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String163", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String164() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String164", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String165() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String165", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String166() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String166", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String167() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String167", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String168() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String168", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String169() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String169", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String17() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String17", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String170() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String170", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String171() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String171", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String172() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String172", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String173() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String173", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String174() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String174", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String175() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String175", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String176() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String176", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String177() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String177", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String178() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String178", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String179() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String179", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String18() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String18", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String180() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String180", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String181() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String181", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String182() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String182", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String183() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String183", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String184() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String184", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String185() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String185", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String186() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String186", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String187() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String187", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String188() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String188", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String189() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String189", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String19() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String19", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String190() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String190", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String191() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String191", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String192() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String192", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String193() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String193", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String194() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String194", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String195() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String195", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String196() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String196", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String197() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String197", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String198() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String198", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String199() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String199", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String2() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String20() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String20", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String200() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String200", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String201() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String201", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String202() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String202", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String203() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String203", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String204() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String204", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String205() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String205", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String206() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String206", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String207() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String207", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String208() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String208", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String209() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String209", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String21() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String21", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String210() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String210", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String211() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String211", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String212() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String212", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String213() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String213", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String214() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String214", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String215() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String215", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String216() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String216", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String217() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String217", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String218() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String218", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String219() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String219", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String22() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String220() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String220", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String221() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String221", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String222() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String222", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String223() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String223", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String224() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String224", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String225() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String225", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String226() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String226", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String227() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String227", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String228() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String228", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String229() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String229", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String23() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String23", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String230() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String230", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String24() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String25() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String25", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String26() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String26", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String27() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String27", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String28() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String28", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String289() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String289", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String29() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String29", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String290() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String290", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String291() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String291", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String292() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String292", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String293() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String293", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Admin_Viewer_String294() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String294", resourceCulture)
            End Get
        End Property
        
    End Module
End Namespace
