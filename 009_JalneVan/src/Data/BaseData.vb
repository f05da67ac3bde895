' Defines the shared base for data providers. It keeps the connection, session, logging and
' encryption settings, and declares the abstract contract for login, licensing, file-name
' resolution, and loading, saving, deleting, syncing and logging of every object kind. It also
' implements the parts that do not depend on the storage engine. Login calls reach the abstract
' Login and GetCollection_Users methods. Binary loads and saves ask the abstract Get*FileName
' methods for a primary and an alternate path, then send each path to Amazon S3 when it starts
' with "S3:" and to local disk otherwise. Dispose closes the connection once through the
' overridable CloseConnection.
#Region "Namespaces"

Imports System.Data.SqlClient
Imports System.Configuration
Imports System.IO
Imports System.Drawing

#End Region

Namespace Data

    ''' <summary>
    ''' Abstract provider base marked Serializable. Concrete subclasses must implement every
    ''' MustOverride member below and may override the Overridable defaults, most of which succeed
    ''' without doing anything. The shared binary and login code calls back into those overrides, so
    ''' their results decide what the helpers here produce.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class BaseData
        Implements IDisposable

#Region " Class@Data:  Constructor "

        ''' <summary>
        ''' Protected, so only a subclass can create an instance. It does no work; all default state
        ''' comes from the field initializers below.
        ''' </summary>
        Protected Sub New()
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Holds the connection string or URL, always stored trimmed by the Connection setter.
        ''' Friend scope lets other types in the same assembly read or set it directly, which skips
        ''' the trimming and the SourceUrl side effect done in the setter.
        ''' </summary>
        Friend MConnection As String = String.Empty
        Protected MName As String = String.Empty
        Protected MSessionId As String = String.Empty
        Protected MGuid As String = String.Empty
        ''' <summary>
        ''' Starts as True and nothing in this class changes it. Subclasses can reset it because it
        ''' is Protected, and it is exposed read-only through the Friend Local property.
        ''' </summary>
        Protected MLocal As Boolean = True
        ''' <summary>
        ''' Has no initializer, so it starts as Nothing. WriteLog compares it to String.Empty, and
        ''' VB string comparison treats Nothing as equal to the empty string, so logging stays off
        ''' until LogFile is set to a non-empty path.
        ''' </summary>
        Private _mLogFile As String
        Private _mRelativeDocRoot As String = String.Empty
        ''' <summary>
        ''' Backing flag for IsReadOnly. No shown method reads it, so any effect on saves or deletes
        ''' must come from subclasses or callers.
        ''' </summary>
        Protected MIsReadOnly As Boolean = False

        ''' <summary>
        ''' Filled either directly through SourceUrl or by the first HTTP or HTTPS value given to
        ''' Connection.
        ''' </summary>
        Protected MSourceUrl As String = String.Empty
        Protected MFullUrl As String = String.Empty

        ''' <summary>
        ''' Encryption settings passed unchanged to FBFunctions by EncryptData and DecryptData. They
        ''' default to TripleDES with empty key and IV. They can be changed only through the
        ''' write-only EncryptionType, EncryptionKey and EncryptionIv properties, so callers cannot
        ''' read them back.
        ''' </summary>
        Protected MEncType As FBEnumerations.EncryptionType = FBEnumerations.EncryptionType.TripleDES
        Protected MKey As String = String.Empty
        Protected MIv As String = String.Empty

        ''' <summary>
        ''' Overridable, so a subclass can add its own validation or parsing on top of the trimming
        ''' and URL capture done here.
        ''' </summary>
        Public Overridable Property Connection() As String
            Get
                Connection = MConnection
            End Get
            Set(ByVal Value As String)
                ' Trimming means a value with stray spaces, such as "  server=x  ", is stored as
                ' "server=x". The value must not be Nothing, because Trim is called on it
                ' directly.
                MConnection = Value.Trim
                ' The scheme check is case-insensitive because both sides are upper-cased.
                ' SourceUrl is copied only while it is still empty, so the first URL-like
                ' connection wins. Later Connection changes, or a SourceUrl set explicitly
                ' beforehand, are left untouched.
                If MSourceUrl = String.Empty AndAlso (MConnection.ToUpper.StartsWith("HTTP://") Or MConnection.ToUpper.StartsWith("HTTPS://")) Then
                    MSourceUrl = MConnection
                End If
            End Set
        End Property

        Public Overridable Property Name() As String
            Get
                Name = MName
            End Get
            Set(ByVal Value As String)
                MName = Value
            End Set
        End Property

        Public Overridable Property SourceUrl() As String
            Get
                SourceUrl = MSourceUrl
            End Get
            Set(ByVal Value As String)
                MSourceUrl = Value
            End Set
        End Property

        Public Overridable Property FullUrl() As String
            Get
                FullUrl = MFullUrl
            End Get
            Set(ByVal Value As String)
                MFullUrl = Value
            End Set
        End Property

        Public Overridable Property LogFile() As String
            Get
                LogFile = _mLogFile
            End Get
            Set(ByVal Value As String)
                _mLogFile = Value
            End Set
        End Property

        ''' <summary>
        ''' Friend and Overridable. Only code in the same assembly can read or change it, and
        ''' nothing shown here uses it.
        ''' </summary>
        Friend Overridable Property RelativeDocRoot() As String
            Get
                RelativeDocRoot = _mRelativeDocRoot
            End Get
            Set(ByVal Value As String)
                _mRelativeDocRoot = Value
            End Set
        End Property

        Public Property SessionId() As String
            Get
                SessionId = MSessionId
            End Get
            Set(ByVal Value As String)
                MSessionId = Value
            End Set
        End Property

        Public Property Guid() As String
            Get
                Guid = MGuid
            End Get
            Set(ByVal Value As String)
                MGuid = Value
            End Set
        End Property

        ''' <summary>
        ''' Read-only view of MLocal. Callers outside the class hierarchy cannot change it; only
        ''' subclasses, through the protected field, can.
        ''' </summary>
        Friend ReadOnly Property Local() As Boolean
            Get
                Local = MLocal
            End Get
        End Property

        ''' <summary>
        ''' The base always reports True, which suits providers with no persistent connection. A
        ''' subclass with a real connection should override this together with OpenConnection and
        ''' CloseConnection.
        ''' </summary>
        Public Overridable ReadOnly Property IsOpen() As Boolean
            Get
                IsOpen = True
            End Get
        End Property

        ''' <summary>
        ''' Stores the flag only. Enforcing read-only behaviour is left to subclasses or callers.
        ''' </summary>
        Public Property IsReadOnly() As Boolean
            Get
                IsReadOnly = MIsReadOnly
            End Get
            Set(value As Boolean)
                MIsReadOnly = value
            End Set
        End Property

        ''' <summary>
        ''' Resolves a login GUID to a user ID through the abstract Login(loginGuid). An ID of 0
        ''' means failure and yields the Dataset of a fresh UserCollection. Any other value,
        ''' including a negative one, becomes the user filter. Groups and projects are requested and
        ''' visibility is set to Unknown. Every FBGUID column in the result then receives the
        ''' supplied GUID, so the caller gets back the session key it logged in with.
        ''' </summary>
        Public Overridable Function LoginUser(ByVal loginGuid As String) As DataSet
            Dim userId As Long = Login(loginGuid)
            Dim user As New UserCollection
            ' Only exactly 0 is treated as a failed login. The early return skips the
            ' GetCollection_Users call.
            If userId = 0 Then
                Return user.Dataset
            End If
            user.Filter.UserID = userId
            user.Filter.IncludeGroupsAndProjects = True
            user.Filter.Hidden = FBEnumerations.UserVisibility.Unknown
            Dim dsUsers As DataSet = GetCollection_Users(user)
            ' Walks every table, row and column of the result. The column name is matched
            ' case-insensitively, so a column named "fbGuid" still triggers the write. Tables
            ' without such a column are left unchanged.
            For Each dt As DataTable In dsUsers.Tables
                For Each dr As DataRow In dt.Rows
                    For Each dc As DataColumn In dt.Columns
                        If dc.ColumnName.ToUpper = "FBGUID" Then
                            ' Assigns through the DataRow name indexer. The row must accept writes
                            ' to this column, or the resulting exception propagates to the caller.
                            dr("FBGUID") = loginGuid
                        End If
                    Next
                Next
            Next
            Return dsUsers
        End Function

        ''' <summary>
        ''' Supplies an empty IP address and forwards to the three-argument LoginUser. The
        ''' authentication therefore goes through the three-argument Login, not the two-argument
        ''' abstract Login.
        ''' </summary>
        Public Overridable Function LoginUser(ByVal userName As String, ByVal password As String) As DataSet
            Return LoginUser(userName, password, String.Empty)
        End Function

        ''' <summary>
        ''' Same flow as the GUID overload: authenticate, return an empty user Dataset on ID 0,
        ''' otherwise fetch that user with groups and projects. The only difference is that no
        ''' FBGUID stamping is done here.
        ''' </summary>
        Public Overridable Function LoginUser(ByVal userName As String, ByVal password As String, ByVal ipAddress As String) As DataSet
            Dim userId As Long = Login(userName, password, ipAddress)
            Dim user As New UserCollection
            If userId = 0 Then
                Return user.Dataset
            End If
            user.Filter.UserID = userId
            user.Filter.IncludeGroupsAndProjects = True
            user.Filter.Hidden = FBEnumerations.UserVisibility.Unknown
            Return GetCollection_Users(user)
        End Function

        ''' <summary>
        ''' Passes the activity text through to the four-argument Login. The follow-up user lookup
        ''' is identical to the shorter overloads.
        ''' </summary>
        Public Overridable Function LoginUser(ByVal userName As String, ByVal password As String, ByVal ipAddress As String, ByVal activity As String) As DataSet
            Dim userId As Long = Login(userName, password, ipAddress, activity)
            Dim user As New UserCollection
            If userId = 0 Then
                Return user.Dataset
            End If
            user.Filter.UserID = userId
            user.Filter.IncludeGroupsAndProjects = True
            user.Filter.Hidden = FBEnumerations.UserVisibility.Unknown
            Return GetCollection_Users(user)
        End Function

        ''' <summary>
        ''' The base ignores resetPasswordExpires and delegates to the two-argument abstract
        ''' SetPassword. A subclass that needs to act on the flag has to override this overload.
        ''' </summary>
        Public Overridable Function SetPassword(ByVal userId As Long, ByVal password As String, ByVal resetPasswordExpires As Boolean) As Boolean
            Return SetPassword(userId, password)
        End Function

        ''' <summary>
        ''' The base runs nothing and reports 0. Subclasses that support command batches override
        ''' it.
        ''' </summary>
        Public Overridable Function ExecuteCommands(ByVal commands As JalneVan.Commands.CommandCollection) As Long
            Return 0
        End Function

        ''' <summary>
        ''' Succeeds without doing anything in the base. Subclasses that hold real connections
        ''' override it.
        ''' </summary>
        Public Overridable Function OpenConnection() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Succeeds without doing anything in the base. Dispose calls it once, so overrides should
        ''' release their connection resources here.
        ''' </summary>
        Public Overridable Function CloseConnection() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Write-only; the stored value is read only by EncryptData and DecryptData.
        ''' </summary>
        Public WriteOnly Property EncryptionType() As FBEnumerations.EncryptionType
            Set(ByVal value As FBEnumerations.EncryptionType)
                MEncType = value
            End Set
        End Property

        Public WriteOnly Property EncryptionKey() As String
            Set(ByVal value As String)
                MKey = value
            End Set
        End Property

        Public WriteOnly Property EncryptionIv() As String
            Set(ByVal value As String)
                MIv = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' The base always answers with the text "0". A subclass must override it to compute a real
        ''' value.
        ''' </summary>
        Public Overridable Function GetSumRelatedFileField(ByVal fileID As Long, ByVal fieldID As Long) As String
            Return "0"
        End Function

#Region "Login"

        ''' <summary>
        ''' Login contract. LoginUser treats a returned user ID of 0 as failure, so implementations
        ''' must return 0 for rejected credentials. LoginError receives the user name and IP address
        ''' and returns a Boolean to the caller.
        ''' </summary>
        Public MustOverride Function LoginError(ByVal username As String, ByVal ipAddress As String) As Boolean
        Public MustOverride Function Login(ByVal userName As String, ByVal password As String) As Long
        Public MustOverride Function Login(ByVal userName As String, ByVal password As String, ByVal ipAddress As String) As Long
        Public MustOverride Function Login(ByVal userName As String, ByVal password As String, ByVal ipAddress As String, ByVal activity As String) As Long
        Public MustOverride Function Login(ByVal loginGuid As String) As Long
        Public MustOverride Function Logout(ByVal loginGuid As String) As Boolean
        Public MustOverride Function SetPassword(ByVal userId As Long, ByVal password As String) As Boolean

