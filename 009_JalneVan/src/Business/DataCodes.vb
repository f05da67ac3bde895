Namespace Data

    ''' <summary>
    ''' Object type codes that the web connector sends to the server for GetCollection, GetObjectItem,
    ''' SaveObjectItem and their kin (see Data.Web). Each code is the ObjectType of the object the
    ''' collection holds; Annotations and Routes ask for a whole collection, FileCabinet is a File.
    ''' </summary>
    Public Enum FBColl As Long
        ''' <summary>
        ''' Every value is copied from FBEnumerations.ObjectType, so the number sent is the
        ''' ObjectType number itself and a member can be cast to ObjectType and back without change;
        ''' renaming a member here leaves the code sent unchanged, while a change to ObjectType
        ''' changes it.
        ''' </summary>
        Annotation = FBEnumerations.ObjectType.Annotation
        Annotations = FBEnumerations.ObjectType.AnnotationCollection
        AnonFormData = FBEnumerations.ObjectType.AnonFormData
        AnonFormHist = FBEnumerations.ObjectType.AnonFormHist
        AnonFormHistStatus = FBEnumerations.ObjectType.AnonFormHistStatus
        AnonResetPasswordToken = FBEnumerations.ObjectType.AnonResetPasswordToken
        AnonVisit = FBEnumerations.ObjectType.AnonVisit
        AnonVisitStatus = FBEnumerations.ObjectType.AnonVisitStatus
        Archive = FBEnumerations.ObjectType.Archive
        Audit = FBEnumerations.ObjectType.Audit
        AutomationEvent = FBEnumerations.ObjectType.AutomationEvent
        Batch = FBEnumerations.ObjectType.Batch
        Box = FBEnumerations.ObjectType.Box
        Car = FBEnumerations.ObjectType.CAR
        ChecklistDef = FBEnumerations.ObjectType.CheckListDef
        ChecklistItem = FBEnumerations.ObjectType.ChecklistItem
        Checkout = FBEnumerations.ObjectType.Checkout
        Dashboard = FBEnumerations.ObjectType.Dashboard
        DataType = FBEnumerations.ObjectType.DataType
        DevKey = FBEnumerations.ObjectType.DevKey
        DevKeyMonitoring = FBEnumerations.ObjectType.DevKeyMonitoring
        Divider = FBEnumerations.ObjectType.Divider
        DocLocation = FBEnumerations.ObjectType.DocLocation
        Document = FBEnumerations.ObjectType.Document
        DocumentComment = FBEnumerations.ObjectType.DocumentComment
        DocumentRel = FBEnumerations.ObjectType.DocumentRel
        DocumentSec = FBEnumerations.ObjectType.DocumentSec
        DocumentSig = FBEnumerations.ObjectType.DocumentSig
        EFormGroup = FBEnumerations.ObjectType.EformGroup
        Eform = FBEnumerations.ObjectType.Eform
        ''' <summary>
        ''' EformData and EformDetail here take ObjectType numbers, while SyncCol.EformData and
        ''' SyncCol.EformDetail below take SyncType numbers, so the same-named members of the two
        ''' enums need not be equal and one cannot stand in for the other.
        ''' </summary>
        EformData = FBEnumerations.ObjectType.EformData
        EformDetail = FBEnumerations.ObjectType.EformDetail
        EformProcess = FBEnumerations.ObjectType.EformProcess
        EformProcessStep = FBEnumerations.ObjectType.EformProcessStep
        ErrorLogEntry = FBEnumerations.ObjectType.ErrorLogEntry
        ExtendedProperty = FBEnumerations.ObjectType.ExtendedProperty
        ExternalDocument = FBEnumerations.ObjectType.ExternalDocument
        ExtraData = FBEnumerations.ObjectType.ExtraData
        FBRegexPattern = FBEnumerations.ObjectType.FBRegexPattern
        FBSamlConfiguration = FBEnumerations.ObjectType.FBSamlConfiguration
        Field = FBEnumerations.ObjectType.Field
        FieldSecurity = FBEnumerations.ObjectType.FieldSecurity
        FileCabinet = FBEnumerations.ObjectType.File
        FileComment = FBEnumerations.ObjectType.FileComment
        FileCopyRelationship = FBEnumerations.ObjectType.FileCopyRelationship
        FileCopyRelationshipMapping = FBEnumerations.ObjectType.FileCopyRelationshipMapping
        FileCopyRelationshipMatch = FBEnumerations.ObjectType.FileCopyRelationshipMatch
        FileLabel = FBEnumerations.ObjectType.FileLabel
        FileRelation = FBEnumerations.ObjectType.FileRelation
        FileSecurity = FBEnumerations.ObjectType.FileSecurity
        FormCategory = FBEnumerations.ObjectType.FormCategory
        FormToken = FBEnumerations.ObjectType.FormToken
        FormsReportStructure = FBEnumerations.ObjectType.FormsReportStructure
        FormsReportStructureConfig = FBEnumerations.ObjectType.FormsReportStructureConfig
        FormsReportStructureItem = FBEnumerations.ObjectType.FormsReportStructureItem
        Group = FBEnumerations.ObjectType.Group
        IPAddressRange = FBEnumerations.ObjectType.IPAddressRange
        Integration = FBEnumerations.ObjectType.Integration
        IntegrationParam = FBEnumerations.ObjectType.IntegrationParam
        IntegrationResource = FBEnumerations.ObjectType.IntegrationResource
        Label = FBEnumerations.ObjectType.Label
        Monitor = FBEnumerations.ObjectType.Monitor
        Overlay = FBEnumerations.ObjectType.Overlay
        Page = FBEnumerations.ObjectType.Page
        Password = FBEnumerations.ObjectType.Password
        Plugin = FBEnumerations.ObjectType.Plugin
        Policy = FBEnumerations.ObjectType.Policy
        PolicyRule = FBEnumerations.ObjectType.PolicyRule
        ProcessRouteRevision = FBEnumerations.ObjectType.ProcessRouteRevision
        Project = FBEnumerations.ObjectType.Project
        Reason = FBEnumerations.ObjectType.Reason
        Record = FBEnumerations.ObjectType.Record
        RecordNotification = FBEnumerations.ObjectType.RecordNotification
        RecycleBin = FBEnumerations.ObjectType.RecycleBin
        Report = FBEnumerations.ObjectType.Report
        ReportParm = FBEnumerations.ObjectType.ReportParm
        ReportSort = FBEnumerations.ObjectType.ReportSort
        Request = FBEnumerations.ObjectType.Request
        Route = FBEnumerations.ObjectType.Route
        RoutePath = FBEnumerations.ObjectType.RoutePath
        RouteStep = FBEnumerations.ObjectType.RouteStep
        RouteStepChecklist = FBEnumerations.ObjectType.RouteStepChecklist
        RouteStepFieldUpdate = FBEnumerations.ObjectType.RouteStepFieldUpdate
        RouteStepTask = FBEnumerations.ObjectType.RouteStepTask
        RoutedItem = FBEnumerations.ObjectType.RoutedItem
        Routes = FBEnumerations.ObjectType.RouteCollection
        ScheduledJob = FBEnumerations.ObjectType.ScheduledJob
        ScheduledJobExec = FBEnumerations.ObjectType.ScheduledJobExec
        Scope = FBEnumerations.ObjectType.Scope
        SearchPortalAccessCode = FBEnumerations.ObjectType.SearchPortalAccessCode
        SearchPortalField = FBEnumerations.ObjectType.SearchPortalField
        SecurityHeader = FBEnumerations.ObjectType.SecurityHeader
        Separator = FBEnumerations.ObjectType.Separator
        Server = FBEnumerations.ObjectType.Server
        ServerGroup = FBEnumerations.ObjectType.ServerGroup
        Setting = FBEnumerations.ObjectType.Setting
        Stamp = FBEnumerations.ObjectType.Stamp
        SubDivider = FBEnumerations.ObjectType.SubDivider
        ''' <summary>
        ''' Unlike SubDivider just above, which holds the SubDivider item code, SuperDivider carries
        ''' ObjectType.SubDividerCollection, so it asks for the collection code even though its name
        ''' matches neither.
        ''' </summary>
        SuperDivider = FBEnumerations.ObjectType.SubDividerCollection
        Template = FBEnumerations.ObjectType.Template
        User = FBEnumerations.ObjectType.User
        UserGridSetting = FBEnumerations.ObjectType.UserGridSetting
        UserSetting = FBEnumerations.ObjectType.UserSetting
        Vendor = FBEnumerations.ObjectType.Vendor
        VisualReport = FBEnumerations.ObjectType.VisualReport
        Widget = FBEnumerations.ObjectType.Widget
        Word = FBEnumerations.ObjectType.Word
    End Enum

    ''' <summary>
    ''' Codes that the web connector sends to SyncCollection (see Data.Web); they follow
    ''' FBEnumerations.SyncType. UserDocuments takes the remaining Checkouts code.
    ''' </summary>
    Public Enum SyncCol As Long
        ''' <summary>
        ''' Members are named differently from the SyncType members they take, for example
        ''' UserClipboard from Clipboard and the Sync prefix on the group links; only the number
        ''' reaches the server, so a name can change as long as its value stays on the same SyncType
        ''' member.
        ''' </summary>
        UserClipboard = FBEnumerations.SyncType.Clipboard
        UserExtendedProperties = FBEnumerations.SyncType.ExtendedProperty
        SyncUserGroups = FBEnumerations.SyncType.UserGroups
        SyncProjectGroups = FBEnumerations.SyncType.ProjectGroups
        SyncGroupUsers = FBEnumerations.SyncType.GroupUsers
        SyncGroupProjects = FBEnumerations.SyncType.GroupProjects
        UserDocuments = FBEnumerations.SyncType.Checkouts
        EformDetail = FBEnumerations.SyncType.EFormDetail
        EformData = FBEnumerations.SyncType.EFormData
        SyncGroupDividers = FBEnumerations.SyncType.GroupDividers
        SyncGroupSeparators = FBEnumerations.SyncType.GroupSeparators
        SyncPluginGroups = FBEnumerations.SyncType.PluginGroups
        EformGroups = FBEnumerations.SyncType.EFormGroups
        SyncReportGroups = FBEnumerations.SyncType.ReportGroups
        Words = FBEnumerations.SyncType.Words
        ''' <summary>
        ''' RouteStepChecklistCompletes takes ChecklistCompletes and SyncFileRelationGroupItems
        ''' takes FileRelationGroups, so look for those SyncType names when tracing one of these
        ''' codes back.
        ''' </summary>
        RouteStepChecklistCompletes = FBEnumerations.SyncType.ChecklistCompletes
        SyncServerGroups = FBEnumerations.SyncType.ServerGroups
        SyncGroupServers = FBEnumerations.SyncType.GroupServers
        SyncWidgetGroups = FBEnumerations.SyncType.WidgetGroups
        SyncFileRelationGroupItems = FBEnumerations.SyncType.FileRelationGroups
        ''' <summary>
        ''' SubDividerClipboard has its own SyncType member, separate from the Clipboard member that
        ''' UserClipboard takes, so the two send different codes as long as SyncType keeps those
        ''' members distinct.
        ''' </summary>
        SubDividerClipboard = FBEnumerations.SyncType.SubDividerClipboard
    End Enum

End Namespace
