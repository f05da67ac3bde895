Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ErrorMsgs_SQL
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ErrorMsgs-SQL", GetType(ErrorMsgs_SQL).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Connection_String_Empty() As String
            Get
                Return ResourceManager.GetString("Connection_String_Empty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Annotations() As String
            Get
                Return ResourceManager.GetString("Populating_Annotations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AnonFormData() As String
            Get
                Return ResourceManager.GetString("Populating_AnonFormData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AnonFormHist() As String
            Get
                Return ResourceManager.GetString("Populating_AnonFormHist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AnonFormHistStatus() As String
            Get
                Return ResourceManager.GetString("Populating_AnonFormHistStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AnonResetPasswordToken() As String
            Get
                Return ResourceManager.GetString("Populating_AnonResetPasswordToken", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AnonVisits() As String
            Get
                Return ResourceManager.GetString("Populating_AnonVisits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AnonVisitStatus() As String
            Get
                Return ResourceManager.GetString("Populating_AnonVisitStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Archives() As String
            Get
                Return ResourceManager.GetString("Populating_Archives", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Audits() As String
            Get
                Return ResourceManager.GetString("Populating_Audits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_AutomationEvents() As String
            Get
                Return ResourceManager.GetString("Populating_AutomationEvents", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Batches() As String
            Get
                Return ResourceManager.GetString("Populating_Batches", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Boxes() As String
            Get
                Return ResourceManager.GetString("Populating_Boxes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_CARs() As String
            Get
                Return ResourceManager.GetString("Populating_CARs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_CheckListDefs() As String
            Get
                Return ResourceManager.GetString("Populating_CheckListDefs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ChecklistItems() As String
            Get
                Return ResourceManager.GetString("Populating_ChecklistItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Checkouts() As String
            Get
                Return ResourceManager.GetString("Populating_Checkouts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_CollaborationMessages() As String
            Get
                Return ResourceManager.GetString("Populating_CollaborationMessages", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Collaborations() As String
            Get
                Return ResourceManager.GetString("Populating_Collaborations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_CollaborationUsers() As String
            Get
                Return ResourceManager.GetString("Populating_CollaborationUsers", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Dashboards() As String
            Get
                Return ResourceManager.GetString("Populating_Dashboards", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DataTypes() As String
            Get
                Return ResourceManager.GetString("Populating_DataTypes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DevKeyMonitoring() As String
            Get
                Return ResourceManager.GetString("Populating_DevKeyMonitoring", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Dividers() As String
            Get
                Return ResourceManager.GetString("Populating_Dividers", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocLocations() As String
            Get
                Return ResourceManager.GetString("Populating_DocLocations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentComments() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentComments", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentRels() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentRels", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Documents() As String
            Get
                Return ResourceManager.GetString("Populating_Documents", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentSecs() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentSecs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentSigs() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentSigs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentTags() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentTags", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentTagTypes() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentTagTypes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_DocumentText() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_EformData() As String
            Get
                Return ResourceManager.GetString("Populating_EformData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_EformDetail() As String
            Get
                Return ResourceManager.GetString("Populating_EformDetail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_EformGroups() As String
            Get
                Return ResourceManager.GetString("Populating_EformGroups", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Eforms() As String
            Get
                Return ResourceManager.GetString("Populating_Eforms", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ExtendedProperties() As String
            Get
                Return ResourceManager.GetString("Populating_ExtendedProperties", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ExternalDocuments() As String
            Get
                Return ResourceManager.GetString("Populating_ExternalDocuments", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ExtraData() As String
            Get
                Return ResourceManager.GetString("Populating_ExtraData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FBSamlConfiguration() As String
            Get
                Return ResourceManager.GetString("Populating_FBSamlConfiguration", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Fields() As String
            Get
                Return ResourceManager.GetString("Populating_Fields", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FieldSecurities() As String
            Get
                Return ResourceManager.GetString("Populating_FieldSecurities", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileFieldValues() As String
            Get
                Return ResourceManager.GetString("Populating_FileFieldValues", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileComments() As String
            Get
                Return ResourceManager.GetString("Populating_FileComments", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileCopyRelations() As String
            Get
                Return ResourceManager.GetString("Populating_FileCopyRelations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileLabels() As String
            Get
                Return ResourceManager.GetString("Populating_FileLabels", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileRelations() As String
            Get
                Return ResourceManager.GetString("Populating_FileRelations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Files() As String
            Get
                Return ResourceManager.GetString("Populating_Files", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileSecurities() As String
            Get
                Return ResourceManager.GetString("Populating_FileSecurities", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileTags() As String
            Get
                Return ResourceManager.GetString("Populating_FileTags", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FileTagTypes() As String
            Get
                Return ResourceManager.GetString("Populating_FileTagTypes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FormCategories() As String
            Get
                Return ResourceManager.GetString("Populating_FormCategories", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FormsReportingFields() As String
            Get
                Return ResourceManager.GetString("Populating_FormsReportingFields", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FormsReportStructureConfigs() As String
            Get
                Return ResourceManager.GetString("Populating_FormsReportStructureConfigs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FormsReportStructureItems() As String
            Get
                Return ResourceManager.GetString("Populating_FormsReportStructureItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FormsReportStructures() As String
            Get
                Return ResourceManager.GetString("Populating_FormsReportStructures", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_FormTokens() As String
            Get
                Return ResourceManager.GetString("Populating_FormTokens", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Groups() As String
            Get
                Return ResourceManager.GetString("Populating_Groups", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_IPAddressRange() As String
            Get
                Return ResourceManager.GetString("Populating_IPAddressRange", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Labels() As String
            Get
                Return ResourceManager.GetString("Populating_Labels", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Logins() As String
            Get
                Return ResourceManager.GetString("Populating_Logins", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Monitors() As String
            Get
                Return ResourceManager.GetString("Populating_Monitors", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Overlays() As String
            Get
                Return ResourceManager.GetString("Populating_Overlays", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Pages() As String
            Get
                Return ResourceManager.GetString("Populating_Pages", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Passwords() As String
            Get
                Return ResourceManager.GetString("Populating_Passwords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Plugins() As String
            Get
                Return ResourceManager.GetString("Populating_Plugins", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ProcessRouteRevisions() As String
            Get
                Return ResourceManager.GetString("Populating_ProcessRouteRevisions", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Projects() As String
            Get
                Return ResourceManager.GetString("Populating_Projects", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Reasons() As String
            Get
                Return ResourceManager.GetString("Populating_Reasons", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_RegexPatterns() As String
            Get
                Return ResourceManager.GetString("Populating_RegexPatterns", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ReportParms() As String
            Get
                Return ResourceManager.GetString("Populating_ReportParms", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Reports() As String
            Get
                Return ResourceManager.GetString("Populating_Reports", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ReportSorts() As String
            Get
                Return ResourceManager.GetString("Populating_ReportSorts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Requests() As String
            Get
                Return ResourceManager.GetString("Populating_Requests", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_RouteItems() As String
            Get
                Return ResourceManager.GetString("Populating_RouteItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Routes() As String
            Get
                Return ResourceManager.GetString("Populating_Routes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_RouteStepChecklist() As String
            Get
                Return ResourceManager.GetString("Populating_RouteStepChecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_RouteStepFieldUpdates() As String
            Get
                Return ResourceManager.GetString("Populating_RouteStepFieldUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_RouteSteps() As String
            Get
                Return ResourceManager.GetString("Populating_RouteSteps", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_RouteStepTasks() As String
            Get
                Return ResourceManager.GetString("Populating_RouteStepTasks", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ScheduledJobExecs() As String
            Get
                Return ResourceManager.GetString("Populating_ScheduledJobExecs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ScheduledJobs() As String
            Get
                Return ResourceManager.GetString("Populating_ScheduledJobs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Scopes() As String
            Get
                Return ResourceManager.GetString("Populating_Scopes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_SearchPortalAccessCodes() As String
            Get
                Return ResourceManager.GetString("Populating_SearchPortalAccessCodes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_SearchPortalFields() As String
            Get
                Return ResourceManager.GetString("Populating_SearchPortalFields", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_SecurityHeaders() As String
            Get
                Return ResourceManager.GetString("Populating_SecurityHeaders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Separators() As String
            Get
                Return ResourceManager.GetString("Populating_Separators", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_ServerGroups() As String
            Get
                Return ResourceManager.GetString("Populating_ServerGroups", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Servers() As String
            Get
                Return ResourceManager.GetString("Populating_Servers", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Settings() As String
            Get
                Return ResourceManager.GetString("Populating_Settings", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Stamps() As String
            Get
                Return ResourceManager.GetString("Populating_Stamps", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_SubDividers() As String
            Get
                Return ResourceManager.GetString("Populating_SubDividers", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Templates() As String
            Get
                Return ResourceManager.GetString("Populating_Templates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_UserGridSettings() As String
            Get
                Return ResourceManager.GetString("Populating_UserGridSettings", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Users() As String
            Get
                Return ResourceManager.GetString("Populating_Users", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_UserSettings() As String
            Get
                Return ResourceManager.GetString("Populating_UserSettings", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_VisualReports() As String
            Get
                Return ResourceManager.GetString("Populating_VisualReports", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Populating_Widgets() As String
            Get
                Return ResourceManager.GetString("Populating_Widgets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Running_Report() As String
            Get
                Return ResourceManager.GetString("Running_Report", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property User_Name_Not_Specified() As String
            Get
                Return ResourceManager.GetString("User_Name_Not_Specified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property User_Not_Logged_In() As String
            Get
                Return ResourceManager.GetString("User_Not_Logged_In", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property User_Pass_Incorrect() As String
            Get
                Return ResourceManager.GetString("User_Pass_Incorrect", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