#End Region

#Region "License Info"

        ''' <summary>
        ''' Both return the license description as a String, one in a shorter form.
        ''' </summary>
        Public MustOverride Function LicenseSummary() As String
        Public MustOverride Function LicenseSummarySmall() As String

#End Region

#Region "Filename generation"

        ''' <summary>
        ''' Each resolver returns the primary storage path and writes an alternate path into the
        ''' ByRef argument. A path starting with "S3:" in any letter case is handled as an S3
        ''' object, anything else as a disk file. An empty alternate is skipped on save and finds
        ''' nothing on load.
        ''' </summary>
        Public MustOverride Function GetDocumentFileName(ByVal document As Document, ByRef docLocAlt As String) As String
        Public MustOverride Function GetDocumentSigFileName(ByVal documentSig As DocumentSig, ByRef altLoc As String) As String
        Public MustOverride Function GetEformFileName(ByVal eform As Eform, ByRef altLoc As String) As String
        Public MustOverride Function GetOverlayFileName(ByVal overlay As Overlay, ByRef altLoc As String) As String
        Public MustOverride Function GetStampFileName(ByVal stamp As Stamp, ByRef altLoc As String) As String
        Public MustOverride Function GetPageFileName(ByVal page As Page, ByRef altLoc As String) As String
        Public MustOverride Function GetTemplateFileName(ByVal template As Template, ByRef altLoc As String) As String

#End Region

#Region "Activity"

        ''' <summary>
        ''' Called with a numeric code and an activity text; the meaning of both is decided by the
        ''' implementation.
        ''' </summary>
        Public MustOverride Sub CallActivity(ByVal code As Integer, ByVal activity As String)

#End Region

#Region "Get Collections"

        ''' <summary>
        ''' Each loader takes a collection object, read as the query description (for example
        ''' UserCollection.Filter in LoginUser), and returns the matching rows as a DataSet.
        ''' LoginUser depends on GetCollection_Users returning a DataSet even when nothing matches.
        ''' </summary>
        Public MustOverride Function GetCollection_Annotations(ByVal annotations As AnnotationCollection) As DataSet
        Public MustOverride Function GetCollection_ExternalDocuments(ByVal externalDocuments As ExternalDocumentsCollection) As DataSet
        Public MustOverride Function GetCollection_AnonVisits(ByVal anonVisits As AnonVisitCollection) As DataSet
        Public MustOverride Function GetCollection_AnonVisitStatus(ByVal anonVisitStatus As AnonVisitStatusCollection) As DataSet
        Public MustOverride Function GetCollection_AnonFormHist(ByVal anonVisitStatus As AnonFormHistCollection) As DataSet
        Public MustOverride Function GetCollection_AnonFormHistStatus(ByVal anonFormHistStatus As AnonFormHistStatusCollection) As DataSet
        Public MustOverride Function GetCollection_AnonFormData(ByVal anonFormData As AnonFormDataCollection) As DataSet
        Public MustOverride Function GetCollection_AnonResetPasswordToken(ByVal anonResetPasswordToken As AnonResetPasswordTokenCollection) As DataSet
        Public MustOverride Function GetCollection_Archives(ByVal archives As ArchiveCollection) As DataSet
        Public MustOverride Function GetCollection_Audits(ByVal audits As AuditCollection) As DataSet
        Public MustOverride Function GetCollection_AutomationEvents(ByVal automationEvents As AutomationEventCollection) As DataSet
        Public MustOverride Function GetCollection_Batches(ByVal batches As BatchCollection) As DataSet
        Public MustOverride Function GetCollection_Boxes(ByVal boxes As BoxCollection) As DataSet
        Public MustOverride Function GetCollection_CARs(ByVal cars As CARCollection) As DataSet
        Public MustOverride Function GetCollection_ChecklistDefs(ByVal checklistDef As ChecklistDefCollection) As DataSet
        Public MustOverride Function GetCollection_ChecklistItems(ByVal checklists As ChecklistItemCollection) As DataSet
        Public MustOverride Function GetCollection_Checkouts(ByVal checkouts As CheckoutCollection) As DataSet
        Public MustOverride Function GetCollection_Dashboards(ByVal dashboards As DashboardCollection) As DataSet
        Public MustOverride Function GetCollection_DataTypes(ByVal datatypes As DataTypeCollection) As DataSet
        Public MustOverride Function GetCollection_DevKeyMonitoring(ByVal devKeyMonitoring As DevKeyMonitoringCollection) As DataSet
        Public MustOverride Function GetCollection_DevKeys(ByVal devKeys As DevKeyCollection) As DataSet
        Public MustOverride Function GetCollection_Dividers(ByVal dividers As DividerCollection) As DataSet
        Public MustOverride Function GetCollection_DocLocations(ByVal docLocations As DocLocationCollection) As DataSet
        Public MustOverride Function GetCollection_Documents(ByVal documents As DocumentCollection) As DataSet
        Public MustOverride Function GetCollection_DocumentComments(ByVal documentComments As DocumentCommentCollection) As DataSet
        Public MustOverride Function GetCollection_DocumentRels(ByVal documentRels As DocumentRelCollection) As DataSet
        Public MustOverride Function GetCollection_DocumentSecs(ByVal documentSecs As DocumentSecCollection) As DataSet
        Public MustOverride Function GetCollection_DocumentSigs(ByVal documentSigs As DocumentSigCollection) As DataSet
        Public MustOverride Function GetCollection_SubDividers(ByVal subDividers As SubDividerCollection) As DataSet
        Public MustOverride Function GetCollection_Eforms(ByVal eforms As EformCollection) As DataSet
        Public MustOverride Function GetCollection_EformData(ByVal eformData As EformDataCollection) As DataSet
        Public MustOverride Function GetCollection_EformDetails(ByVal eFormDetails As EformDetailCollection) As DataSet
        Public MustOverride Function GetCollection_EformGroups(ByVal eformGroups As EFormGroupCollection) As DataSet
        Public MustOverride Function GetCollection_FormCategories(ByVal formCategories As FormCategoryCollection) As DataSet
        Public MustOverride Function GetCollection_EformProcesses(ByVal eformProcesses As EformProcessCollection) As DataSet
        Public MustOverride Function GetCollection_EformProcessSteps(ByVal eformProcessSteps As EformProcessStepCollection) As DataSet
        Public MustOverride Function GetCollection_ExtendedProperties(ByVal extendedProperties As ExtendedPropertyCollection) As DataSet
        Public MustOverride Function GetCollection_ExtraDatas(ByVal extraDatas As ExtraDataCollection) As DataSet
        Public MustOverride Function GetCollection_Fields(ByVal fields As FieldCollection) As DataSet
        Public MustOverride Function GetCollection_Files(ByVal files As FileCollection) As DataSet
        Public MustOverride Function GetCollection_FileComments(ByVal fileComments As FileCommentCollection) As DataSet
        Public MustOverride Function GetCollection_FileLabels(ByVal fileLabels As FileLabelCollection) As DataSet
        Public MustOverride Function GetCollection_FileRelations(ByVal fileRelations As FileRelationCollection) As DataSet
        Public MustOverride Function GetCollection_FileSecurities(ByVal fileSecurities As FileSecurityCollection) As DataSet
        Public MustOverride Function GetCollection_FieldSecurities(ByVal fieldSecurities As FieldSecurityCollection) As DataSet
        Public MustOverride Function GetCollection_FormTokens(ByVal formTokens As FormTokenCollection) As DataSet
        Public MustOverride Function GetCollection_SecurityHeaders(ByVal securityHeaders As SecurityHeaderCollection) As DataSet
        Public MustOverride Function GetCollection_FBSamlConfigurationCollection(ByVal fbSamlConfigs As FBSamlConfigurationCollection) As DataSet
        Public MustOverride Function GetCollection_FormsReportStructures(ByVal formsReportStructures As FormsReportStructureCollection) As DataSet
        Public MustOverride Function GetCollection_FormsReportStructureItems(ByVal formsReportStructureItems As FormsReportStructureItemCollection) As DataSet
        Public MustOverride Function GetCollection_FormsReportStructureConfigs(ByVal formsReportStructureConfigs As FormsReportStructureConfigCollection) As DataSet
        Public MustOverride Function GetCollection_Groups(ByVal groups As GroupCollection) As DataSet
        Public MustOverride Function GetCollection_Integration(ByVal integrations As JalneVan.Integration.IntegrationCollection) As DataSet
        Public MustOverride Function GetCollection_IntegrationResource(ByVal integrationResources As JalneVan.Integration.IntegrationResourceCollection) As DataSet
        Public MustOverride Function GetCollection_IntegrationParam(ByVal integrationParams As JalneVan.Integration.IntegrationParamCollection) As DataSet
        Public MustOverride Function GetCollection_Labels(ByVal labels As LabelCollection) As DataSet
        Public MustOverride Function GetCollection_Monitors(ByVal monitors As MonitorCollection) As DataSet
        Public MustOverride Function GetCollection_Overlays(ByVal overlays As OverlayCollection) As DataSet
        Public MustOverride Function GetCollection_Pages(ByVal pages As PageCollection) As DataSet
        Public MustOverride Function GetCollection_Passwords(ByVal passwords As PasswordCollection) As DataSet
        Public MustOverride Function GetCollection_Plugins(ByVal plugins As PluginCollection) As DataSet
        Public MustOverride Function GetCollection_ProcessRouteRevisions(ByVal processRouteRevisions As ProcessRouteRevisionCollection) As DataSet
        Public MustOverride Function GetCollection_Projects(ByVal projects As ProjectCollection) As DataSet
        Public MustOverride Function GetCollection_Policy(ByVal policies As PolicyCollection) As DataSet
        Public MustOverride Function GetCollection_PolicyRule(ByVal policyRules As PolicyRuleCollection) As DataSet
        Public MustOverride Function GetCollection_Record(ByVal records As RecordCollection) As DataSet
        Public MustOverride Function GetCollection_RecordNotification(ByVal recordNotifications As RecordNotificationCollection) As DataSet
        Public MustOverride Function GetCollection_Reasons(ByVal reasons As ReasonCollection) As DataSet
        Public MustOverride Function GetCollection_RecycleBin(ByVal recycleBin As RecycleBin) As DataSet
        Public MustOverride Function GetCollection_Reports(ByVal reports As ReportCollection) As DataSet
        Public MustOverride Function GetCollection_ReportParms(ByVal reportParms As ReportParmCollection) As DataSet
        Public MustOverride Function GetCollection_ReportSorts(ByVal reportSorts As ReportSortCollection) As DataSet
        Public MustOverride Function GetCollection_Requests(ByVal requests As RequestCollection) As DataSet
        Public MustOverride Function GetCollection_Routes(ByVal routes As RouteCollection) As DataSet
        Public MustOverride Function GetCollection_Routesteps(ByVal routeSteps As RouteStepCollection) As DataSet
        Public MustOverride Function GetCollection_RoutePaths(ByVal routePaths As RoutePathCollection) As DataSet
        Public MustOverride Function GetCollection_RoutestepTasks(ByVal routeStepTasks As RouteStepTaskCollection) As DataSet
        Public MustOverride Function GetCollection_RouteStepChecklist(ByVal routeStepChecklist As RouteStepChecklistCollection) As DataSet
        Public MustOverride Function GetCollection_RoutedItems(ByVal routedItems As RoutedItemCollection) As DataSet
        Public MustOverride Function GetCollection_Scopes(ByVal scopes As ScopeCollection) As DataSet
        Public MustOverride Function GetCollection_SearchPortalAccessCodes(ByVal searchPortalAccessCodes As SearchPortalAccessCodeCollection) As DataSet
        Public MustOverride Function GetCollection_SearchPortalFields(ByVal searchPortalFields As SearchPortalFieldCollection) As DataSet
        Public MustOverride Function GetCollection_Separators(ByVal separators As SeparatorCollection) As DataSet
        Public MustOverride Function GetCollection_Settings(ByVal settings As SettingCollection) As DataSet
        Public MustOverride Function GetCollection_ServerGroups(ByVal serverGroups As ServerGroupCollection) As DataSet
        Public MustOverride Function GetCollection_Servers(ByVal servers As ServerCollection) As DataSet
        Public MustOverride Function GetCollection_Stamps(ByVal stamps As StampCollection) As DataSet
        Public MustOverride Function GetCollection_Users(ByVal users As UserCollection) As DataSet
        Public MustOverride Function GetCollection_Vendors(ByVal vendors As VendorCollection) As DataSet
        Public MustOverride Function GetCollection_VisualReports(ByVal visualReports As VisualReportCollection) As DataSet
        Public MustOverride Function GetCollection_Widgets(ByVal widgets As WidgetCollection) As DataSet
        Public MustOverride Function GetCollection_Words(ByVal words As WordCollection) As DataSet
        Public MustOverride Function GetCollection_RoutestepFieldUpdates(ByVal routeStepFieldUpdates As RouteStepFieldUpdateCollection) As DataSet
        Public MustOverride Function GetCollection_ScheduledJobs(ByVal scheduledJobs As ScheduledJobCollection) As DataSet
        Public MustOverride Function GetCollection_ScheduledJobExecs(ByVal scheduledJobExecs As ScheduledJobExecCollection) As DataSet
        Public MustOverride Function GetCollection_Templates(ByVal templates As TemplateCollection) As DataSet
        Public MustOverride Function GetCollection_FBRegexPatterns(ByVal regexPatterns As FBRegexPatternCollection) As DataSet
        Public MustOverride Function GetCollection_UserGridSettings(ByVal userGridSettings As UserGridSettingsCollection) As DataSet
        Public MustOverride Function GetCollection_UserSettings(ByVal userSettings As UserSettingsCollection) As DataSet
        Public MustOverride Function GetCollection_IPAddressRange(ByVal ipaddressranges As IPAddressRangeCollection) As DataSet

