' Holds one user group's rights and its related child collections, and records which changes are
' still pending. Each rights setter changes the inherited sync flag from NoChange to Edit. The add
' and remove helpers flag the child object instead of the group. The constructors hook the child
' collections through WireCollections, so file and field security entries added later pick up this
' group's ID, and UpdateChildIDs repeats that assignment after a save has settled the ID. Save
' needs a Business object above the group in its parent tree, stamps the audit fields, and refuses
' a name already held by a different group.
Imports JalneVan.Business
Imports System.Xml.Serialization


<Serializable()>
Public Class Group
    Inherits Base

#Region " Class Member Declarations "
    ''' <summary>
    ''' Starts as an empty string, so ToString and IsSysAdminGroup have a value to work with before
    ''' any name is assigned.
    ''' </summary>
    Private m_Name As String = ""
    ''' <summary>
    ''' The Boolean rights declared here all start False, so a newly constructed group grants
    ''' nothing until each right is switched on through its property.
    ''' </summary>
    Private m_DataManager As Boolean = False
    Private m_IntegrationKit As Boolean = False
    Private m_Mass As Boolean = False
    Private m_ProjectAdmin As Boolean = False
    Private m_Reporting As Boolean = False
    Private m_WorkFlowInit As Boolean = False
    Private m_WorkFlowManage As Boolean = False
    Private m_WorkflowAssignmentManagement As Boolean = False
    Private m_WorkFlowReporting As Boolean = False
    Private m_AddAndSaveAnnotations As Boolean = False
    ''' <summary>
    ''' This right is an enumeration value rather than a Boolean, so it can hold more than two
    ''' levels; a new group starts at None.
    ''' </summary>
    Private m_EditAndDeleteAnnotations As FBEnumerations.Group.EditDeleteAnnotationRights = FBEnumerations.Group.EditDeleteAnnotationRights.None
    Private m_BurnInAnnotations As Boolean = False
    Private m_AllowTemporaryAnnotations As Boolean = False
    Private m_ShowHideAnnotations As Boolean = False
    Private m_DocDelete As Boolean = False
    Private m_DocRecycle As Boolean = False
    Private m_DocEdit As Boolean = False
    Private m_DocExport As Boolean = False
    Private m_DocPrint As Boolean = False
    Private m_DocSecure As Boolean = False
    Private m_DocSend As Boolean = False
    Private m_DocSign As Boolean = False
    Private m_DocUnsecure As Boolean = False
    Private m_DocView As Boolean = False
    Private m_DocEditOCR As Boolean = False
    Private m_DocManageUnindexed As Boolean = False
    Private m_QCFiles As Boolean = False
    Private m_FileDelete As Boolean = False
    Private m_FileRecycle As Boolean = False
    Private m_FileEdit As Boolean = False
    Private m_FileEntry As Boolean = False
    Private m_FileTracking As Boolean = False
    Private m_FileTransfer As Boolean = False
    Private m_FileSearch As Boolean = False
    ''' <summary>
    ''' Kept as a plain Integer even though it is seeded from the StatusFlag enumeration, so the
    ''' Status property stores any integer without checking it against that enumeration.
    ''' </summary>
    Private m_Status As Integer = FBEnumerations.Group.StatusFlag.IsActive
    ''' <summary>
    ''' The initial value is converted from a string literal when the object is created; Save
    ''' replaces it with the current time before calling the base save.
    ''' </summary>
    Private m_LastUpdated As Date = "1/1/1990"
    ''' <summary>
    ''' Holds the UserID of the Business object's logged-in user, written by Save; it stays zero
    ''' until the first save.
    ''' </summary>
    Private m_LastUpdatedBy As Long = 0
    Private m_AddNewFilesToClipboard As Boolean = False
    Private m_AccessServerTemplates As Boolean = False
    Private m_SaveTemplatesToServer As Boolean = False
    ''' <summary>
    ''' Has no initializer, so a new group starts at the enumeration's zero-valued default until the
    ''' property is set.
    ''' </summary>
    Private m_DisplayIndexingQueueDocs As FBEnumerations.IndexingQueueDocs
    Private _lockingRights As Boolean = False
    Private _documentShareExternally As Boolean = False
    Private _fileShareExternally As Boolean = False
    Private m_GroupAdmin As Boolean = False


    ''' <summary>
    ''' Marked NonSerialized, so binary serialization skips this collection. The formatter runs
    ''' neither field initializers nor constructors, so after binary deserialization the field stays
    ''' Nothing until a collection is assigned through the setter.
    ''' </summary>
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Dividers As New SyncGroupDividerCollection
    ''' <summary>
    ''' The field and file security collections carry no NonSerialized attribute, so they are
    ''' serialized together with the group's own settings, unlike the Sync collections around them.
    ''' </summary>
    Private m_FieldSecurities As New FieldSecurityCollection
    Private m_FileSecurities As New FileSecurityCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Projects As New SyncGroupProjectCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Separators As New SyncGroupSeparatorCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Users As New SyncGroupUserCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Reports As New SyncGroupReportCollection

#End Region

#Region " Class Property Declarations "

    ''' <summary>
    ''' None of the collection setters touches the sync flag, so swapping a whole collection does
    ''' not by itself mark the group as edited.
    ''' </summary>
    <XmlIgnore()>
    Public Property Dividers() As SyncGroupDividerCollection
        Get
            Return m_Dividers
        End Get
        Set(ByVal value As SyncGroupDividerCollection)
            m_Dividers = value
        End Set
    End Property
    ''' <summary>
    ''' A collection assigned here is not subscribed to Items_ItemAdded until WireCollections runs
    ''' again, so entries added to it afterwards do not automatically receive this group's ID.
    ''' </summary>
    Public Property FileSecurities() As FileSecurityCollection
        Get
            Return m_FileSecurities
        End Get
        Set(ByVal value As FileSecurityCollection)
            m_FileSecurities = value
        End Set
    End Property
    Public Property FieldSecurities() As FieldSecurityCollection
        Get
            Return m_FieldSecurities
        End Get
        Set(ByVal value As FieldSecurityCollection)
            m_FieldSecurities = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Projects() As SyncGroupProjectCollection
        Get
            Return m_Projects
        End Get
        Set(ByVal Value As SyncGroupProjectCollection)
            m_Projects = Value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Reports() As SyncGroupReportCollection
        Get
            Return m_Reports
        End Get
        Set(ByVal Value As SyncGroupReportCollection)
            m_Reports = Value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Separators() As SyncGroupSeparatorCollection
        Get
            Return m_Separators
        End Get
        Set(ByVal Value As SyncGroupSeparatorCollection)
            m_Separators = Value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Users() As SyncGroupUserCollection
        Get
            Return m_Users
        End Get
        Set(ByVal Value As SyncGroupUserCollection)
            m_Users = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inherited object ID directly. Writing it marks the group edited, and
    ''' UpdateChildIDs later copies the ID into the security children.
    ''' </summary>
    Public Property GroupID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange is promoted to Edit, so a group already flagged Add or Delete keeps
            ' that flag. For example, a new group flagged Add whose name is then changed stays
            ' flagged Add.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            ' The name is stored as CleanupString returns it, not as given; the GroupName
            ' constructor stores its argument without this step.
            m_Name = CleanupString(Value)
        End Set
    End Property
    Public Property DataManager() As Boolean
        Get
            Return m_DataManager
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DataManager = Value
        End Set
    End Property
    Public Property IntegrationKit() As Boolean
        Get
            Return m_IntegrationKit
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_IntegrationKit = Value
        End Set
    End Property
    Public Property Mass() As Boolean
        Get
            Return m_Mass
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Mass = Value
        End Set
    End Property
    Public Property ProjectAdmin() As Boolean
        Get
            Return m_ProjectAdmin
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProjectAdmin = Value
        End Set
    End Property
    Public Property Reporting() As Boolean
        Get
            Return m_Reporting
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Reporting = Value
        End Set
    End Property
    Public Property WorkFlowInit() As Boolean
        Get
            Return m_WorkFlowInit
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_WorkFlowInit = Value
        End Set
    End Property
    Public Property WorkFlowManage() As Boolean
        Get
            Return m_WorkFlowManage
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_WorkFlowManage = Value
        End Set
    End Property
    Public Property WorkflowAssignmentManagement() As Boolean
        Get
            Return m_WorkflowAssignmentManagement
        End Get
        Set(ByVal value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_WorkflowAssignmentManagement = value
        End Set
    End Property
    Public Property WorkFlowReporting() As Boolean
        Get
            Return m_WorkFlowReporting
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_WorkFlowReporting = Value
        End Set
    End Property
    Public Property AddAndSaveAnnotations() As Boolean
        Get
            Return m_AddAndSaveAnnotations
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AddAndSaveAnnotations = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses an enumeration value instead of a Boolean, but marks the group edited the same way the
    ''' Boolean rights do.
    ''' </summary>
    Public Property EditAndDeleteAnnotations() As FBEnumerations.Group.EditDeleteAnnotationRights
        Get
            Return m_EditAndDeleteAnnotations
        End Get
        Set(ByVal Value As FBEnumerations.Group.EditDeleteAnnotationRights)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_EditAndDeleteAnnotations = Value
        End Set
    End Property
    Public Property BurnInAnnotations() As Boolean
        Get
            Return m_BurnInAnnotations
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_BurnInAnnotations = Value
        End Set
    End Property
    Public Property AllowTemporaryAnnotations() As Boolean
        Get
            Return m_AllowTemporaryAnnotations
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AllowTemporaryAnnotations = Value
        End Set
    End Property
    Public Property ShowHideAnnotations() As Boolean
        Get
            Return m_ShowHideAnnotations
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ShowHideAnnotations = Value
        End Set
    End Property
    Public Property DocDelete() As Boolean
        Get
            Return m_DocDelete
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocDelete = Value
        End Set
    End Property
    Public Property DocRecycle() As Boolean
        Get
            Return m_DocRecycle
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocRecycle = Value
        End Set
    End Property
    Public Property DocEdit() As Boolean
        Get
            Return m_DocEdit
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocEdit = Value
        End Set
    End Property
    Public Property DocEditOCR() As Boolean
        Get
            Return m_DocEditOCR
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocEditOCR = Value
        End Set
    End Property
    Public Property DocManageUnindexed() As Boolean
        Get
            Return m_DocManageUnindexed
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocManageUnindexed = Value
        End Set
    End Property
    Public Property DocExport() As Boolean
        Get
            Return m_DocExport
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocExport = Value
        End Set
    End Property
    Public Property DocPrint() As Boolean
        Get
            Return m_DocPrint
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocPrint = Value
        End Set
    End Property
    Public Property DocSecure() As Boolean
        Get
            Return m_DocSecure
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocSecure = Value
        End Set
    End Property
    Public Property DocSend() As Boolean
        Get
            Return m_DocSend
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocSend = Value
        End Set
    End Property
    Public Property DocSign() As Boolean
        Get
            Return m_DocSign
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocSign = Value
        End Set
    End Property
    Public Property DocUnsecure() As Boolean
        Get
            Return m_DocUnsecure
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocUnsecure = Value
        End Set
    End Property
    Public Property DocView() As Boolean
        Get
            Return m_DocView
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocView = Value
        End Set
    End Property
    Public Property FileDelete() As Boolean
        Get
            Return m_FileDelete
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileDelete = Value
        End Set
    End Property
    Public Property FileRecycle() As Boolean
        Get
            Return m_FileRecycle
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileRecycle = Value
        End Set
    End Property
    Public Property FileEdit() As Boolean
        Get
            Return m_FileEdit
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileEdit = Value
        End Set
    End Property
    Public Property FileEntry() As Boolean
        Get
            Return m_FileEntry
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileEntry = Value
        End Set
    End Property
    Public Property FileTracking() As Boolean
        Get
            Return m_FileTracking
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileTracking = Value
        End Set
    End Property
    Public Property FileTransfer() As Boolean
        Get
            Return m_FileTransfer
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileTransfer = Value
        End Set
    End Property
    Public Property FileSearch() As Boolean
        Get
            Return m_FileSearch
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileSearch = Value
        End Set
    End Property
    Public Property AddNewFilesToClipboard() As Boolean
        Get
            Return m_AddNewFilesToClipboard
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AddNewFilesToClipboard = Value
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is accepted and stored as is; nothing limits it to the values defined in
    ''' StatusFlag.
    ''' </summary>
    Public Property Status() As Integer
        Get
            Return m_Status
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = Value
        End Set
    End Property
    ''' <summary>
    ''' Neither audit setter touches the sync flag, so assigning LastUpdated or LastUpdatedBy alone
    ''' leaves an unchanged group at NoChange.
    ''' </summary>
    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            m_LastUpdated = Value
        End Set
    End Property
    Public Property LastUpdatedBy() As Long
        Get
            Return m_LastUpdatedBy
        End Get
        Set(ByVal Value As Long)
            m_LastUpdatedBy = Value
        End Set
    End Property
    Public Property SaveTemplatesToServer() As Boolean
        Get
            Return m_SaveTemplatesToServer
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SaveTemplatesToServer = Value
        End Set
    End Property
    Public Property AccessServerTemplates() As Boolean
        Get
            Return m_AccessServerTemplates
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AccessServerTemplates = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the neighbouring settings, this setter does not mark the group edited, so changing
    ''' only this value leaves the sync flag at NoChange.
    ''' </summary>
    Public Property DisplayIndexingQueueDocs() As FBEnumerations.IndexingQueueDocs
        Get
            Return m_DisplayIndexingQueueDocs
        End Get
        Set(ByVal Value As FBEnumerations.IndexingQueueDocs)
            m_DisplayIndexingQueueDocs = Value
        End Set
    End Property
    Public Property QCFiles() As Boolean
        Get
            Return m_QCFiles
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_QCFiles = Value
        End Set
    End Property
    Public Property LockingRights() As Boolean
        Get
            Return _lockingRights
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _lockingRights = Value
        End Set
    End Property
    Public Property GroupAdmin() As Boolean
        Get
            Return m_GroupAdmin
        End Get
        Set(ByVal value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_GroupAdmin = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares the upper-cased stored name with SYSADMIN, so a group named SysAdmin qualifies
    ''' while one named SysAdmins does not.
    ''' </summary>
    Public ReadOnly Property IsSysAdminGroup As Boolean
        Get
            Return m_Name.ToUpper.Equals("SYSADMIN")
        End Get
    End Property

    Public Property DocumentShareExternally As Boolean
        Get
            Return _documentShareExternally
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _documentShareExternally = Value
        End Set
    End Property

    Public Property FileShareExternally As Boolean
        Get
            Return _fileShareExternally
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            _fileShareExternally = Value
        End Set
    End Property
#End Region

#Region " Overrides "
    ''' <summary>
    ''' Hooks every child collection through the inherited WireCollection helper, then subscribes
    ''' Items_ItemAdded on the two security collections so their new entries take this group's ID,
    ''' and finally lets the base class run its own wiring.
    ''' </summary>
    Friend Overrides Sub WireCollections()

        WireCollection(Me.Dividers)
        WireCollection(Me.Projects)
        WireCollection(Me.FileSecurities)
        WireCollection(Me.FieldSecurities)
        WireCollection(Me.Separators)
        WireCollection(Me.Users)
        WireCollection(Me.Reports)

        'UnWire
        RemoveHandler FieldSecurities.ItemAdded, AddressOf Me.Items_ItemAdded
        RemoveHandler FileSecurities.ItemAdded, AddressOf Me.Items_ItemAdded

        'Wire
        AddHandler FieldSecurities.ItemAdded, AddressOf Me.Items_ItemAdded
        ' The handler was detached just above, so each security collection keeps exactly one
        ' subscription even when WireCollections runs more than once. In VB, RemoveHandler does
        ' nothing when the handler is not attached, so the first call is harmless too.
        AddHandler FileSecurities.ItemAdded, AddressOf Me.Items_ItemAdded

        MyBase.WireCollections()

    End Sub
