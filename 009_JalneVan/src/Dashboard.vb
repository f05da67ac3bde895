''' <summary>
''' Represents a saved dashboard: its name, owner, ordering, a widget ID for each of four cells
''' named by row and column, and a set of Boolean flags for which filters it uses. Each property
''' setter moves the inherited sync flag from NoChange to Edit, so any change to a loaded dashboard
''' marks it for saving, while other flag states are left alone. Save finds the owning business
''' object through the parent tree and refreshes its Dashboards collection. It refuses to save when
''' a different dashboard already has the same name.
''' </summary>
<System.Serializable()> _
Public Class Dashboard
    Inherits Base

    Private m_Name As String = String.Empty
    ''' <summary>
    ''' UserID defaults to 1 and SortOrder to 9999 until they are set or loaded.
    ''' </summary>
    Private m_UserID As Integer = 1
    Private m_IsGlobal As Boolean = False
    Private m_SortOrder As Integer = 9999
    ''' <summary>
    ''' Widget IDs start empty, so a new dashboard has no widget chosen for any cell.
    ''' </summary>
    Private m_Cell_1_1_WidgetID As String = ""
    Private m_Cell_1_2_WidgetID As String = ""
    Private m_Cell_2_1_WidgetID As String = ""
    Private m_Cell_2_2_WidgetID As String = ""
    ''' <summary>
    ''' All filter flags start False, so a new dashboard uses none of these filters.
    ''' </summary>
    Private m_Filter306090 As Boolean = False
    Private m_FilterProjectID As Boolean = False
    Private m_FilterProcessID As Boolean = False
    Private m_FilterFieldNumber As Boolean = False
    Private m_FilterNumericFieldValue As Boolean = False
    Private m_FilterFileIDForProcessID As Boolean = False
    Private m_FilterTimePeriod As Boolean = False
    Private m_FilterUserIDForProcessID As Boolean = False
    Private m_FilterStepIDForProcessID As Boolean = False
    Private m_FilterServerGroup As Boolean = False
    Private m_FilterServer As Boolean = False

    Public Property DashboardID() As Long
        Get
            ' The dashboard's ID is the inherited object ID, so setting it changes the identity
            ' that Save compares when checking for duplicate names.
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' Only NoChange is promoted to Edit; a flag already in another state, such as one set
            ' for a new object, is kept.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property UserID() As Integer
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Integer)
            ' Here the flag is updated before the assignment, unlike the two setters above; the
            ' order makes no difference to the result.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property

    Public Property IsGlobal() As Boolean
        Get
            Return m_IsGlobal
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_IsGlobal = Value
        End Set
    End Property

    Public Property SortOrder() As Integer
        Get
            Return m_SortOrder
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SortOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' The four cell properties share one pattern: store the widget ID and mark the dashboard as
    ''' edited.
    ''' </summary>
    Public Property Cell_1_1_WidgetID() As String
        Get
            Return m_Cell_1_1_WidgetID
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Cell_1_1_WidgetID = Value
        End Set
    End Property

    Public Property Cell_1_2_WidgetID() As String
        Get
            Return m_Cell_1_2_WidgetID
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Cell_1_2_WidgetID = Value
        End Set
    End Property

    Public Property Cell_2_1_WidgetID() As String
        Get
            Return m_Cell_2_1_WidgetID
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Cell_2_1_WidgetID = Value
        End Set
    End Property

    Public Property Cell_2_2_WidgetID() As String
        Get
            Return m_Cell_2_2_WidgetID
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Cell_2_2_WidgetID = Value
        End Set
    End Property

    ''' <summary>
    ''' Each filter flag below follows the same pattern and touches only its own field and the sync
    ''' flag.
    ''' </summary>
    Public Property Filter306090() As Boolean
        Get
            Return m_Filter306090
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Filter306090 = Value
        End Set
    End Property

    Public Property FilterProjectID() As Boolean
        Get
            Return m_FilterProjectID
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterProjectID = Value
        End Set
    End Property

    Public Property FilterProcessID() As Boolean
        Get
            Return m_FilterProcessID
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterProcessID = Value
        End Set
    End Property

    Public Property FilterFieldNumber() As Boolean
        Get
            Return m_FilterFieldNumber
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterFieldNumber = Value
        End Set
    End Property

    Public Property FilterNumericFieldValue() As Boolean
        Get
            Return m_FilterNumericFieldValue
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterNumericFieldValue = Value
        End Set
    End Property

    Public Property FilterFileIDForProcessID() As Boolean
        Get
            Return m_FilterFileIDForProcessID
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterFileIDForProcessID = Value
        End Set
    End Property

    Public Property FilterTimePeriod() As Boolean
        Get
            Return m_FilterTimePeriod
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterTimePeriod = Value
        End Set
    End Property

    Public Property FilterUserIDForProcessID() As Boolean
        Get
            Return m_FilterUserIDForProcessID
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterUserIDForProcessID = Value
        End Set
    End Property

    Public Property FilterStepIDForProcessID() As Boolean
        Get
            Return m_FilterStepIDForProcessID
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterStepIDForProcessID = Value
        End Set
    End Property

    Public Property FilterServerGroup() As Boolean
        Get
            Return m_FilterServerGroup
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterServerGroup = Value
        End Set
    End Property

    Public Property FilterServer() As Boolean
        Get
            Return m_FilterServer
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FilterServer = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        ' Dashboard has no child collections of its own, so only the base wiring runs.
        MyBase.WireCollections()
    End Sub


    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Dashboard
        ' Wiring runs in the constructor so a new dashboard is ready before any property is set.
        WireCollections()
    End Sub

    Public Sub New(ByVal DashboardName As String)
        m_ObjectType = FBEnumerations.ObjectType.Dashboard
        ' The name is written to the field directly, bypassing the setter, so constructing by name
        ' leaves the sync flag untouched.
        m_Name = DashboardName
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        ' Lets a dashboard display as its name wherever it is shown as text.
        Return m_Name
    End Function

    Public Overrides Function Save() As Long
        Dim Biz As Business.BaseBusiness
        ' Walks up the parent tree; a dashboard with no business ancestor cannot be checked for
        ' duplicates and is rejected.
        Biz = CType(FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)

        If Biz Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New System.Exception("Dashboard is not associated with a Business object"), Biz)
        End If

        ' Refreshes the collection first so the name check sees the current dashboards rather than
        ' a stale list.
        Biz.Dashboards.Fill()

        Dim w As Dashboard = Biz.Dashboards.FindDashboard(Me.Name)
        ' Saving goes ahead when no dashboard has this name or the match is this same dashboard;
        ' for example, saving "Sales" with ID 5 succeeds if the found "Sales" has ID 5 but throws
        ' if it has ID 7.
        If w Is Nothing OrElse w.DashboardID = Me.DashboardID Then
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Dashboard_Name_Already_Exists, New System.Exception(Me.Name & " already exists."), Biz)
        End If
    End Function

    ''' <summary>
    ''' Left empty because a dashboard has no child objects whose IDs need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