#End Region

#Region "Save Object Items"

        ''' <summary>
        ''' Each saver persists one object and returns a Long result, except
        ''' SaveObjectItem_AnonVisit, which returns a String.
        ''' </summary>
        Public MustOverride Function SaveObjectItem_Annotation(ByVal annotation As Annotation) As Long
        Public MustOverride Function SaveObjectItem_AnonVisit(ByVal anonVisit As AnonVisit) As String
        Public MustOverride Function SaveObjectItem_AnonVisitStatus(ByVal anonVisitStatus As AnonVisitStatus) As Long
        Public MustOverride Function SaveObjectItem_AnonFormHist(ByVal anonFormHist As AnonFormHist) As Long
        Public MustOverride Function SaveObjectItem_AnonFormHistStatus(ByVal anonFormHistStatus As AnonFormHistStatus) As Long
        Public MustOverride Function SaveObjectItem_AnonFormData(ByVal anonFormData As AnonFormData) As Long
        Public MustOverride Function SaveObjectItem_AnonResetPasswordToken(ByVal anonResetPasswordToken As AnonResetPasswordToken) As Long
        Public MustOverride Function SaveObjectItem_Archive(ByVal archive As Archive) As Long
        Public MustOverride Function SaveObjectItem_Audit(ByVal audit As Audit) As Long
        Public MustOverride Function SaveObjectItem_AutomationEvent(ByVal automationEvent As AutomationEvent) As Long
        Public MustOverride Function SaveObjectItem_Batch(ByVal batch As Batch) As Long
        Public MustOverride Function SaveObjectItem_Box(ByVal box As Box) As Long
        Public MustOverride Function SaveObjectItem_CAR(ByVal car As CAR) As Long
        Public MustOverride Function SaveObjectItem_ChecklistDef(ByVal checklistDef As ChecklistDef) As Long
        Public MustOverride Function SaveObjectItem_ChecklistItem(ByVal checklistItem As ChecklistItem) As Long
        Public MustOverride Function SaveObjectItem_Checkout(ByVal checkout As Checkout) As Long
        Public MustOverride Function SaveObjectItem_Dashboard(ByVal dashboard As Dashboard) As Long
        Public MustOverride Function SaveObjectItem_DataType(ByVal dataType As DataType) As Long
        Public MustOverride Function SaveObjectItem_DevKeyMonitoring(ByVal devKeyMonitoring As DevKeyMonitoring) As Long
        Public MustOverride Function SaveObjectItem_Divider(ByVal divider As Divider) As Long
        Public MustOverride Function SaveObjectItem_Document(ByVal document As Document) As Long
        Public MustOverride Function SaveObjectItem_DocLocation(ByVal docLocation As DocLocation) As Long
        Public MustOverride Function SaveObjectItem_DocumentComment(ByVal documentComment As DocumentComment) As Long
        Public MustOverride Function SaveObjectItem_DocumentRel(ByVal documentRel As DocumentRel) As Long
        Public MustOverride Function SaveObjectItem_DocumentSec(ByVal documentSec As DocumentSec) As Long
        Public MustOverride Function SaveObjectItem_DocumentSig(ByVal documentSig As DocumentSig) As Long
        Public MustOverride Function SaveObjectItem_SubDivider(ByVal subDivider As SubDivider) As Long
        Public MustOverride Function SaveObjectItem_Eform(ByVal eform As Eform) As Long
        Public MustOverride Function SaveObjectItem_EformProcess(ByVal eformProcess As EformProcess) As Long
        Public MustOverride Function SaveObjectItem_EformProcessStep(ByVal eformProcessStep As EformProcessStep) As Long
        Public MustOverride Function SaveObjectItem_FormCategory(ByVal formCategory As FormCategory) As Long
        Public MustOverride Function SaveObjectItem_ErrorLogEntry(ByVal entry As ErrorLogEntry) As Long
        Public MustOverride Function SaveObjectItem_ExtendedProperty(ByVal extendedProperty As ExtendedProperty) As Long
        Public MustOverride Function SaveObjectItem_ExternalDocument(ByVal externalDocument As ExternalDocument) As Long
        Public MustOverride Function SaveObjectItem_ExtraData(ByVal extraData As ExtraData) As Long
        Public MustOverride Function SaveObjectItem_Field(ByVal field As Field) As Long
        Public MustOverride Function SaveObjectItem_File(ByVal file As File) As Long
        Public MustOverride Function SaveObjectItem_FileComment(ByVal fileComment As FileComment) As Long
        Public MustOverride Function SaveObjectItem_FileLabel(ByVal fileLabel As FileLabel) As Long
        Public MustOverride Function SaveObjectItem_FileRelation(ByVal fileRelation As FileRelation) As Long
        Public MustOverride Function SaveObjectItem_FileSecurity(ByVal fileSecurity As FileSecurity) As Long
        Public MustOverride Function SaveObjectItem_FieldSecurity(ByVal fieldSecurity As FieldSecurity) As Long
        Public MustOverride Function SaveObjectItem_FormToken(ByVal formToken As FormToken) As Long
        Public MustOverride Function SaveObjectItem_SecurityHeader(ByVal securityHeader As SecurityHeader) As Long
        Public MustOverride Function SaveObjectItem_FBSamlConfiguration(ByVal fbSamlConfig As FBSamlConfiguration) As Long
        Public MustOverride Function SaveObjectItem_FormsReportStructure(ByVal formsReportStructure As FormsReportStructure) As Long
        Public MustOverride Function SaveObjectItem_FormsReportStructureItem(ByVal formsReportStructureItem As FormsReportStructureItem) As Long
        Public MustOverride Function SaveObjectItem_FormsReportStructureConfig(ByVal formsReportStructureConfig As FormsReportStructureConfig) As Long
        Public MustOverride Function SaveObjectItem_Group(ByVal group As Group) As Long
        Public MustOverride Function SaveObjectItem_Integration(ByVal integration As JalneVan.Integration.Integration) As Long
        Public MustOverride Function SaveObjectItem_IntegrationResource(ByVal integrationResource As JalneVan.Integration.IntegrationResource) As Long
        Public MustOverride Function SaveObjectItem_IntegrationParam(ByVal integrationParam As JalneVan.Integration.IntegrationParam) As Long
        Public MustOverride Function SaveObjectItem_Label(ByVal label As ProjectLabel) As Long
        Public MustOverride Function SaveObjectItem_Monitor(ByVal monitor As Monitor) As Long
        Public MustOverride Function SaveObjectItem_Overlay(ByVal overlay As Overlay) As Long
        Public MustOverride Function SaveObjectItem_Page(ByVal page As Page) As Long
        Public MustOverride Function SaveObjectItem_Plugin(ByVal plugin As Plugin) As Long
        Public MustOverride Function SaveObjectItem_ProcessRouteRevision(ByVal processRouteRevision As ProcessRouteRevision) As Long
        Public MustOverride Function SaveObjectItem_Project(ByVal project As Project) As Long
        Public MustOverride Function SaveObjectItem_Policy(ByVal policy As Policy) As Long
        Public MustOverride Function SaveObjectItem_PolicyRule(ByVal policyRule As PolicyRule) As Long
        Public MustOverride Function SaveObjectItem_RecordNotification(ByVal recordNotification As RecordNotification) As Long
        Public MustOverride Function SaveObjectItem_Record(ByVal record As Record) As Long
        Public MustOverride Function SaveObjectItem_Reason(ByVal reason As Reason) As Long
        Public MustOverride Function SaveObjectItem_Report(ByVal report As Report) As Long
        Public MustOverride Function SaveObjectItem_ReportParm(ByVal reportParm As ReportParm) As Long
        Public MustOverride Function SaveObjectItem_ReportSort(ByVal reportSort As ReportSort) As Long
        Public MustOverride Function SaveObjectItem_Request(ByVal request As Request) As Long
        Public MustOverride Function SaveObjectItem_Route(ByVal route As Route) As Long
        Public MustOverride Function SaveObjectItem_RoutedItem(ByVal routedItem As RoutedItem) As Long
        Public MustOverride Function SaveObjectItem_RouteStep(ByVal routeStep As RouteStep) As Long
        Public MustOverride Function SaveObjectItem_RouteStepTask(ByVal routeStepTask As RouteStepTask) As Long
        Public MustOverride Function SaveObjectItem_RouteStepChecklist(ByVal routeStepChecklist As RouteStepChecklist) As Long
        Public MustOverride Function SaveObjectItem_Scope(ByVal scope As Scope) As Long
        Public MustOverride Function SaveObjectItem_SearchPortalAccessCode(ByVal searchPortalAccessCode As SearchPortalAccessCode) As Long
        Public MustOverride Function SaveObjectItem_SearchPortalField(ByVal searchPortalField As SearchPortalField) As Long
        Public MustOverride Function SaveObjectItem_Separator(ByVal separator As Separator) As Long
        Public MustOverride Function SaveObjectItem_Server(ByVal server As Server) As Long
        Public MustOverride Function SaveObjectItem_ServerGroup(ByVal serverGroup As ServerGroup) As Long
        Public MustOverride Function SaveObjectItem_Setting(ByVal setting As Setting) As Long
        Public MustOverride Function SaveObjectItem_Stamp(ByVal stamp As Stamp) As Long
        Public MustOverride Function SaveObjectItem_User(ByVal user As User) As Long
        Public MustOverride Function SaveObjectItem_Vendor(ByVal vendor As Vendor) As Long
        Public MustOverride Function SaveObjectItem_VisualReport(ByVal visualReport As VisualReport) As Long
        Public MustOverride Function SaveObjectItem_Widget(ByVal widget As Widget) As Long
        Public MustOverride Function SaveObjectItem_Word(ByVal word As Word) As Long
        Public MustOverride Function SaveObjectItem_RouteStepFieldUpdate(ByVal routeStepFieldUpdate As RouteStepFieldUpdate) As Long
        Public MustOverride Function SaveObjectItem_ScheduledJob(ByVal scheduledJob As ScheduledJob) As Long
        Public MustOverride Function SaveObjectItem_ScheduledJobExec(ByVal scheduledJobExec As ScheduledJobExec) As Long
        Public MustOverride Function SaveObjectItem_Template(ByVal template As Template) As Long
        Public MustOverride Function SaveObjectItem_FBRegexPattern(ByVal regexPattern As FBRegexPattern) As Long
        Public MustOverride Function SaveObjectItem_UserGridSetting(ByVal oUserGridSetting As UserGridSetting) As Long
        Public MustOverride Function SaveObjectItem_UserSetting(ByVal oUserSetting As UserSetting) As Long
        Public MustOverride Function SaveObjectItem_IPAddressRange(ByVal oIPAddressRange As IPAddressRange) As Long

