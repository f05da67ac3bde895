Imports JalneVan.AuthenticateServiceReference
Imports JalneVan.Data
Imports System.Management.Automation
Imports JalneVan.ConnectServiceReference
Imports System.Web
Imports JalneVan.Sessions
Imports JalneVan.Business.APIControlled
Imports JalneVan.Extensions
Imports JalneVan.Filter
Imports JalneVan.DevKeyServiceReference
Imports JalneVan.FolderTechServiceReference
Imports JalneVan.Caching
Imports System.Dynamic
Imports JalneVan.SecurityHeaderServiceReference
Imports JalneVan.Core.Extensions
Imports JalneVan.Core.DAL
Imports JalneVan.Core.DAL.SharedMappingExpressionExtensions
Imports JalneVan.Integration.Sharp
Imports JalneVan.Integration
Imports log4net
Imports Xceed.Compression
Imports System.Text.RegularExpressions

Namespace Business

Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog
#Region "Web Service Functions"

    ''' <summary>
    ''' Turns a client-sent type code into an empty collection and the filter that searches it. Each
    ''' branch sets both, so Coll and Fil always come as a pair. An integer that matches no case
    ''' leaves both ByRef arguments as the caller passed them, with no error, so callers must check
    ''' them before use. ErrorLogEntry has no branch here, although WebService_GetObject builds one.
    ''' </summary>
    Public Sub WebService_GetCollection(ByVal ObjectType As Integer, ByRef Coll As Object, ByRef Fil As Object)
        ' ObjectType is a plain Integer compared against FBColl members, so callers must send
        ' FBColl values here. WebService_DeleteObjectItem compares its code against
        ' FBEnumerations.ObjectType members instead, so a number taken from one enum should not be
        ' sent to a method that uses the other. The parentheses around most Case values only group
        ' the constant and change nothing.
        Select Case ObjectType
            ' Adding a type code takes a Case here that sets both Coll and Fil. It also needs
            ' matching Cases in WebService_GetObject and WebService_SaveObjectItem if single
            ' objects of that type are wanted. Each method keeps its own list and none falls back
            ' to another.
            Case (JalneVan.Data.FBColl.Annotation)
                Coll = New AnnotationCollection
                Fil = New JalneVan.Filter.AnnotationFilter
            ' The six Anon codes from here through AnonVisitStatus are listed here and in
            ' WebService_GetObject with the same base names. A collection request and a
            ' single-object request for one of them therefore resolve to related types.
            Case (JalneVan.Data.FBColl.AnonFormData)
                Coll = New AnonFormDataCollection
                Fil = New JalneVan.Filter.AnonFormDataFilter
            Case (JalneVan.Data.FBColl.AnonFormHist)
                Coll = New AnonFormHistCollection
                Fil = New JalneVan.Filter.AnonFormHistFilter
            Case (JalneVan.Data.FBColl.AnonFormHistStatus)
                Coll = New AnonFormHistStatusCollection
                Fil = New JalneVan.Filter.AnonFormHistStatusFilter
            Case (JalneVan.Data.FBColl.AnonResetPasswordToken)
                Coll = New AnonResetPasswordTokenCollection
                Fil = New JalneVan.Filter.AnonResetPasswordTokenFilter
            Case (JalneVan.Data.FBColl.AnonVisit)
                Coll = New AnonVisitCollection
                Fil = New JalneVan.Filter.AnonVisitFilter
            Case (JalneVan.Data.FBColl.AnonVisitStatus)
                Coll = New AnonVisitStatusCollection
                Fil = New JalneVan.Filter.AnonVisitStatusFilter
            Case (JalneVan.Data.FBColl.Archive)
                Coll = New ArchiveCollection
                Fil = New JalneVan.Filter.ArchiveFilter
            Case (JalneVan.Data.FBColl.Audit)
                Coll = New AuditCollection
                Fil = New JalneVan.Filter.AuditFilter
            Case (JalneVan.Data.FBColl.AutomationEvent)
                Coll = New AutomationEventCollection
                Fil = New JalneVan.Filter.AutomationEventFilter
            Case (JalneVan.Data.FBColl.Batch)
                Coll = New BatchCollection
                Fil = New JalneVan.Filter.BatchFilter
            Case (JalneVan.Data.FBColl.Box)
                Coll = New BoxCollection
                Fil = New JalneVan.Filter.BoxFilter
            ' The enum member is written Car, but the types built are CARCollection and CARFilter.
            ' WebService_GetObject and WebService_SaveObjectItem build a CAR for this same code.
            Case (JalneVan.Data.FBColl.Car)
                Coll = New CARCollection
                Fil = New JalneVan.Filter.CARFilter
            Case (JalneVan.Data.FBColl.ChecklistItem)
                Coll = New ChecklistItemCollection
                Fil = New JalneVan.Filter.ChecklistItemFilter
            Case (JalneVan.Data.FBColl.Checkout)
                Coll = New CheckoutCollection
                Fil = New JalneVan.Filter.CheckoutFilter
            Case (JalneVan.Data.FBColl.Dashboard)
                Coll = New DashboardCollection
                Fil = New JalneVan.Filter.DashboardFilter
            Case (JalneVan.Data.FBColl.Divider)
                Coll = New DividerCollection
                Fil = New JalneVan.Filter.DividerFilter
            Case (JalneVan.Data.FBColl.DocLocation)
                Coll = New DocLocationCollection
                Fil = New JalneVan.Filter.DocLocationFilter
            ' The Document code gives a DocumentCollection here. The same FBColl.Document value
            ' makes WebService_GetObjectData build a single Document and makes
            ' WebService_SaveObjectData pass its bytes to Biz.SaveObjectData.
            Case (JalneVan.Data.FBColl.Document)
                Coll = New DocumentCollection
                Fil = New JalneVan.Filter.DocumentFilter
            Case (JalneVan.Data.FBColl.DocumentComment)
                Coll = New DocumentCommentCollection
                Fil = New JalneVan.Filter.DocumentCommentFilter
            Case (JalneVan.Data.FBColl.DocumentRel)
                Coll = New DocumentRelCollection
                Fil = New JalneVan.Filter.DocumentRelFilter
            Case (JalneVan.Data.FBColl.DocumentSec)
                Coll = New DocumentSecCollection
                Fil = New JalneVan.Filter.DocumentSecFilter
            Case (JalneVan.Data.FBColl.DocumentSig)
                Coll = New DocumentSigCollection
                Fil = New JalneVan.Filter.DocumentSigFilter
            ' The Eform code gives an EformCollection here. WebService_GetObjectData builds a
            ' single Eform for the same value, and WebService_SyncCollection uses an Eform as the
            ' parent of the EformGroups list.
            Case (JalneVan.Data.FBColl.Eform)
                Coll = New EformCollection
                Fil = New JalneVan.Filter.EformFilter
            Case (JalneVan.Data.FBColl.EformData)
                Coll = New EformDataCollection
                Fil = New JalneVan.Filter.EformDataFilter
            ' EformDetail has no Case in WebService_DeleteObjectItem. SyncCol.EformDetail in
            ' WebService_SyncCollection returns this same EformDetailCollection type, paired with
            ' a Document parent.
            Case (JalneVan.Data.FBColl.EformDetail)
                Coll = New EformDetailCollection
                Fil = New JalneVan.Filter.EformDetailFilter
            ' EFormGroup and EformGroup name the same enum member, since Visual Basic names ignore
            ' case. The same holds for the class names built here.
            Case (JalneVan.Data.FBColl.EFormGroup)
                Coll = New EFormGroupCollection
                Fil = New JalneVan.Filter.EformGroupFilter
            ' FBColl here is the same enum as JalneVan.Data.FBColl, reached through the Imports, so
            ' the short and qualified spellings are interchangeable.
            Case FBColl.FormCategory
                Coll = New FormCategoryCollection
                Fil = New JalneVan.Filter.FormCategoryFilter
            Case (JalneVan.Data.FBColl.EformProcess)
                Coll = New EformProcessCollection
                Fil = New JalneVan.Filter.EformProcessFilter
            Case (JalneVan.Data.FBColl.EformProcessStep)
                Coll = New EformProcessStepCollection
                Fil = New JalneVan.Filter.EformProcessStepFilter
            Case (JalneVan.Data.FBColl.ExtendedProperty)
                Coll = New ExtendedPropertyCollection
                Fil = New JalneVan.Filter.ExtendedPropertyFilter
            Case (JalneVan.Data.FBColl.ExtraData)
                Coll = New ExtraDataCollection
                Fil = New JalneVan.Filter.ExtraDataFilter
            Case (JalneVan.Data.FBColl.Field)
                Coll = New FieldCollection
                Fil = New JalneVan.Filter.FieldFilter
            Case (JalneVan.Data.FBColl.FieldSecurity)
                Coll = New FieldSecurityCollection
                Fil = New JalneVan.Filter.FieldSecurityFilter
            ' The member is named FileCabinet, yet the types built are FileCollection and
            ' FileFilter. This method has no Case for a member named File, so file requests must
            ' send the FileCabinet code, which the single-object methods turn into a File.
            Case (JalneVan.Data.FBColl.FileCabinet)
                Coll = New FileCollection
                Fil = New JalneVan.Filter.FileFilter
            ' ChecklistDef sits among the file entries rather than beside ChecklistItem. Select
            ' Case matches by value, so the order of Cases changes nothing as long as each
            ' constant has a distinct value; if two shared one, the earlier Case would win.
            Case (JalneVan.Data.FBColl.ChecklistDef)
                Coll = New ChecklistDefCollection
                Fil = New JalneVan.Filter.ChecklistDefFilter
            Case (JalneVan.Data.FBColl.FileComment)
                Coll = New FileCommentCollection
                Fil = New JalneVan.Filter.FileCommentFilter
            Case (JalneVan.Data.FBColl.FileLabel)
                Coll = New FileLabelCollection
                Fil = New JalneVan.Filter.FileLabelFilter
            Case (JalneVan.Data.FBColl.FileRelation)
                Coll = New FileRelationCollection
                Fil = New JalneVan.Filter.FileRelationFilter
            Case (JalneVan.Data.FBColl.FileSecurity)
                Coll = New FileSecurityCollection
                Fil = New JalneVan.Filter.FileSecurityFilter
            ' Group is also the parent object for four WebService_SyncCollection codes:
            ' SyncGroupProjects, SyncGroupUsers, SyncGroupSeparators and SyncGroupDividers.
            Case (JalneVan.Data.FBColl.Group)
                Coll = New GroupCollection
                Fil = New JalneVan.Filter.GroupFilter
            ' The Label code builds LabelCollection and LabelFilter here. WebService_GetObject and
            ' WebService_SaveObjectItem build a ProjectLabel for it, and
            ' WebService_DeleteObjectItem casts its Label items to ProjectLabel too.
            Case (JalneVan.Data.FBColl.Label)
                Coll = New LabelCollection
                Fil = New JalneVan.Filter.LabelFilter
            Case (JalneVan.Data.FBColl.Monitor)
                Coll = New MonitorCollection
                Fil = New JalneVan.Filter.MonitorFilter
            Case (JalneVan.Data.FBColl.Overlay)
                Coll = New OverlayCollection
                Fil = New JalneVan.Filter.OverlayFilter
            Case (JalneVan.Data.FBColl.Page)
                Coll = New PageCollection
                Fil = New JalneVan.Filter.PageFilter
            Case (JalneVan.Data.FBColl.Plugin)
                Coll = New PluginCollection
                Fil = New JalneVan.Filter.PluginFilter
            Case (JalneVan.Data.FBColl.ProcessRouteRevision)
                Coll = New ProcessRouteRevisionCollection
                Fil = New JalneVan.Filter.ProcessRouteRevisionFilter
            Case (JalneVan.Data.FBColl.Project)
                Coll = New ProjectCollection
                Fil = New JalneVan.Filter.ProjectFilter
            ' RecycleBin itself serves as the collection for this code; its type name has no
            ' Collection suffix.
            Case (JalneVan.Data.FBColl.RecycleBin)
                Coll = New RecycleBin
                Fil = New JalneVan.Filter.RecycleBinFilter
            Case (JalneVan.Data.FBColl.Record)
                Coll = New RecordCollection
                Fil = New JalneVan.Filter.RecordFilter
            Case (JalneVan.Data.FBColl.RecordNotification)
                Coll = New RecordNotificationCollection
                Fil = New JalneVan.Filter.RecordNotificationFilter
            Case (JalneVan.Data.FBColl.Reason)
                Coll = New ReasonCollection
                Fil = New JalneVan.Filter.ReasonFilter
            Case (JalneVan.Data.FBColl.Report)
                Coll = New ReportCollection
                Fil = New JalneVan.Filter.ReportFilter
            Case (JalneVan.Data.FBColl.ReportParm)
                Coll = New ReportParmCollection
                Fil = New JalneVan.Filter.ReportParmFilter
            Case (JalneVan.Data.FBColl.ReportSort)
                Coll = New ReportSortCollection
                Fil = New JalneVan.Filter.ReportSortFilter
            Case (JalneVan.Data.FBColl.Request)
                Coll = New RequestCollection
                Fil = New JalneVan.Filter.RequestFilter
            Case (JalneVan.Data.FBColl.Route)
                Coll = New RouteCollection
                Fil = New JalneVan.Filter.RouteFilter
            Case (JalneVan.Data.FBColl.RouteStep)
                Coll = New RouteStepCollection
                Fil = New JalneVan.Filter.RouteStepFilter
            Case (JalneVan.Data.FBColl.RouteStepTask)
                Coll = New RouteStepTaskCollection
                Fil = New JalneVan.Filter.RouteStepTaskFilter
            Case (JalneVan.Data.FBColl.RouteStepChecklist)
                Coll = New RouteStepChecklistCollection
                Fil = New JalneVan.Filter.RouteStepChecklistFilter
            ' RoutedItem has Cases here, in WebService_GetObject and in WebService_SaveObjectItem,
            ' and serves as the parent for SyncCol.RouteStepChecklistCompletes.
            ' WebService_DeleteObjectItem has no Case for it.
            Case (JalneVan.Data.FBColl.RoutedItem)
                Coll = New RoutedItemCollection
                Fil = New JalneVan.Filter.RoutedItemFilter
            Case (JalneVan.Data.FBColl.Scope)
                Coll = New ScopeCollection
                Fil = New JalneVan.Filter.ScopeFilter
            Case (JalneVan.Data.FBColl.Separator)
                Coll = New SeparatorCollection
                Fil = New JalneVan.Filter.SeparatorFilter
            Case (JalneVan.Data.FBColl.Server)
                Coll = New ServerCollection
                Fil = New JalneVan.Filter.ServerFilter
            Case (JalneVan.Data.FBColl.ServerGroup)
                Coll = New ServerGroupCollection
                Fil = New JalneVan.Filter.ServerGroupFilter
            Case (JalneVan.Data.FBColl.Setting)
                Coll = New SettingCollection
                Fil = New JalneVan.Filter.SettingFilter
            ' Stamp also appears in WebService_GetObjectData and WebService_SaveObjectData, where
            ' its uploaded content replaces BinaryData in one step before Save.
            Case (JalneVan.Data.FBColl.Stamp)
                Coll = New StampCollection
                Fil = New JalneVan.Filter.StampFilter
            ' User is also the parent object for three WebService_SyncCollection codes:
            ' UserClipboard, SubDividerClipboard and SyncUserGroups.
            Case (JalneVan.Data.FBColl.User)
                Coll = New UserCollection
                Fil = New JalneVan.Filter.UserFilter
            ' The item type built elsewhere is UserGridSetting, but the collection and filter
            ' names here carry a plural Settings.
            Case (JalneVan.Data.FBColl.UserGridSetting)
                Coll = New UserGridSettingsCollection
                Fil = New JalneVan.Filter.UserGridSettingsFilter
            ' As with UserGridSetting, the collection and filter use the plural UserSettings while
            ' the single object built elsewhere is UserSetting. This Case reaches the enum through
            ' the short FBColl spelling.
            Case FBColl.UserSetting
                Coll = New UserSettingsCollection
                Fil = New JalneVan.Filter.UserSettingsFilter
            Case (JalneVan.Data.FBColl.Vendor)
                Coll = New VendorCollection
                Fil = New JalneVan.Filter.VendorFilter
            Case FBColl.VisualReport
                Coll = New VisualReportCollection
                Fil = New JalneVan.Filter.VisualReportFilter
            Case (JalneVan.Data.FBColl.RouteStepFieldUpdate)
                Coll = New RouteStepFieldUpdateCollection
                Fil = New JalneVan.Filter.RouteStepFieldUpdateFilter
            Case (JalneVan.Data.FBColl.Widget)
                Coll = New WidgetCollection
                Fil = New JalneVan.Filter.WidgetFilter
            ' The same WordCollection type is what WebService_SyncCollection returns for
            ' SyncCol.Words.
            Case (JalneVan.Data.FBColl.Word)
                Coll = New WordCollection
                Fil = New JalneVan.Filter.WordFilter
            Case (JalneVan.Data.FBColl.ScheduledJob)
                Coll = New ScheduledJobCollection
                Fil = New JalneVan.Filter.ScheduledJobFilter
            Case (JalneVan.Data.FBColl.ScheduledJobExec)
                Coll = New ScheduledJobExecCollection
                Fil = New JalneVan.Filter.ScheduledJobExecFilter
            Case (JalneVan.Data.FBColl.RoutePath)
                Coll = New RoutePathCollection
                Fil = New JalneVan.Filter.RoutePathFilter
            Case (JalneVan.Data.FBColl.Template)
                Coll = New TemplateCollection
                Fil = New JalneVan.Filter.TemplateFilter
            ' Password has Cases here, in WebService_GetObject and in WebService_SaveObjectItem.
            ' WebService_DeleteObjectItem has no Case for it.
            Case (JalneVan.Data.FBColl.Password)
                Coll = New PasswordCollection
                Fil = New JalneVan.Filter.PasswordFilter
            Case FBColl.FBRegexPattern
                Coll = New FBRegexPatternCollection
                Fil = New JalneVan.Filter.FBRegexPatternFilter
            Case (JalneVan.Data.FBColl.FormToken)
                Coll = New FormTokenCollection
                Fil = New JalneVan.Filter.FormTokenFilter
            Case (JalneVan.Data.FBColl.SecurityHeader)
                Coll = New SecurityHeaderCollection
                Fil = New JalneVan.Filter.SecurityHeaderFilter
            Case (JalneVan.Data.FBColl.SearchPortalField)
                Coll = New SearchPortalFieldCollection
                Fil = New JalneVan.Filter.SearchPortalFieldFilter
            Case (JalneVan.Data.FBColl.SearchPortalAccessCode)
                Coll = New SearchPortalAccessCodeCollection
                Fil = New JalneVan.Filter.SearchPortalAccessCodeFilter
            ' The integration collections are named through their full JalneVan.Integration path.
            ' The item types built for the same codes in the other factories and the casts in
            ' WebService_DeleteObjectItem use that full path too.
            Case (JalneVan.Data.FBColl.Integration)
                Coll = New JalneVan.Integration.IntegrationCollection
                Fil = New JalneVan.Filter.IntegrationFilter
            Case (JalneVan.Data.FBColl.IntegrationResource)
                Coll = New JalneVan.Integration.IntegrationResourceCollection
                Fil = New JalneVan.Filter.IntegrationResourceFilter
            Case (JalneVan.Data.FBColl.IntegrationParam)
                Coll = New JalneVan.Integration.IntegrationParamCollection
                Fil = New JalneVan.Filter.IntegrationParamFilter
            Case (JalneVan.Data.FBColl.Policy)
                Coll = New PolicyCollection
                Fil = New JalneVan.Filter.PolicyFilter
            Case (JalneVan.Data.FBColl.PolicyRule)
                Coll = New PolicyRuleCollection
                Fil = New JalneVan.Filter.PolicyRuleFilter
            Case (JalneVan.Data.FBColl.FormsReportStructure)
                Coll = New FormsReportStructureCollection
                Fil = New JalneVan.Filter.FormsReportStructureFilter
            Case (JalneVan.Data.FBColl.FormsReportStructureItem)
                Coll = New FormsReportStructureItemCollection
                Fil = New JalneVan.Filter.FormsReportStructureItemFilter
            Case (JalneVan.Data.FBColl.FormsReportStructureConfig)
                Coll = New FormsReportStructureConfigCollection
                Fil = New JalneVan.Filter.FormsReportStructureConfigFilter
            Case (JalneVan.Data.FBColl.FBSamlConfiguration)
                Coll = New FBSamlConfigurationCollection
                Fil = New JalneVan.Filter.FBSamlConfigurationFilter
            Case (JalneVan.Data.FBColl.DevKeyMonitoring)
                Coll = New DevKeyMonitoringCollection
                Fil = New JalneVan.Filter.DevKeyMonitoringFilter
            ' DevKey gets a collection here and a new object in WebService_GetObject and
            ' WebService_SaveObjectItem. WebService_DeleteObjectItem has a Case for
            ' DevKeyMonitoring but none for DevKey.
            Case (JalneVan.Data.FBColl.DevKey)
                Coll = New DevKeyCollection
                Fil = New JalneVan.Filter.DevKeyFilter
            Case (FBColl.SubDivider)
                Coll = New SubDividerCollection
                Fil = New JalneVan.Filter.SubDividerFilter
            ' SuperDivider shares the SubDivider collection and filter, so both codes yield the
            ' same types.
            Case (FBColl.SuperDivider)
                ' No other method in this file has a SuperDivider Case, so only collection
                ' requests accept this code.
                Coll = New SubDividerCollection
                Fil = New JalneVan.Filter.SubDividerFilter
            Case (FBColl.IPAddressRange)
                Coll = New IPAddressRangeCollection
                Fil = New JalneVan.Filter.IPAddressRangeFilter
            Case (FBColl.ExternalDocument)
                ' The collection name ExternalDocumentsCollection is plural. The filter
                ' ExternalDocumentFilter and the single ExternalDocument built elsewhere are
                ' singular.
                Coll = New ExternalDocumentsCollection
                Fil = New JalneVan.Filter.ExternalDocumentFilter
            Case (FBColl.FileCopyRelationship)
                ' Each of the three FileCopyRelationship codes has its own collection and filter.
                ' All three also appear in WebService_GetObject, WebService_SaveObjectItem and
                ' WebService_DeleteObjectItem.
                Coll = New FileCopyRelationshipCollection
                Fil = New JalneVan.Filter.FileCopyRelationshipFilter
            Case (FBColl.FileCopyRelationshipMatch)
                Coll = New FileCopyRelationshipMatchCollection
                Fil = New JalneVan.Filter.FileCopyRelationshipMatchFilter
            Case (FBColl.FileCopyRelationshipMapping)
                Coll = New FileCopyRelationshipMappingCollection
                Fil = New JalneVan.Filter.FileCopyRelationshipMappingFilter
            Case (FBColl.DataType)
                ' DataType has a collection here and an object in WebService_GetObject.
                ' WebService_DeleteObjectItem has no Case for it.
                Coll = New DataTypeCollection
                Fil = New JalneVan.Filter.DataTypeFilter
        End Select

    End Sub


    ''' <summary>
    ''' Returns an empty record for a type code. Obj is typed Base, so only types usable as Base can
    ''' come back here, unlike the Object-typed methods below. An unknown code leaves Obj as passed
    ''' in. RecycleBin and SuperDivider have branches in WebService_GetCollection but none here.
    ''' </summary>
    Public Sub WebService_GetObject(ByVal ObjectType As Integer, ByRef Obj As Base)
        ' Each matching branch replaces the caller's reference with a brand-new object, so nothing
        ' the caller had in Obj is reused or filled in. Because Obj is declared Base, every type
        ' named below must be assignable to Base for this method to compile.
        Select Case ObjectType
            Case (JalneVan.Data.FBColl.Annotation)
                Obj = New Annotation
            Case (JalneVan.Data.FBColl.AnonFormData)
                Obj = New AnonFormData
            Case (JalneVan.Data.FBColl.AnonFormHist)
                Obj = New AnonFormHist
            Case (JalneVan.Data.FBColl.AnonFormHistStatus)
                Obj = New AnonFormHistStatus
            Case (JalneVan.Data.FBColl.AnonResetPasswordToken)
                Obj = New AnonResetPasswordToken
            Case (JalneVan.Data.FBColl.AnonVisit)
                Obj = New AnonVisit
            Case (JalneVan.Data.FBColl.AnonVisitStatus)
                Obj = New AnonVisitStatus
            Case (JalneVan.Data.FBColl.Archive)
                Obj = New Archive
            Case (JalneVan.Data.FBColl.Audit)
                Obj = New Audit
            Case (JalneVan.Data.FBColl.AutomationEvent)
                Obj = New AutomationEvent
            Case (JalneVan.Data.FBColl.Batch)
                Obj = New Batch
            Case (JalneVan.Data.FBColl.Box)
                Obj = New Box
            Case (JalneVan.Data.FBColl.Car)
                ' For the Car code the object built is a CAR, the same type the Car Case in
                ' WebService_SaveObjectItem builds.
                Obj = New CAR
            Case (JalneVan.Data.FBColl.ChecklistDef)
                Obj = New ChecklistDef
            Case (JalneVan.Data.FBColl.ChecklistItem)
                Obj = New ChecklistItem
            Case (JalneVan.Data.FBColl.Checkout)
                Obj = New Checkout
            Case (JalneVan.Data.FBColl.Dashboard)
                Obj = New Dashboard
            Case (JalneVan.Data.FBColl.Divider)
                Obj = New Divider
            Case (JalneVan.Data.FBColl.DocLocation)
                Obj = New DocLocation
            Case (JalneVan.Data.FBColl.Document)
                Obj = New Document
            Case (JalneVan.Data.FBColl.DocumentComment)
                Obj = New DocumentComment
            Case (JalneVan.Data.FBColl.DocumentRel)
                Obj = New DocumentRel
            Case (JalneVan.Data.FBColl.DocumentSec)
                Obj = New DocumentSec
            Case (JalneVan.Data.FBColl.DocumentSig)
                Obj = New DocumentSig
            Case (JalneVan.Data.FBColl.Eform)
                Obj = New Eform
            Case (JalneVan.Data.FBColl.EformData)
                Obj = New EformData
            Case (JalneVan.Data.FBColl.EformDetail)
                Obj = New EformDetail
            Case (JalneVan.Data.FBColl.EFormGroup)
                ' The enum member EFormGroup and the class EformGroup differ only in letter case.
                ' WebService_SaveObjectItem reaches the same member as FBColl.EformGroup and
                ' builds the same class.
                Obj = New EformGroup
            Case FBColl.FormCategory
                Obj = New FormCategory
            Case (JalneVan.Data.FBColl.EformProcess)
                Obj = New EformProcess
            Case (JalneVan.Data.FBColl.EformProcessStep)
                Obj = New EformProcessStep
            ' ErrorLogEntry is recognised only here and in WebService_SaveObjectItem among this
            ' file's methods.
            Case (JalneVan.Data.FBColl.ErrorLogEntry)
                Obj = New ErrorLogEntry
            Case (JalneVan.Data.FBColl.ExtendedProperty)
                Obj = New ExtendedProperty
            Case (JalneVan.Data.FBColl.ExtraData)
                Obj = New ExtraData
            Case (JalneVan.Data.FBColl.Field)
                Obj = New Field
            Case FBColl.FBRegexPattern
                Obj = New FBRegexPattern
            Case FBColl.FBSamlConfiguration
                Obj = New FBSamlConfiguration
            Case (JalneVan.Data.FBColl.FieldSecurity)
                Obj = New FieldSecurity
            ' The FileCabinet code builds a File, which matches the FileCollection and FileFilter
            ' pair in WebService_GetCollection.
            Case (JalneVan.Data.FBColl.FileCabinet)
                Obj = New File
            Case (JalneVan.Data.FBColl.FileComment)
                Obj = New FileComment
            Case (JalneVan.Data.FBColl.FileLabel)
                Obj = New FileLabel
            Case (JalneVan.Data.FBColl.FileRelation)
                Obj = New FileRelation
            Case (JalneVan.Data.FBColl.FileSecurity)
                Obj = New FileSecurity
            Case (JalneVan.Data.FBColl.FormToken)
                Obj = New FormToken
            Case (JalneVan.Data.FBColl.FormsReportStructure)
                Obj = New FormsReportStructure
            Case (JalneVan.Data.FBColl.FormsReportStructureConfig)
                Obj = New FormsReportStructureConfig
            Case (JalneVan.Data.FBColl.FormsReportStructureItem)
                Obj = New FormsReportStructureItem
            Case (JalneVan.Data.FBColl.Group)
                Obj = New Group
            Case (FBColl.IPAddressRange)
                Obj = New IPAddressRange
            Case (JalneVan.Data.FBColl.Label)
                Obj = New ProjectLabel
            Case (JalneVan.Data.FBColl.Monitor)
                Obj = New Monitor
            Case (JalneVan.Data.FBColl.Overlay)
                Obj = New Overlay
            Case (JalneVan.Data.FBColl.Page)
                Obj = New Page
            Case (JalneVan.Data.FBColl.Password)
                Obj = New Password
            Case (JalneVan.Data.FBColl.Plugin)
                Obj = New Plugin
            Case (JalneVan.Data.FBColl.ProcessRouteRevision)
                Obj = New ProcessRouteRevision
            Case (JalneVan.Data.FBColl.Project)
                Obj = New Project
            Case (JalneVan.Data.FBColl.Record)
                Obj = New Record
            Case (JalneVan.Data.FBColl.RecordNotification)
                Obj = New RecordNotification
            Case (JalneVan.Data.FBColl.Reason)
                Obj = New Reason
            Case (JalneVan.Data.FBColl.Report)
                Obj = New Report
            Case (JalneVan.Data.FBColl.ReportParm)
                Obj = New ReportParm
            Case (JalneVan.Data.FBColl.ReportSort)
                Obj = New ReportSort
            Case (JalneVan.Data.FBColl.Request)
                Obj = New Request
            Case (JalneVan.Data.FBColl.Route)
                ' A Route code builds one Route here. WebService_GetCollection gives a
                ' RouteCollection for the same code, and WebService_SaveObjectItem returns a
                ' RouteCollection only for the separate Routes code.
                Obj = New Route
            Case (JalneVan.Data.FBColl.RouteStep)
                Obj = New RouteStep
            Case (JalneVan.Data.FBColl.RouteStepChecklist)
                Obj = New RouteStepChecklist
            Case (JalneVan.Data.FBColl.RouteStepTask)
                Obj = New RouteStepTask
            Case (JalneVan.Data.FBColl.RoutedItem)
                Obj = New RoutedItem
            Case (JalneVan.Data.FBColl.RoutePath)
                ' RoutePath is built here and in WebService_SaveObjectItem, and
                ' WebService_GetCollection pairs the code with RoutePathCollection and
                ' RoutePathFilter. WebService_DeleteObjectItem has no Case for it.
                Obj = New RoutePath
            Case (JalneVan.Data.FBColl.Scope)
                Obj = New Scope
            Case (JalneVan.Data.FBColl.Separator)
                Obj = New Separator
            Case (JalneVan.Data.FBColl.Server)
                Obj = New Server
            Case (JalneVan.Data.FBColl.ServerGroup)
                Obj = New ServerGroup
            Case (JalneVan.Data.FBColl.Setting)
                Obj = New Setting
            Case (JalneVan.Data.FBColl.Stamp)
                Obj = New Stamp
            Case (JalneVan.Data.FBColl.User)
                Obj = New User
            Case FBColl.UserSetting
                Obj = New UserSetting
            Case (JalneVan.Data.FBColl.UserGridSetting)
                Obj = New UserGridSetting
            Case (JalneVan.Data.FBColl.Vendor)
                Obj = New Vendor
            Case FBColl.VisualReport
                Obj = New VisualReport
            Case (JalneVan.Data.FBColl.RouteStepFieldUpdate)
                Obj = New RouteStepFieldUpdate
            Case (JalneVan.Data.FBColl.Widget)
                Obj = New Widget
            Case (JalneVan.Data.FBColl.Word)
                Obj = New Word
            Case (JalneVan.Data.FBColl.ScheduledJob)
                Obj = New ScheduledJob
            Case (JalneVan.Data.FBColl.ScheduledJobExec)
                Obj = New ScheduledJobExec
            Case (JalneVan.Data.FBColl.SearchPortalField)
                Obj = New SearchPortalField
            Case (JalneVan.Data.FBColl.SearchPortalAccessCode)
                Obj = New SearchPortalAccessCode
            Case (JalneVan.Data.FBColl.SecurityHeader)
                Obj = New SecurityHeader
            Case (JalneVan.Data.FBColl.Template)
                Obj = New Template
            Case (JalneVan.Data.FBColl.Integration)
                Obj = New JalneVan.Integration.Integration
            Case (JalneVan.Data.FBColl.IntegrationResource)
                Obj = New JalneVan.Integration.IntegrationResource
            Case (JalneVan.Data.FBColl.IntegrationParam)
                Obj = New JalneVan.Integration.IntegrationParam
            Case (JalneVan.Data.FBColl.Policy)
                Obj = New Policy
            Case (JalneVan.Data.FBColl.PolicyRule)
                Obj = New PolicyRule
            Case (JalneVan.Data.FBColl.DevKey)
                Obj = New DevKey
            Case (JalneVan.Data.FBColl.DevKeyMonitoring)
                Obj = New DevKeyMonitoring
            Case (FBColl.SubDivider)
                Obj = New SubDivider
            Case (FBColl.ExternalDocument)
                Obj = New ExternalDocument
            Case (FBColl.FileCopyRelationship)
                Obj = New FileCopyRelationship
            Case (FBColl.FileCopyRelationshipMatch)
                Obj = New FileCopyRelationshipMatch
            Case (FBColl.FileCopyRelationshipMapping)
                Obj = New FileCopyRelationshipMapping
            Case (FBColl.DataType)
                ' Among this file's methods, only this one and WebService_GetCollection accept the
                ' DataType code.
                Obj = New DataType
        End Select
    End Sub

    ''' <summary>
    ''' Builds the empty object that a binary-content request works on. Any code not listed leaves
    ''' Obj unchanged. Of the types built here, only Document, DocumentSig, Eform, Overlay, Page and
    ''' Stamp can be saved through WebService_SaveObjectData.
    ''' </summary>
    Public Sub WebService_GetObjectData(ByVal ObjectType As Integer, ByRef Obj As Object)
        ' Obj is declared Object here, unlike in WebService_GetObject, which lets the Annotations
        ' branch return a collection instead of a single item. Nine codes are accepted, far fewer
        ' than WebService_GetObject lists.
        Select Case ObjectType
            ' FBColl.Annotations is a separate code from FBColl.Annotation, and it yields a whole
            ' AnnotationCollection rather than one Annotation.
            Case FBColl.Annotations
                Obj = New AnnotationCollection
            Case (JalneVan.Data.FBColl.Document)
                ' A Document from this branch is the type WebService_SaveObjectData expects for
                ' the same code. There it goes, with the byte offset, to Biz.SaveObjectData.
                Obj = New Document
            Case (FBColl.SubDivider)
                Obj = New SubDivider
            Case (JalneVan.Data.FBColl.DocumentSig)
                Obj = New DocumentSig
            Case (JalneVan.Data.FBColl.Eform)
                Obj = New Eform
            Case (JalneVan.Data.FBColl.Overlay)
                Obj = New Overlay
            Case (JalneVan.Data.FBColl.Page)
                Obj = New Page
            Case (JalneVan.Data.FBColl.Stamp)
                Obj = New Stamp
            Case (JalneVan.Data.FBColl.Template)
                ' Template is built here and by WebService_SaveObjectItem as a single item.
                ' WebService_GetCollection pairs the same code with TemplateCollection and
                ' TemplateFilter.
                Obj = New Template
        End Select
    End Sub

    ''' <summary>
    ''' Saves uploaded bytes for an object of one of six types: Document, DocumentSig, Eform,
    ''' Overlay, Page and Stamp. SubDivider, Template and Annotations are built by
    ''' WebService_GetObjectData but have no branch here, so they fall to Case Else and throw. The
    ''' work goes through Biz, the instance passed in; Me is only recorded in the wrapped exception.
    ''' </summary>
    Public Function WebService_SaveObjectData(ByVal ObjectType As Integer, ByRef Obj As Object, ByRef Biz As BaseBusiness, ByVal Sender() As Byte, ByVal ByteOffset As Long) As Long
        ' Every listed Case either returns from inside its Try or throws, and Case Else throws
        ' too. No path reaches End Function, so the default Long of 0 is never returned by falling
        ' through.
        Select Case ObjectType
            ' Document is the one type whose bytes go to Biz.SaveObjectData together with
            ' ByteOffset, so it is the only branch where the offset can matter. The Long returned
            ' is whatever that call returns.
            Case FBColl.Document
                ' Unlike the other branches, Obj is neither converted nor wired here. It is handed
                ' to Biz.SaveObjectData still typed as Object, so checking its type is left to
                ' that method.
                Try
                    Return Biz.SaveObjectData(Obj, Sender, ByteOffset)
                Catch ex As Exception
                    ' Every failure is rethrown as an FBException with the same Error_None code.
                    ' Only the inner exception tells a bad cast, a failed wire or a failed save
                    ' apart.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            Case FBColl.DocumentSig
                Try
                    ' Obj arrives typed as Object. If it holds some other type, the conversion
                    ' fails inside the Try and is wrapped like any other error.
                    Dim RetObj As DocumentSig = Obj
                    ' The object is wired to Biz, not to Me, before its data is set and saved.
                    Biz.WireObject(RetObj)
                    ' Sender becomes the whole BinaryData in one step, and ByteOffset is not read
                    ' on this path. Signature, form, overlay, page and stamp content must
                    ' therefore arrive complete in a single call; only the Document branch passes
                    ' the offset on.
                    RetObj.BinaryData = Sender
                    ' Whatever Save returns becomes this function's Long result, converted
                    ' implicitly if Save returns another type. An exception from Save is wrapped
                    ' the same way as a cast or wiring failure.
                    Return RetObj.Save
                Catch ex As Exception
                    ' The wrapped exception records Me as its source even though the object was
                    ' wired to and saved through Biz. When Biz is a different instance, the error
                    ' names a business object other than the one that did the work.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            ' These steps match the DocumentSig branch: convert Obj, wire it to Biz, replace
            ' BinaryData with Sender, then Save. A change to that sequence has to be made in each
            ' of the five BinaryData branches.
            Case FBColl.Eform
                Try
                    ' Assigning an Object to a typed variable without CType compiles only with
                    ' Option Strict Off. The conversion then runs at run time and raises an
                    ' invalid cast when Obj holds anything but an Eform.
                    Dim RetObj As Eform = Obj
                    Biz.WireObject(RetObj)
                    RetObj.BinaryData = Sender
                    Return RetObj.Save
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            ' Overlay, Page and Stamp below repeat the same steps with their own type; only the
            ' conversion target differs between them.
            Case FBColl.Overlay
                Try
                    Dim RetObj As Overlay = Obj
                    Biz.WireObject(RetObj)
                    RetObj.BinaryData = Sender
                    Return RetObj.Save
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            Case FBColl.Page
                Try
                    Dim RetObj As Page = Obj
                    Biz.WireObject(RetObj)
                    RetObj.BinaryData = Sender
                    Return RetObj.Save
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            Case FBColl.Stamp
                Try
                    Dim RetObj As Stamp = Obj
                    Biz.WireObject(RetObj)
                    RetObj.BinaryData = Sender
                    Return RetObj.Save
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            ' An unknown code is an error here. The factory methods in this region instead leave
            ' their ByRef arguments unchanged when no branch matches.
            Case Else
                ' The outer code is the same Error_None used for save failures, so only the inner
                ' exception's message marks an unsupported type. ObjectType itself is not put into
                ' that message.
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object save error - Unsupported Object Type"), Me)
        End Select
    End Function

    ''' <summary>
    ''' Builds an empty item for a save request. Obj is typed Object, so a branch may hand back a
    ''' collection: the Routes code gives a RouteCollection and RecycleBin gives a RecycleBin. The
    ''' Anon types, IPAddressRange and DataType have no branch here. For them, and for any unknown
    ''' code, Obj keeps the caller's value.
    ''' </summary>
    Public Sub WebService_SaveObjectItem(ByVal ObjectType As Integer, ByRef Obj As Object)
        ' Every Case replaces the caller's reference with a new, empty object, so no field of an
        ' incoming Obj is kept.
        Select Case ObjectType
            Case FBColl.Annotation
                Obj = New Annotation
            Case FBColl.Archive
                Obj = New Archive
            Case FBColl.Audit
                Obj = New Audit
            Case FBColl.AutomationEvent
                Obj = New AutomationEvent
            Case FBColl.Batch
                Obj = New Batch
            Case FBColl.Box
                Obj = New Box
            Case FBColl.Car
                Obj = New CAR
            Case FBColl.ChecklistDef
                Obj = New ChecklistDef
            Case FBColl.ChecklistItem
                Obj = New ChecklistItem
            Case FBColl.Checkout
                Obj = New Checkout
            Case FBColl.Dashboard
                Obj = New Dashboard
            Case FBColl.Divider
                Obj = New Divider
            Case FBColl.DocLocation
                Obj = New DocLocation
            Case FBColl.Document
                Obj = New Document
            Case FBColl.SubDivider
                Obj = New SubDivider
            Case FBColl.DocumentComment
                Obj = New DocumentComment
            Case FBColl.DocumentRel
                Obj = New DocumentRel
            Case FBColl.DocumentSec
                Obj = New DocumentSec
            Case FBColl.DocumentSig
                Obj = New DocumentSig
            Case FBColl.Eform
                Obj = New Eform
            Case FBColl.EformData
                Obj = New EformData
            Case FBColl.EformDetail
                Obj = New EformDetail
            Case FBColl.EformProcess
                Obj = New EformProcess
            Case FBColl.EformProcessStep
                Obj = New EformProcessStep
            ' WebService_GetObject is the only other method in this file that builds an
            ' ErrorLogEntry.
            Case FBColl.ErrorLogEntry
                Obj = New ErrorLogEntry
            Case (FBColl.ExtendedProperty)
                Obj = New ExtendedProperty
            Case (FBColl.ExtraData)
                Obj = New ExtraData
            Case FBColl.FBRegexPattern
                Obj = New FBRegexPattern
            Case FBColl.Field
                Obj = New Field
            Case FBColl.FieldSecurity
                Obj = New FieldSecurity
            ' As in WebService_GetObject, the FileCabinet code produces a File.
            Case FBColl.FileCabinet
                Obj = New File
            Case FBColl.FileRelation
                Obj = New FileRelation
            Case FBColl.FileComment
                Obj = New FileComment
            Case FBColl.FileSecurity
                Obj = New FileSecurity
            Case FBColl.Group
                Obj = New Group
            ' The Label code produces a ProjectLabel, matching WebService_GetObject and the
            ' ProjectLabel cast in WebService_DeleteObjectItem.
            Case FBColl.Label
                Obj = New ProjectLabel
            Case FBColl.Monitor
                Obj = New Monitor
            Case FBColl.Overlay
                Obj = New Overlay
            Case FBColl.Page
                Obj = New Page
            Case FBColl.Plugin
                Obj = New Plugin
            Case FBColl.ProcessRouteRevision
                Obj = New ProcessRouteRevision
            Case FBColl.Project
                Obj = New Project
            Case FBColl.Record
                Obj = New Record
            Case FBColl.RecordNotification
                Obj = New RecordNotification
            Case FBColl.Reason
                Obj = New Reason
            Case FBColl.Report
                Obj = New Report
            Case FBColl.ReportParm
                Obj = New ReportParm
            Case FBColl.ReportSort
                Obj = New ReportSort
            Case FBColl.Request
                Obj = New Request
            Case FBColl.Route
                Obj = New Route
            ' Routes is a distinct code from Route and yields a collection, not a single Route.
            Case (FBColl.Routes)
                ' WebService_GetCollection also builds a RouteCollection, but for the Route code,
                ' while here the Route code gives a single Route.
                Obj = New RouteCollection
            Case FBColl.RoutedItem
                Obj = New RoutedItem
            Case FBColl.RouteStep
                Obj = New RouteStep
            Case FBColl.RouteStepChecklist
                Obj = New RouteStepChecklist
            Case FBColl.RouteStepTask
                Obj = New RouteStepTask
            Case FBColl.Scope
                Obj = New Scope
            Case FBColl.Separator
                Obj = New Separator
            Case FBColl.Server
                Obj = New Server
            Case FBColl.ServerGroup
                Obj = New ServerGroup
            Case FBColl.Setting
                Obj = New Setting
            Case FBColl.Stamp
                Obj = New Stamp
            Case FBColl.User
                Obj = New User
            Case FBColl.UserGridSetting
                Obj = New UserGridSetting
            Case FBColl.UserSetting
                Obj = New UserSetting
            Case FBColl.Vendor
                Obj = New Vendor
            Case (FBColl.VisualReport)
                Obj = New VisualReport
            Case FBColl.RouteStepFieldUpdate
                Obj = New RouteStepFieldUpdate
            Case FBColl.Widget
                Obj = New Widget
            Case FBColl.Word
                Obj = New Word
            Case FBColl.ScheduledJob
                Obj = New ScheduledJob
            Case FBColl.ScheduledJobExec
                Obj = New ScheduledJobExec
            Case (FBColl.Template)
                Obj = New Template
            Case FBColl.FormToken
                Obj = New FormToken
            Case FBColl.SecurityHeader
                Obj = New SecurityHeader
            Case FBColl.SearchPortalField
                Obj = New SearchPortalField
            Case FBColl.SearchPortalAccessCode
                Obj = New SearchPortalAccessCode
            Case FBColl.Integration
                ' The integration types are created through their full JalneVan.Integration names,
                ' as in the other factories.
                Obj = New JalneVan.Integration.Integration
            Case FBColl.IntegrationResource
                Obj = New JalneVan.Integration.IntegrationResource
            Case FBColl.IntegrationParam
                Obj = New JalneVan.Integration.IntegrationParam
            Case FBColl.Policy
                Obj = New Policy
            Case FBColl.PolicyRule
                Obj = New PolicyRule
            Case (FBColl.FormsReportStructure)
                Obj = New FormsReportStructure
            Case (FBColl.FormsReportStructureItem)
                Obj = New FormsReportStructureItem
            Case (FBColl.FormsReportStructureConfig)
                Obj = New FormsReportStructureConfig
            Case (FBColl.FBSamlConfiguration)
                Obj = New FBSamlConfiguration
            Case (FBColl.DevKey)
                Obj = New DevKey
            Case (FBColl.DevKeyMonitoring)
                Obj = New DevKeyMonitoring
            Case FBColl.FormCategory
                Obj = New FormCategory
            Case FBColl.FileLabel
                Obj = New FileLabel
            ' EformGroup, spelled here with a lower-case f, names the same member as
            ' FBColl.EFormGroup in WebService_GetObject and builds the same EformGroup class.
            Case FBColl.EformGroup
                Obj = New EformGroup
            Case FBColl.RecycleBin
                Obj = New RecycleBin
            Case FBColl.RoutePath
                Obj = New RoutePath
            Case FBColl.Password
                Obj = New Password
            Case FBColl.ExternalDocument
                Obj = New ExternalDocument
            Case FBColl.FileCopyRelationship
                Obj = New FileCopyRelationship
            Case FBColl.FileCopyRelationshipMatch
                Obj = New FileCopyRelationshipMatch
            Case FBColl.FileCopyRelationshipMapping
                Obj = New FileCopyRelationshipMapping
        End Select
    End Sub

    ''' <summary>
    ''' Returns an empty link collection together with an empty parent of the type that owns it; for
    ''' example, SyncUserGroups gives a SyncUserGroupCollection under a User. An unknown code leaves
    ''' both arguments as passed.
    ''' </summary>
    Public Sub WebService_SyncCollection(ByVal CollSyncType As Integer, ByRef Coll As Object, ByRef ParentObj As Object)
        ' CollSyncType is compared against SyncCol members, an enum separate from FBColl, so
        ' callers must send SyncCol values here. Each filled branch sets Coll to an empty
        ' collection and ParentObj to a fresh parent.
        Select Case CollSyncType
            ' UserDocuments has no statements, so a match assigns nothing and both ByRef arguments
            ' keep the caller's values, just as for an unknown code. The match still ends the
            ' Select, so no later Case is tried.
            Case (SyncCol.UserDocuments)
            ' The user clipboard collection is a Clipboard, and its parent is a User.
            Case (SyncCol.UserClipboard)
                Coll = New Clipboard
                ParentObj = New User
            ' The SubDivider clipboard also hangs off a User, so both clipboard codes return a
            ' User parent with different collection types.
            Case (SyncCol.SubDividerClipboard)
                Coll = New SubDividerClipboard
                ParentObj = New User
            ' The same ExtendedPropertyCollection type comes back from WebService_GetCollection
            ' for the ExtendedProperty code.
            Case (SyncCol.UserExtendedProperties)
                Coll = New ExtendedPropertyCollection
                ' The extended-property list is the only filled branch with no parent object, so
                ' callers must accept Nothing here.
                ParentObj = Nothing
            ' For most Sync codes the parent is the type named right after Sync. For example,
            ' SyncProjectGroups gives a Project, SyncGroupProjects a Group, SyncUserGroups a User
            ' and SyncPluginGroups a Plugin.
            Case (SyncCol.SyncProjectGroups)
                Coll = New SyncProjectGroupCollection
                ParentObj = New Project
            Case (SyncCol.SyncGroupProjects)
                Coll = New SyncGroupProjectCollection
                ParentObj = New Group
            Case (SyncCol.SyncUserGroups)
                Coll = New SyncUserGroupCollection
                ParentObj = New User
            Case (SyncCol.SyncGroupUsers)
                Coll = New SyncGroupUserCollection
                ParentObj = New Group
            ' SyncGroupServers breaks that naming, because its parent is a ServerGroup rather than
            ' a Group. The mirror code SyncServerGroups below takes a Server.
            Case (SyncCol.SyncGroupServers)
                Coll = New SyncGroupServerCollection
                ParentObj = New ServerGroup
            Case (SyncCol.SyncServerGroups)
                Coll = New SyncServerGroupCollection
                ParentObj = New Server
            ' The EformData, EformDetail and Words lists all take a Document as their parent.
            Case (SyncCol.EformData)
                Coll = New EformDataCollection
                ParentObj = New Document
            Case (SyncCol.EformDetail)
                Coll = New EformDetailCollection
                ParentObj = New Document
            Case (SyncCol.SyncGroupSeparators)
                Coll = New SyncGroupSeparatorCollection
                ParentObj = New Group
            Case (SyncCol.SyncGroupDividers)
                Coll = New SyncGroupDividerCollection
                ParentObj = New Group
            Case (SyncCol.SyncPluginGroups)
                Coll = New SyncPluginGroupCollection
                ParentObj = New Plugin
            Case (SyncCol.SyncWidgetGroups)
                Coll = New SyncWidgetGroupCollection
                ParentObj = New Widget
            ' EformGroups returns the same EFormGroupCollection type that WebService_GetCollection
            ' builds for the EFormGroup code, here paired with an Eform parent.
            Case (SyncCol.EformGroups)
                Coll = New EFormGroupCollection
                ParentObj = New Eform
            Case (SyncCol.SyncReportGroups)
                Coll = New SyncReportGroupCollection
                ParentObj = New Report
            Case (SyncCol.Words)
                Coll = New WordCollection
                ParentObj = New Document
            ' The parent here is a RoutedItem rather than a route step or checklist.
            Case (SyncCol.RouteStepChecklistCompletes)
                ' The collection type RouteStepChecklistCompletes carries no Collection suffix in
                ' its name.
                Coll = New RouteStepChecklistCompletes
                ParentObj = New RoutedItem
            ' SyncFileRelationGroupItems yields SyncFileRelationGroupCollection, whose name lacks
            ' the Items part of the code, under a FileRelation parent.
            Case (SyncCol.SyncFileRelationGroupItems)
                Coll = New SyncFileRelationGroupCollection
                ParentObj = New FileRelation
        End Select
    End Sub


#End Region

End Class
End Namespace