#End Region

#Region " Constructor/Destructor "
    ''' <summary>
    ''' Default constructor identifies the object type and sets the status flag to default to active
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Group
        ' The child collections already exist at this point because VB runs field initializers
        ' before the constructor body, so WireCollections does not meet a Nothing collection on a
        ' freshly constructed group.
        WireCollections()
        m_Status = FBEnumerations.Group.StatusFlag.IsActive
    End Sub

    Public Sub New(ByVal GroupName As String)
        m_ObjectType = FBEnumerations.ObjectType.Group
        ' Writes the field directly instead of going through the Name setter, so the name skips
        ' CleanupString and the sync flag is left as it is.
        m_Name = GroupName
        WireCollections()
        m_Status = FBEnumerations.Group.StatusFlag.IsActive
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Overrides default implementation of ToString
    ''' </summary>
    Public Overrides Function ToString() As String
        ' String conversions and displays of the group show its stored name; a group that was
        ' never named shows as an empty string.
        Return m_Name
    End Function

    ''' <summary>
    ''' Adds a user to the this group, but does not save to database
    ''' </summary>
    ''' <param name="User">User being added to this group</param>
    Public Sub AddUser(User As User)
        ' Membership is recorded in two places: the user joins the Users collection, and the user
        ' object itself is flagged Add to mark a pending membership. The group's own sync flag
        ' does not change here.
        Users.Add(User)
        User.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
    End Sub

    ''' <summary>
    ''' Removes a user from the this group, but does not save to database
    ''' </summary>
    ''' <param name="User">User being removed from this group</param>
    Public Sub RemoveUser(User As User)
        ' Only the user's flag changes; the user stays in the Users collection. For example, after
        ' AddUser(u) and then RemoveUser(u), u is still listed in Users but carries the Delete
        ' flag.
        User.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
    End Sub

    ''' <summary>
    ''' Adds a project to the this group, but does not save to database
    ''' </summary>
    ''' <param name="Project">Project being added to this group</param>
    ''' <returns>Currently unused portion of method returns false</returns>
    Public Function AddProject(Project As Project) As Boolean
        Projects.Add(Project)
        ' The project object, not the group, carries the Add flag, so the group's own sync flag is
        ' unchanged by this call.
        Project.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
    End Function

    ''' <summary>
    ''' Removes a project from the this group, but does not save to database
    ''' </summary>
    ''' <param name="Project">Project being removed from this group</param>
    Public Sub RemoveProject(Project As Project)
        ' As with RemoveUser, the project stays in Projects and only its own flag becomes Delete.
        Project.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
    End Sub

    ''' <summary>
    ''' Adds a report to the this group, but does not save to database
    ''' </summary>
    ''' <param name="Report">Report being added to this group</param>
    ''' <returns>Currently unused portion of method returns false</returns>
    Public Function AddReport(Report As Report) As Boolean
        Reports.Add(Report)
        Report.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
    End Function

    ''' <summary>
    ''' Removes a report from the this group, but does not save to database
    ''' </summary>
    ''' <param name="Report">Report being removed from this group</param>
    Public Sub RemoveReport(Report As Report)
        ' Reports follow the same rule: the report remains in Reports and only its flag becomes
        ' Delete.
        Report.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
    End Sub

    Public Overrides Function Save() As Long
        ' Looks up an ancestor of type Business; a group that is not attached under one cannot be
        ' saved and raises Business_Object_Not_In_Parent_Tree.
        Dim parentBusiness As BaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), BaseBusiness)
        If parentBusiness Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree,
                                                                New Exception("Group is not associated with a Business object"),
                                                                parentBusiness)
        ' The audit fields are stamped before the duplicate-name check, so a save that fails on a
        ' duplicate name still leaves LastUpdated and LastUpdatedBy changed in memory. They are
        ' written to the fields directly, so the sync flag is untouched.
        m_LastUpdated = DateAndTime.Now()
        m_LastUpdatedBy = parentBusiness.LoggedInUser.UserID
        ' The Groups collection is taken from the Business object and filled before FindGroup
        ' searches it by this group's current name.
        Dim groups As GroupCollection = CType(parentBusiness.MakeObjectItem("Groups", parentBusiness), GroupCollection)
        groups.Fill()
        Dim existsCheck As Group = groups.FindGroup(Me.Name)
        ' A match is accepted when it is this same group, so an existing group can be saved again
        ' without renaming. Example: saving group 7 named Scanning while the filled list holds
        ' Scanning with ID 7 goes on to MyBase.Save; if that Scanning had ID 12,
        ' Group_Name_Already_Exists is thrown.
        If (existsCheck Is Nothing) OrElse (existsCheck.GroupID = Me.GroupID) Then
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Name_Already_Exists,
                                     New Exception(Me.Name() & " already exists."),
                                     parentBusiness)
        End If
    End Function
    ''' <summary>
    ''' Updates child objects, called from the Business object after a Save, Dirty can then be reset.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        ' Only security children whose GroupID differs are reassigned, so children that already
        ' carry this ID are not written to. The Sync collections are not visited here.
        For Each fileSecurity As FileSecurity In Me.FileSecurities
            If fileSecurity.GroupID <> Me.ID Then
                fileSecurity.GroupID = Me.ID
            End If
        Next
        For Each fieldSecurity As FieldSecurity In Me.FieldSecurities
            If fieldSecurity.GroupID <> Me.ID Then
                fieldSecurity.GroupID = Me.ID
            End If
        Next
    End Sub

    ''' <summary>
    ''' Helper method for new objects added to a collection.
    ''' </summary>
    ''' <param name="NewObject">Object being added to collection</param>
    ''' <param name="Cancel">Indicates whether object should be added to collection or not</param>
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        ' Cancel is never set, so every added object is accepted, and objects of other types pass
        ' through unchanged. The ID copied is m_ObjectID as it stands at the moment of adding, so
        ' entries added before the group's ID is settled are corrected later by UpdateChildIDs.
        If TypeOf NewObject Is FileSecurity Then
            CType(NewObject, FileSecurity).GroupID = m_ObjectID
        ElseIf TypeOf NewObject Is FieldSecurity Then
            CType(NewObject, FieldSecurity).GroupID = m_ObjectID
        End If
    End Sub
#End Region

End Class