#End Region

#Region "Delete Object Items"

        ''' <summary>
        ''' Each deleter removes one object and reports the outcome as a Boolean. RunReport and the
        ''' RestoreObjectItem methods for File and Document are declared in this group as well.
        ''' </summary>
        Public MustOverride Function DeleteObjectItem_Annotation(ByVal annotation As Annotation) As Boolean
        Public MustOverride Function DeleteObjectItem_AnonVisit(ByVal anonVisit As AnonVisit) As Boolean
        Public MustOverride Function DeleteObjectItem_AnonVisitStatus(ByVal anonVisitStatus As AnonVisitStatus) As Boolean
        Public MustOverride Function DeleteObjectItem_AnonFormHist(ByVal anonFormHist As AnonFormHist) As Boolean
        Public MustOverride Function DeleteObjectItem_AnonFormHistStatus(ByVal anonFormHistStatus As AnonFormHistStatus) As Boolean
        Public MustOverride Function DeleteObjectItem_AnonFormData(ByVal anonFormData As AnonFormData) As Boolean
        Public MustOverride Function DeleteObjectItem_AnonResetPasswordToken(ByVal anonResetPasswordToken As AnonResetPasswordToken) As Boolean
        Public MustOverride Function DeleteObjectItem_Archive(ByVal archive As Archive) As Boolean
        Public MustOverride Function DeleteObjectItem_AutomationEvent(ByVal automationEvent As AutomationEvent) As Boolean
        Public MustOverride Function DeleteObjectItem_Batch(ByVal batch As Batch) As Boolean
        Public MustOverride Function DeleteObjectItem_Box(ByVal box As Box) As Boolean
        Public MustOverride Function DeleteObjectItem_CAR(ByVal car As CAR) As Boolean
        Public MustOverride Function DeleteObjectItem_ChecklistDef(ByVal checklistDef As ChecklistDef) As Boolean
        Public MustOverride Function DeleteObjectItem_ChecklistItem(ByVal checklistItem As ChecklistItem) As Boolean
        Public MustOverride Function DeleteObjectItem_Dashboard(ByVal dashboard As Dashboard) As Boolean
        Public MustOverride Function DeleteObjectItem_DataType(ByVal dataType As DataType) As Boolean
        Public MustOverride Function DeleteObjectItem_DevKeyMonitoring(ByVal devKeyMonitoring As DevKeyMonitoring) As Boolean
        Public MustOverride Function DeleteObjectItem_Divider(ByVal divider As Divider) As Boolean
        Public MustOverride Function DeleteObjectItem_DocLocation(ByVal docLocation As DocLocation) As Boolean
        Public MustOverride Function DeleteObjectItem_Document(ByVal document As Document) As Boolean
        Public MustOverride Function DeleteObjectItem_DocumentComment(ByVal documentComment As DocumentComment) As Boolean
        Public MustOverride Function DeleteObjectItem_DocumentRel(ByVal documentRel As DocumentRel) As Boolean
        Public MustOverride Function DeleteObjectItem_DocumentSec(ByVal documentSec As DocumentSec) As Boolean
        Public MustOverride Function DeleteObjectItem_SubDivider(ByVal subDivider As SubDivider) As Boolean
        Public MustOverride Function DeleteObjectItem_DocumentSig(ByVal documentSig As DocumentSig) As Boolean
        Public MustOverride Function DeleteObjectItem_Eform(ByVal eform As Eform) As Boolean
        Public MustOverride Function DeleteObjectItem_EformData(ByVal eformData As EformData) As Boolean
        Public MustOverride Function DeleteObjectItem_EformProcess(ByVal eformProcess As EformProcess) As Boolean
        Public MustOverride Function DeleteObjectItem_EformProcessStep(ByVal eformProcessStep As EformProcessStep) As Boolean
        Public MustOverride Function DeleteObjectItem_FormCategory(ByVal formCategory As FormCategory) As Boolean
        Public MustOverride Function DeleteObjectItem_ExtendedProperty(ByVal extendedProperty As ExtendedProperty) As Boolean
        Public MustOverride Function DeleteObjectItem_ExternalDocument(ByVal externalDocument As ExternalDocument) As Boolean
        Public MustOverride Function DeleteObjectItem_ExtraData(ByVal extraData As ExtraData) As Boolean
        Public MustOverride Function DeleteObjectItem_FBSamlConfiguration(ByVal fbSamlConfig As FBSamlConfiguration) As Boolean
        Public MustOverride Function DeleteObjectItem_Field(ByVal field As Field) As Boolean
        Public MustOverride Function DeleteObjectItem_File(ByVal file As File) As Boolean
        Public MustOverride Function DeleteObjectItem_FileComment(ByVal fileComment As FileComment) As Boolean
        Public MustOverride Function DeleteObjectItem_FileRelation(ByVal fileRelation As FileRelation) As Boolean
        Public MustOverride Function DeleteObjectItem_FileSecurity(ByVal fileSecurity As FileSecurity) As Boolean
        Public MustOverride Function DeleteObjectItem_FieldSecurity(ByVal fieldSecurity As FieldSecurity) As Boolean
        Public MustOverride Function DeleteObjectItem_FormToken(ByVal formToken As FormToken) As Boolean
        Public MustOverride Function DeleteObjectItem_SecurityHeader(ByVal securityHeader As SecurityHeader) As Boolean
        Public MustOverride Function DeleteObjectItem_FormsReportStructure(ByVal formsReportStructure As FormsReportStructure) As Boolean
        Public MustOverride Function DeleteObjectItem_FormsReportStructureItem(ByVal formsReportStructureItem As FormsReportStructureItem) As Boolean
        Public MustOverride Function DeleteObjectItem_FormsReportStructureConfig(ByVal formsReportStructureConfig As FormsReportStructureConfig) As Boolean
        Public MustOverride Function DeleteObjectItem_Group(ByVal group As Group) As Boolean
        Public MustOverride Function DeleteObjectItem_Integration(ByVal integration As JalneVan.Integration.Integration) As Boolean
        Public MustOverride Function DeleteObjectItem_IntegrationResource(ByVal integrationResource As JalneVan.Integration.IntegrationResource) As Boolean
        Public MustOverride Function DeleteObjectItem_IntegrationParam(ByVal integrationParam As JalneVan.Integration.IntegrationParam) As Boolean
        Public MustOverride Function DeleteObjectItem_Label(ByVal label As ProjectLabel) As Boolean
        Public MustOverride Function DeleteObjectItem_Monitor(ByVal monitor As Monitor) As Boolean
        Public MustOverride Function DeleteObjectItem_Overlay(ByVal overlay As Overlay) As Boolean
        Public MustOverride Function DeleteObjectItem_Page(ByVal page As Page) As Boolean
        Public MustOverride Function DeleteObjectItem_Plugin(ByVal plugin As Plugin) As Boolean
        Public MustOverride Function DeleteObjectItem_ProcessRouteRevision(ByVal processRouteRevision As ProcessRouteRevision) As Boolean
        Public MustOverride Function DeleteObjectItem_Project(ByVal project As Project) As Boolean
        Public MustOverride Function DeleteObjectItem_Policy(ByVal policy As Policy) As Boolean
        Public MustOverride Function DeleteObjectItem_PolicyRule(ByVal policyRule As PolicyRule) As Boolean
        Public MustOverride Function DeleteObjectItem_Record(ByVal record As Record) As Boolean
        Public MustOverride Function DeleteObjectItem_RecordNotification(ByVal recordNotification As RecordNotification) As Boolean
        Public MustOverride Function DeleteObjectItem_Reason(ByVal reason As Reason) As Boolean
        Public MustOverride Function DeleteObjectItem_Report(ByVal report As Report) As Boolean
        Public MustOverride Function DeleteObjectItem_ReportParm(ByVal reportParm As ReportParm) As Boolean
        Public MustOverride Function DeleteObjectItem_ReportSort(ByVal reportSort As ReportSort) As Boolean
        Public MustOverride Function DeleteObjectItem_Request(ByVal request As Request) As Boolean
        Public MustOverride Function DeleteObjectItem_Route(ByVal route As Route) As Boolean
        Public MustOverride Function DeleteObjectItem_RoutedItem(ByVal routedItem As RoutedItem) As Boolean
        Public MustOverride Function DeleteObjectItem_RouteStep(ByVal routeStep As RouteStep) As Boolean
        Public MustOverride Function DeleteObjectItem_RouteStepTask(ByVal routeStepTask As RouteStepTask) As Boolean
        Public MustOverride Function DeleteObjectItem_RouteStepChecklist(ByVal routeStepChecklist As RouteStepChecklist) As Boolean
        Public MustOverride Function DeleteObjectItem_Scope(ByVal scope As Scope) As Boolean
        Public MustOverride Function DeleteObjectItem_SearchPortalAccessCode(ByVal searchPortalAccessCode As SearchPortalAccessCode) As Boolean
        Public MustOverride Function DeleteObjectItem_SearchPortalField(ByVal searchPortalField As SearchPortalField) As Boolean
        Public MustOverride Function DeleteObjectItem_Separator(ByVal separator As Separator) As Boolean
        Public MustOverride Function DeleteObjectItem_Server(ByVal server As Server) As Boolean
        Public MustOverride Function DeleteObjectItem_ServerGroup(ByVal serverGroup As ServerGroup) As Boolean
        Public MustOverride Function DeleteObjectItem_Stamp(ByVal stamp As Stamp) As Boolean
        Public MustOverride Function DeleteObjectItem_User(ByVal user As User) As Boolean
        Public MustOverride Function DeleteObjectItem_Vendor(ByVal vendor As Vendor) As Boolean
        Public MustOverride Function DeleteObjectItem_VisualReport(ByVal visualReport As VisualReport) As Boolean
        Public MustOverride Function DeleteObjectItem_Widget(ByVal widget As Widget) As Boolean
        Public MustOverride Function DeleteObjectItem_Word(ByVal word As Word) As Boolean
        ''' <summary>
        ''' Executes the given report and returns its results as a DataSet.
        ''' </summary>
        Public MustOverride Function RunReport(ByVal report As Report) As DataSet
        Public MustOverride Function DeleteObjectItem_RouteStepFieldUpdate(ByVal routeStepFieldUpdate As RouteStepFieldUpdate) As Boolean
        ''' <summary>
        ''' Restore counterparts to the File and Document deleters, each returning a Boolean.
        ''' </summary>
        Public MustOverride Function RestoreObjectItem_File(ByVal file As File) As Boolean
        Public MustOverride Function RestoreObjectItem_Document(ByVal document As Document) As Boolean
        Public MustOverride Function DeleteObjectItem_ScheduledJob(ByVal scheduledJob As ScheduledJob) As Boolean
        Public MustOverride Function DeleteObjectItem_ScheduledJobExec(ByVal scheduledJobExec As ScheduledJobExec) As Boolean
        Public MustOverride Function DeleteObjectItem_Template(ByVal template As Template) As Boolean
        Public MustOverride Function DeleteObjectItem_FBRegexPattern(ByVal regexPattern As FBRegexPattern) As Boolean
        Public MustOverride Function DeleteObjectItem_UserGridSetting(ByVal oUserGridSetting As UserGridSetting) As Boolean
        Public MustOverride Function DeleteObjectItem_UserSetting(ByVal oUserSetting As UserSetting) As Boolean
        Public MustOverride Function DeleteObjectItem_IPAddressRange(ByVal oIPAddressRange As IPAddressRange) As Boolean

#End Region

#Region "Sync Collections"

        ''' <summary>
        ''' Each sync method takes a collection plus the owning object and returns a Boolean. The
        ''' SyncCollection_Groups overloads are told apart only by the collection type and the owner
        ''' type: User, Project, Widget, Plugin, Eform, Report or FileRelation.
        ''' </summary>
        Public MustOverride Function SyncCollection_ExtendedProperties(ByVal collection As ExtendedPropertyCollection) As Boolean
        Public MustOverride Function SyncCollection_Clipboard(ByVal collection As FileCollection, ByVal user As User) As Boolean
        Public MustOverride Function SyncCollection_SubDividersClipboard(ByVal collection As SubDividerCollection, ByVal user As User) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal user As User) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal project As Project) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As SyncWidgetGroupCollection, ByVal widget As Widget) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As SyncPluginGroupCollection, ByVal plugin As Plugin) As Boolean
        Public MustOverride Function SyncCollection_FormCategories(ByVal collection As FormCategoryCollection, ByVal eform As Eform) As Boolean
        Public MustOverride Function SyncCollection_Eforms(ByVal collection As EformCollection, ByVal formCategory As FormCategory) As Boolean
        Public MustOverride Function SyncCollection_Projects(ByVal collection As ProjectCollection, ByVal group As Group) As Boolean
        Public MustOverride Function SyncCollection_Users(ByVal collection As UserCollection, ByVal group As Group) As Boolean
        Public MustOverride Function SyncCollection_EformData(ByVal collection As EformDataCollection, ByVal document As Document) As Boolean
        Public MustOverride Function SyncCollection_EformDetail(ByVal collection As EformDetailCollection, ByVal document As Document) As Boolean
        Public MustOverride Function SyncCollection_Words(ByVal collection As WordCollection, ByVal document As Document) As Boolean
        Public MustOverride Function SyncCollection_Dividers(ByVal collection As SyncGroupDividerCollection, ByVal group As Group) As Boolean
        Public MustOverride Function SyncCollection_Separators(ByVal collection As SyncGroupSeparatorCollection, ByVal group As Group) As Boolean
        Public MustOverride Function SyncCollection_ServerGroups(ByVal serverGroups As ServerGroupCollection, ByVal server As Server) As Boolean
        Public MustOverride Function SyncCollection_Servers(ByVal servers As ServerCollection, ByVal serverGroup As ServerGroup) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As EFormGroupCollection, ByVal eform As Eform) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal report As Report) As Boolean
        Public MustOverride Function SyncCollection_ChecklistCompletes(ByVal collection As RouteStepChecklistCompletes, ByVal routedItem As RoutedItem) As Boolean
        Public MustOverride Function SyncCollection_Groups(ByVal collection As SyncFileRelationGroupCollection, ByVal fileRelation As FileRelation) As Boolean

#End Region

#Region "Activity Logging"

        ''' <summary>
        ''' Activity, change and audit logging. Two overload pairs take either an array of object
        ''' IDs or a single ID, so one call can record the same action for many objects.
        ''' </summary>
        Public MustOverride Function LogObjectActivity(ByVal objectId() As Long, ByVal objectType As FBEnumerations.ObjectType, ByVal userId As Long, ByVal activityDate As Date, ByVal activityType As FBEnumerations.ObjectActivityType) As Boolean
        Public MustOverride Function LogObjectActivity(ByVal objectId() As Long, ByVal objectType As FBEnumerations.ObjectType, ByVal userId As Long, ByVal activityDate As Date, ByVal activityType As FBEnumerations.ObjectActivityType, ByVal comments As String) As Boolean
        Public MustOverride Function LogObjectChange(ByVal objectId As Long, ByVal objectType As FBEnumerations.ObjectType, ByVal userId As Long, ByVal activityType As FBEnumerations.ChangeLogType, ByVal objectProperty As String, ByVal valueOld As String, ByVal valueNew As String) As Boolean
        Public MustOverride Function LogActivityAudit(ByVal objectId() As Long, ByVal objectType As FBEnumerations.ObjectType, ByVal userId As Long, ByVal activityDate As Date, ByVal actionType As FBEnumerations.ChangeLogType, ByVal activitySource As String) As Boolean
        Public MustOverride Function LogActivityAudit(ByVal objectId As Long, ByVal objectType As FBEnumerations.ObjectType, ByVal userId As Long, ByVal activityDate As Date, ByVal actionType As FBEnumerations.ChangeLogType, ByVal activitySource As String) As Boolean

#End Region

#Region "File Copy Relationships"

        ''' <summary>
        ''' Load, delete and save operations for file copy relationships and their match and mapping
        ''' entries. They follow the same DataSet, Boolean and Long return conventions as the groups
        ''' above.
        ''' </summary>
        Public MustOverride Function GetCollection_FileCopyRelationship(ByVal fileCopyRelations As FileCopyRelationshipCollection) As DataSet
        Public MustOverride Function DeleteObjectItem_FileCopyRelationship(ByVal fileCopyRelationship As FileCopyRelationship) As Boolean
        Public MustOverride Function SaveObjectItem_FileCopyRelationship(ByVal fileCopyRelationship As FileCopyRelationship) As Long
        Public MustOverride Function GetCollection_FileCopyRelationshipMatch(ByVal fileCopyRelationshipMatch As FileCopyRelationshipMatchCollection) As DataSet
        Public MustOverride Function DeleteObjectItem_FileCopyRelationshipMatch(ByVal fileCopyRelationshipMatch As FileCopyRelationshipMatch) As Boolean
        Public MustOverride Function SaveObjectItem_FileCopyRelationshipMatch(ByVal fileCopyRelationshipMatch As FileCopyRelationshipMatch) As Long
        Public MustOverride Function GetCollection_FileCopyRelationshipMapping(ByVal fileCopyRelationshipMapping As FileCopyRelationshipMappingCollection) As DataSet
        Public MustOverride Function DeleteObjectItem_FileCopyRelationshipMapping(ByVal fileCopyRelationshipMapping As FileCopyRelationshipMapping) As Boolean
        Public MustOverride Function SaveObjectItem_FileCopyRelationshipMapping(ByVal fileCopyRelationshipMapping As FileCopyRelationshipMapping) As Long

#End Region

#Region "Log File"

        ''' <summary>
        ''' Logs free text with error number 0.
        ''' </summary>
        Protected Overridable Function WriteLog(ByVal inText As String) As Boolean
            Return WriteLog(0, inText)
        End Function

        ''' <summary>
        ''' Logs an FBException using its ErrorNumber, converted to Long, and its Message.
        ''' </summary>
        Protected Overridable Function WriteLog(ByVal fex As FBException) As Boolean
            Return WriteLog(CLng(fex.ErrorNumber), fex.Message)
        End Function

        ''' <summary>
        ''' Appends one tab-separated line: the current time in the current culture's default
        ''' format, the error number, the text, then a trailing tab and CRLF. For example, (0,
        ''' "Started") becomes the time, a tab, "0", a tab, "Started", a tab and a line break. It
        ''' returns True after a successful write and False on any exception. It also returns False,
        ''' writing nothing, when no log file is set.
        ''' </summary>
        Protected Function WriteLog(ByVal errNumber As Long, ByVal logString As String) As Boolean
            If _mLogFile <> String.Empty Then
                Try
                    ' Now.ToString depends on the thread culture, so timestamps from machines with
                    ' different regional settings look different in the same file.
                    Dim logLine As String = Now.ToString & vbTab
                    logLine = logLine & errNumber.ToString & vbTab
                    logLine = logLine & logString & vbTab
                    logLine &= vbCrLf
                    ' Append mode creates the file if it is missing and starts writing at its end.
                    ' That mode requires FileAccess.Write, which is why both are passed together.
                    Dim fs As New FileStream(_mLogFile, FileMode.Append, FileAccess.Write)
                    Dim bw As New BinaryWriter(fs)
                    ' The entry is written as raw UTF-8 bytes, with no length prefix, so the file
                    ' stays plain text.
                    bw.Write(System.Text.Encoding.UTF8.GetBytes(logLine))
                    bw.Close()
                    fs.Close()
                    WriteLog = True
                Catch ex As Exception
                    WriteLog = False
                End Try
            End If
        End Function

#End Region

#Region "Encryption"

        ''' <summary>
        ''' Delegates to FBFunctions with the provider-wide type, key and IV, so every call with the
        ''' same settings uses the same cipher parameters.
        ''' </summary>
        Protected Overridable Function EncryptData(ByVal data() As Byte) As Byte()
            Return FBFunctions.EncryptData(data, MEncType, MKey, MIv)
        End Function

        ''' <summary>
        ''' The base ignores the document and encrypts exactly like the single-argument overload. An
        ''' override can use the document to choose per-document settings.
        ''' </summary>
        Protected Overridable Function EncryptData(ByVal data() As Byte, ByVal document As Document) As Byte()
            Return FBFunctions.EncryptData(data, MEncType, MKey, MIv)
        End Function

        ''' <summary>
        ''' Reverses EncryptData using the same stored type, key and IV. Data encrypted under
        ''' different settings must be decrypted after restoring those settings.
        ''' </summary>
        Protected Overridable Function DecryptData(ByVal data() As Byte) As Byte()
            Return FBFunctions.DecryptData(data, MEncType, MKey, MIv)
        End Function

        ''' <summary>
        ''' Like the document overload of EncryptData, the base ignores the document argument.
        ''' </summary>
        Protected Overridable Function DecryptData(ByVal data() As Byte, ByVal document As Document) As Byte()
            Return FBFunctions.DecryptData(data, MEncType, MKey, MIv)
        End Function

#End Region

#Region " IDisposable Support "

        ''' <summary>
        ''' Guards Dispose so that CloseConnection runs at most once per instance.
        ''' </summary>
        Private _disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' CloseConnection runs on the first call whether or not disposing is True. The empty
            ' disposing branch is where managed-only cleanup would go.
            If Not _disposedValue Then
                If disposing Then
                End If
                CloseConnection()
            End If
            ' Set after the first pass, so repeated Dispose calls do nothing.
            Me._disposedValue = True
        End Sub

#End Region

#End Region

#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposes with disposing True, then tells the garbage collector that no finalization
            ' is needed for this object.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#Region "Get Binary Data"

        ''' <summary>
        ''' Asks the subclass for the document's primary and alternate paths and loads bytes from
        ''' the first one that exists. The result, or Nothing, goes into document.BinaryData. The
        ''' return value is the stored length or 0. Disk reads honour byteOffset and byteCount, but
        ''' S3 reads return the whole object: a 2048-byte S3 object read with offset 100 and count
        ''' 50 still yields 2048.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal document As Document, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetDocumentFileName(document, altFileName)

                document.BinaryData = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)
            Catch ex As Exception
                ' Every failure, including path resolution in the subclass, is rethrown as an
                ' FBException with Document_Load_Error and the original exception attached.
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, Nothing)
            End Try
            If Not document Is Nothing AndAlso Not document.BinaryData Is Nothing Then Return document.BinaryData.Length Else Return 0
        End Function

        ''' <summary>
        ''' Tries the primary path first and falls back to the alternate only when the primary
        ''' produced Nothing. A missing primary therefore costs one extra existence check before the
        ''' alternate is read.
        ''' </summary>
        Private Function GetBinaryData_Internal(ByVal fileName As String, ByVal altFileName As String, ByVal byteOffset As Long, ByVal byteCount As Long) As Byte()
            Dim io As New JalneVan.FBIO.Disk
            Dim rtnArray() As Byte
            rtnArray = GetBinaryData_Internal_S3Check(fileName, byteOffset, byteCount)
            If rtnArray Is Nothing Then rtnArray = GetBinaryData_Internal_S3Check(altFileName, byteOffset, byteCount)
            Return rtnArray
        End Function

        ''' <summary>
        ''' Paths starting with "S3:" in any case go to S3, all others to disk. A missing S3 object
        ''' is retried once with the path returned by FBFunctions.ReverseExtensionCasing. On disk,
        ''' File.Exists returns False for an empty path, so an unset alternate yields Nothing.
        ''' Nothing is also returned when no location holds the file.
        ''' </summary>
        Private Function GetBinaryData_Internal_S3Check(ByVal path As String, ByVal byteOffset As Long, ByVal byteCount As Long) As Byte()
            If path.ToUpper.StartsWith("S3:") Then
                If JalneVan.AWS_S3.Functions.S3Exists(path) Then
                    Return JalneVan.AWS_S3.Functions.S3GetBinaryData(path)
                Else
                    path = FBFunctions.ReverseExtensionCasing(path)
                    If JalneVan.AWS_S3.Functions.S3Exists(path) Then
                        Return JalneVan.AWS_S3.Functions.S3GetBinaryData(path)
                    End If
                End If
            Else
                If System.IO.File.Exists(path) Then
                    ' Only the disk branch passes byteOffset and byteCount, which is why the two
                    ' storage types can return different lengths for the same request.
                    Return (New JalneVan.FBIO.Disk).GetData(path, byteOffset, byteCount)
                End If
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Same load flow as the Document overload, using GetDocumentSigFileName and reporting
        ''' failures as DocumentSig_Load_Error.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal documentSig As DocumentSig, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetDocumentSigFileName(documentSig, altFileName)

                documentSig.BinaryData = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Load_Error, ex, Nothing)
            End Try
            If Not documentSig.BinaryData Is Nothing Then Return documentSig.BinaryData.Length Else Return 0
        End Function

        ''' <summary>
        ''' Same load flow for an eform, using GetEformFileName and reporting failures as
        ''' Eform_Load_Error.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal eform As Eform, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetEformFileName(eform, altFileName)

                eform.BinaryData = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Eform_Load_Error, ex, Nothing)
            End Try
            If Not eform Is Nothing AndAlso Not eform.BinaryData Is Nothing Then Return eform.BinaryData.Length Else Return 0
        End Function

        ''' <summary>
        ''' Loads overlay bytes. When the extension is "oovl" in any case and GetImageData is True,
        ''' the image form is read instead. Because both conditions are joined with And,
        ''' GetImageData is evaluated even when the extension differs.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal overlay As Overlay, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetOverlayFileName(overlay, altFileName)

                If String.Compare(overlay.Extension, "oovl", True) = 0 And overlay.GetImageData = True Then
                    ' Drops the last four characters and appends "jpg", keeping the dot: a path
                    ' ending in "7.oovl" becomes one ending in "7.jpg". A primary path shorter
                    ' than four characters makes Substring throw, which surfaces as
                    ' Overlay_Load_Error.
                    fileName = fileName.Substring(0, fileName.Length - 4) + "jpg"
                    ' The alternate is rewritten only when it is longer than four characters, so
                    ' an empty alternate stays empty and is skipped on load.
                    If altFileName.Length > 4 Then
                        altFileName = altFileName.Substring(0, altFileName.Length - 4) + "jpg"
                    End If
                End If

                overlay.BinaryData = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Load_Error, ex, Nothing)
            End Try
            If Not overlay Is Nothing AndAlso Not overlay.BinaryData Is Nothing Then Return overlay.BinaryData.Length Else Return 0
        End Function

        ''' <summary>
        ''' Loads stamp bytes and, when DateStamp is set, burns the current date and time into the
        ''' image before storing it. The stamp's BinaryData changes only when bytes were found.
        ''' Otherwise it keeps its previous content, and that old length is what gets returned.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal stamp As Stamp, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetStampFileName(stamp, altFileName)

                Dim outBytes() As Byte = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)

                If Not outBytes Is Nothing AndAlso stamp.DateStamp = True Then
                    ' A temporary Document tagged as "bmp" is used only to decode the bytes into a
                    ' Bitmap and, later, to encode the edited image back to bytes.
                    Dim d As New Document
                    d.Extension = "bmp"
                    d.BinaryData = outBytes
                    Dim b As Bitmap = d.GetBITMAP

                    ' GDI+ cannot create a Graphics object on an indexed-format image. Such images
                    ' are therefore copied onto a white 24-bit RGB canvas of the same size before
                    ' drawing, and the original bitmap is disposed.
                    If b.PixelFormat = Imaging.PixelFormat.Format1bppIndexed _
                        Or b.PixelFormat = Imaging.PixelFormat.Format4bppIndexed _
                        Or b.PixelFormat = Imaging.PixelFormat.Format8bppIndexed _
                        Or b.PixelFormat = Imaging.PixelFormat.Indexed Then
                        Dim b2 As New Bitmap(b.Width, b.Height, Imaging.PixelFormat.Format24bppRgb)
                        Dim g As Graphics = Graphics.FromImage(b2)
                        g.Clear(Color.White)
                        g.DrawImage(b, 0, 0)
                        b.Dispose()
                        b = b2
                        g.Dispose()
                    End If

                    Dim annos As New AnnotationCollection
                    Dim anno As New Annotation
                    anno.Type = FBEnumerations.AnnoType.Text
                    anno.Font = New Annotation.FBFontType("Courier", 8, FBEnumerations.AnnoFontStyle.Regular)
                    ' General date format follows the current culture, so the stamped text varies
                    ' with regional settings.
                    anno.Text = FormatDateTime(Now, Microsoft.VisualBasic.DateFormat.GeneralDate)
                    anno.Color = FBEnumerations.AnnoColor.Black
                    ' The text box sits at the left edge, 100 pixels wide and 40 high, on the
                    ' bottom 40 rows. For a 300-pixel-high image it spans rows 260 to 300. On an
                    ' image shorter than 40 pixels the top coordinate goes negative.
                    anno.Position = New Rectangle(0, b.Height - 40, 100, 40)
                    annos.Add(anno)

                    Dim g2 As Graphics = Graphics.FromImage(b)
                    ' Draws the one-item annotation collection onto the bitmap through g2. The
                    ' scale argument is 1.
                    FBImaging.DrawAnnotations(g2, annos, 1)
                    g2.Dispose()
                    ' Re-encodes the edited bitmap into the temporary document, whose BinaryData
                    ' then replaces the raw bytes read from storage.
                    d.SetBITMAP(b)
                    outBytes = d.BinaryData
                    b.Dispose()
                End If

                If Not outBytes Is Nothing Then stamp.BinaryData = outBytes
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Load_Error, ex, Nothing)
            End Try
            If Not stamp Is Nothing AndAlso Not stamp.BinaryData Is Nothing Then Return stamp.BinaryData.Length Else Return 0
        End Function

        ''' <summary>
        ''' Same load flow for a page, using GetPageFileName. Any failure is wrapped in an
        ''' FBException.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal page As Page, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetPageFileName(page, altFileName)

                page.BinaryData = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Eform_Load_Error, ex, Nothing)
            End Try
            If Not page Is Nothing AndAlso Not page.BinaryData Is Nothing Then Return page.BinaryData.Length Else Return 0
        End Function

        ''' <summary>
        ''' The bytes are stored on template.TemplateMap.Document rather than on the template
        ''' itself. Both TemplateMap and its Document must already exist, or the assignment fails
        ''' and is reported as Template_Load_Error.
        ''' </summary>
        Public Overridable Function GetBinaryData(ByVal template As Template, ByVal byteOffset As Long, ByVal byteCount As Long) As Long
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetTemplateFileName(template, altFileName)

                template.TemplateMap.Document.BinaryData = GetBinaryData_Internal(fileName, altFileName, byteOffset, byteCount)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Template_Load_Error, ex, Nothing)
            End Try
            If Not template Is Nothing AndAlso Not template.TemplateMap.Document.BinaryData Is Nothing Then Return template.TemplateMap.Document.BinaryData.Length Else Return 0
        End Function

#End Region

#Region "Save Binary Data"

        ''' <summary>
        ''' Writes document bytes to the primary path and then to the alternate path. It returns 0
        ''' right away when the document does not allow binary saves. When an alternate exists, its
        ''' write result replaces the primary's as the return value. When both writes are skipped
        ''' for eform HTML, the function returns its default of 0.
        ''' </summary>
        Public Overridable Function SaveBinaryData(ByVal document As Document, ByVal bytes() As Byte, ByVal byteOffset As Long) As Long
            If Not document.AllowSaveBinaryData Then Return 0
            Try
                Dim altFileName As String = String.Empty
                Dim fileName As String = GetDocumentFileName(document, altFileName)

                ' An empty primary path aborts the save with the resource message, wrapped below
                ' as Document_Save_Error.
                If String.IsNullOrEmpty(fileName) Then
                    Throw New Exception(My.Resources.DocLocation_Empty_ErrorMessage)
                End If

                Dim io As New JalneVan.FBIO.Disk

                ' An offset of -1 is treated as a full write from the start, the same as 0.
                If byteOffset = -1 Then
                    byteOffset = 0
                End If

                ' A full write to disk deletes the existing primary and alternate files first.
                ' Without that, a shorter new file written at offset 0 would keep the old file's
                ' tail beyond its end.
                If byteOffset = 0 AndAlso Not fileName.ToUpper.StartsWith("S3:") Then
                    If System.IO.File.Exists(fileName) Then
                        System.IO.File.Delete(fileName)
                    End If
                    If System.IO.File.Exists(altFileName) Then
                        System.IO.File.Delete(altFileName)
                    End If
                End If

                ' At offset 0, an S3 object is replaced whole by bytes. At a later offset the
                ' bytes are placed into the stored object, which is then saved whole.
                If fileName.ToUpper.StartsWith("S3:") Then
                    ' The HTML check compares the upper-cased path ending, so ".html" and ".HTM"
                    ' both match. It applies only when the document has an EformID above 0.
                    If (fileName.ToUpper.EndsWith("HTML") Or fileName.ToUpper.EndsWith("HTM")) And document.EformID > 0 Then
                        'skip save for Eform HTML so other changes to the file are not overwritten
                    ElseIf byteOffset > 0 Then
                        ' Partial S3 writes rebuild the whole object through S3MergeChunk, because
                        ' the object is saved whole every time.
                        SaveBinaryData = JalneVan.AWS_S3.Functions.S3SaveBinaryData(S3MergeChunk(fileName, bytes, byteOffset), fileName)
                    Else
                        SaveBinaryData = JalneVan.AWS_S3.Functions.S3SaveBinaryData(bytes, fileName)
                    End If
                Else
                    ' Disk writes place the bytes at byteOffset through FBIO.Disk.PutData.
                    SaveBinaryData = io.PutData(fileName, bytes, byteOffset)
                End If

                ' The alternate copy is written only when the resolver supplied a path. It follows
                ' the same S3 and disk branching and the same eform HTML skip as the primary.
                If altFileName <> String.Empty Then
                    If altFileName.ToUpper.StartsWith("S3:") Then
                        If (altFileName.ToUpper.EndsWith("HTML") Or altFileName.ToUpper.EndsWith("HTM")) And document.EformID > 0 Then
                            'skip save for Eform HTML so other changes to the file are not overwritten
                        Else
                            ' The alternate S3 object receives the bytes exactly as given, without
                            ' merging at byteOffset.
                            SaveBinaryData = JalneVan.AWS_S3.Functions.S3SaveBinaryData(bytes, altFileName)
                        End If
                    Else
                        SaveBinaryData = io.PutData(altFileName, bytes, byteOffset)
                    End If
                End If

            Catch ex As Exception
                ' Every failure, including the empty-path check and the pre-write deletions, is
                ' rethrown as Document_Save_Error with the original exception attached.
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Save_Error, ex, Nothing)
            End Try
        End Function

        ''' <summary>
        ''' Builds the full object for a partial S3 save. It reads the stored object, or starts from
        ''' an empty array if none exists, and sizes the result to the larger of the old length and
        ''' byteOffset plus the chunk length. Old bytes are copied first, then the chunk overwrites
        ''' from byteOffset. For example, 10 stored bytes with a 5-byte chunk at offset 8 give 13
        ''' bytes: old 0–7, new 8–12.
        ''' </summary>
        Private Function S3MergeChunk(ByVal path As String, ByVal bytes() As Byte, ByVal byteOffset As Long) As Byte()
            Dim existing() As Byte = Nothing
            If JalneVan.AWS_S3.Functions.S3Exists(path) Then existing = JalneVan.AWS_S3.Functions.S3GetBinaryData(path)
            If existing Is Nothing Then existing = New Byte() {}
            ' VB array bounds are upper indexes, hence the minus one. If byteOffset lies past the
            ' old end, the gap stays zero-filled: 4 stored bytes with 2 new bytes at offset 6 give
            ' 8 bytes, with positions 4 and 5 zero. Lengths above the Int32 range make CInt throw
            ' OverflowException.
            Dim merged(CInt(Math.Max(existing.Length, byteOffset + bytes.Length)) - 1) As Byte
            Array.Copy(existing, merged, existing.Length)
            Array.Copy(bytes, 0, merged, CInt(byteOffset), bytes.Length)
            Return merged
        End Function

#End Region

    End Class 'BaseData

End Namespace 'JalneVan.Data
