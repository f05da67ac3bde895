' Holds one workflow route's settings as a business object that tracks whether it has been edited,
' together with three child collections: route steps, routed items and revisions. The constructor
' creates the collections and wires them so that any step or revision added to them is stamped
' with this route's ID. UpdateChildIDs re-stamps the steps once the route's ID is settled. Most
' identity and naming setters move the sync flag from NoChange to Edit, while the scheduling,
' parent-route, email and delegation setters do not. Save first finds the owning business object
' and project, then rejects a name already used by a different route in that project before saving
' through the base class.
Imports Core.Models.Enums

<Serializable()> _
Public Class Route
    Inherits Base

#Region " Members "
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_ProcessID As Long = 0
    Private m_Hidden As Boolean = False
    ''' <summary>
    ''' A new route is Regular by default, while its parent-route type starts as Unknown.
    ''' </summary>
    Private m_RouteType As FBEnumerations.RouteType = FBEnumerations.RouteType.Regular
    Private m_BusinessDays As Boolean = False
    Private m_DisplayName As String = String.Empty
    Private m_Scheduled As Boolean = False
    Private m_NextRunDate As String = String.Empty
    Private m_LastRunDate As String = String.Empty
    Private m_ParentRouteID As Long
    ''' <summary>
    ''' No initializer, so ParentRouteName starts as Nothing rather than an empty string like the
    ''' other string fields, and ParentRouteID starts at 0.
    ''' </summary>
    Private m_ParentRouteName As String
    Private m_ParentRouteType As FBEnumerations.RouteType = FBEnumerations.RouteType.Unknown
    Private m_ExceptionStepUserID As Long = 0
    Private m_WorkflowFromEmail As String = String.Empty
    Private m_Delegation As Boolean = False

    ''' <summary>
    ''' The three child collections are left out of binary and XML serialization. After binary
    ''' deserialization, which does not run the constructor, they are Nothing until assigned again.
    ''' </summary>
    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_RouteSteps As RouteStepCollection

    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_RoutedItems As RoutedItemCollection

    <NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_Revisions As ProcessRouteRevisionCollection
#End Region

#Region " Properties "
    <System.Xml.Serialization.XmlIgnore()>
    Public Property RouteSteps As RouteStepCollection
        Get
            Return m_RouteSteps
        End Get
        Set(ByVal value As RouteStepCollection)
            m_RouteSteps = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()>
    Public Property RoutedItems As RoutedItemCollection
        Get
            Return m_RoutedItems
        End Get
        Set(ByVal value As RoutedItemCollection)
            m_RoutedItems = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()>
    Public Property Revisions As ProcessRouteRevisionCollection
        Get
            Return m_Revisions
        End Get
        Set(ByVal value As ProcessRouteRevisionCollection)
            m_Revisions = value
        End Set
    End Property

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal value As Long)
            ' Only a NoChange flag is promoted to Edit, so any other state already on the object
            ' is kept; every setter below that repeats this line follows the same rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProjectID = value
        End Set
    End Property

    ''' <summary>
    ''' The route ID lives in the base object's ID field, the same value Items_ItemAdded stamps onto
    ''' new steps and revisions.
    ''' </summary>
    Public Property RouteID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = CleanupString(value)
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = CleanupString(value)
        End Set
    End Property

    Public Property ProcessID() As Long
        Get
            Return m_ProcessID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProcessID = value
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return m_Hidden
        End Get
        Set(ByVal value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Hidden = value
        End Set
    End Property

    Public Property RouteType() As FBEnumerations.RouteType
        Get
            Return m_RouteType
        End Get
        Set(ByVal value As FBEnumerations.RouteType)
            ' Unlike ProjectID or Name, this setter leaves the sync flag alone, as do the
            ' scheduling, parent-route, email and delegation setters, so changing only these does
            ' not mark the route edited.
            m_RouteType = value
        End Set
    End Property

    Public ReadOnly Property IsAutomationProcess As Boolean
        Get
            Select Case m_RouteType
                ' Case A To B matches every enum value whose underlying number lies between
                ' GlobalSearch and RecordsDestruction inclusive, so a member placed inside that
                ' range also counts as automation.
                Case FBEnumerations.RouteType.GlobalSearch To FBEnumerations.RouteType.RecordsDestruction
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public Property BusinessDays() As Boolean
        Get
            Return m_BusinessDays
        End Get
        Set(ByVal value As Boolean)
            m_BusinessDays = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            ' A null or empty display name falls back to Name, so a route named "Invoices" with no
            ' display name reports "Invoices".
            If String.IsNullOrEmpty(m_DisplayName) Then
                Return Name
            Else
                Return m_DisplayName
            End If
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DisplayName = value
        End Set
    End Property

    Public Property Scheduled() As Boolean
        Get
            Return m_Scheduled
        End Get
        Set(ByVal value As Boolean)
            m_Scheduled = value
        End Set
    End Property

    Public Property NextRunDate() As String
        Get
            Return m_NextRunDate
        End Get
        Set(ByVal value As String)
            m_NextRunDate = value
        End Set
    End Property

    Public Property LastRunDate() As String
        Get
            Return m_LastRunDate
        End Get
        Set(ByVal value As String)
            m_LastRunDate = value
        End Set
    End Property

    Public Property ParentRouteID() As Long
        Get
            Return m_ParentRouteID
        End Get
        Set(ByVal value As Long)
            m_ParentRouteID = value
        End Set
    End Property


    Public Property ParentRouteName() As String
        Get
            Return m_ParentRouteName
        End Get
        Set(ByVal value As String)
            m_ParentRouteName = value
        End Set
    End Property

    Public Property ParentRouteType() As FBEnumerations.RouteType
        Get
            Return m_ParentRouteType
        End Get
        Set(ByVal value As FBEnumerations.RouteType)
            m_ParentRouteType = value
        End Set
    End Property

    Public Property ExceptionStepUserID() As Long
        Get
            Return m_ExceptionStepUserID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ExceptionStepUserID = value
        End Set
    End Property
    ''' <summary>
    ''' Auto-implemented and not tied to the sync flag; Populate fills it from the IsExceptionGroup
    ''' column.
    ''' </summary>
    Public Property IsExceptionGroup As Boolean
    Public Property WorkflowFromEmail() As String
        Get
            Return m_WorkflowFromEmail
        End Get
        Set(ByVal value As String)
            m_WorkflowFromEmail = value
        End Set
    End Property

    Public Property Delegation() As Boolean
        Get
            Return m_Delegation
        End Get
        Set(ByVal value As Boolean)
            m_Delegation = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Re-attaches the child collections to this object and hooks their ItemAdded events to
    ''' Items_ItemAdded. Each handler is removed before it is added, so calling this again does not
    ''' leave the same handler attached twice. All three properties are dereferenced, so they must
    ''' already be set, as the constructor ensures.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollection(RouteSteps)
        MyBase.WireCollection(RoutedItems)
        MyBase.WireCollection(Revisions)
        RemoveHandler RouteSteps.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Revisions.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RouteSteps.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Revisions.ItemAdded, AddressOf Items_ItemAdded
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' The collections are created before WireCollections because that method dereferences each of
    ''' them.
    ''' </summary>
    Sub New()
        MyBase.New()
        RouteSteps = New RouteStepCollection
        RoutedItems = New RoutedItemCollection
        Revisions = New ProcessRouteRevisionCollection
        m_ObjectType = FBEnumerations.ObjectType.Route
        WireCollections()
    End Sub

    Overrides Function ToString() As String
        ' Process routes show the raw display-name field, without the fallback to Name that the
        ' DisplayName property gives; every other type shows Name.
        If m_RouteType = FBEnumerations.RouteType.Process Then
            Return m_DisplayName
        Else
            Return m_Name
        End If
    End Function

    Overrides Function Save() As Long
        Dim OldRoute As Route

        'This method overrides the base Save method
        Dim biz As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
        ' Without a business object the project's routes cannot be loaded for the name check, so
        ' the save stops here.
        If biz Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), biz)
        End If

        'Check if any parent exists
        Dim ParentProject As Project
        ' FindParent may throw when no project is in the tree; both that case and a Nothing result
        ' fall back to asking the business object through MakeBaseObjectParent.
        Try
            'Try to find Project in current parent
            ParentProject = FindParent(FBEnumerations.ObjectType.Project)

        Catch ex As Exception
            'This Route does not have a project parent. Let's try to set one
            ParentProject = biz.MakeBaseObjectParent(Me)
        End Try
        If ParentProject Is Nothing Then ParentProject = biz.MakeBaseObjectParent(Me)
        If ParentProject Is Nothing Then
            'If the code gets here, there is no project. So we'll get out
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Route is not associated with a Project object"), biz)
        End If

        'Check if a route with this name already exists.
        Dim Routes As RouteCollection = biz.MakeObjectItem("Routes", ParentProject)
        ' The name check runs against freshly loaded routes. RouteCollection.Fill narrows the
        ' query to a project ID when the collection's parent is a Project.
        Routes.Fill()
        OldRoute = Routes.FindRoute(Name)

        ' The lookup ignores case and compares only the first match. If route 7 is named
        ' "Invoices", saving a route with RouteID 0 named "INVOICES" throws, while re-saving route
        ' 7 itself passes.
        If OldRoute Is Nothing OrElse OldRoute.RouteID = RouteID Then
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Route_Name_Already_Exists, New Exception(Name & " already exists."), biz)
        End If

    End Function

    ''' <summary>
    ''' Only route steps are re-stamped here; routed items and revisions keep the IDs they already
    ''' hold.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        'there are a few items that must be updated after the parent object is saved. This method is used to do this
        'make sure the parent ID for all child objects is the same as this objects id
        For Each rs As RouteStep In RouteSteps
            ' The comparison leaves steps that already carry this route's ID untouched.
            If Not rs.RouteID = ID Then
                rs.RouteID = ID
            End If
        Next
    End Sub

#End Region

#Region " Hidden Methods "

    ''' <summary>
    ''' Runs when a child collection raises ItemAdded. Steps and revisions take whatever ID the
    ''' route holds at that moment, and only steps are corrected later by UpdateChildIDs. Routed
    ''' items are not stamped, and Cancel is never set, so this handler never blocks an add.
    ''' </summary>
    Private Sub Items_ItemAdded(NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is RouteStep Then
            CType(NewObject, RouteStep).RouteID = m_ObjectID

        ElseIf TypeOf NewObject Is ProcessRouteRevision Then
            CType(NewObject, ProcessRouteRevision).RouteID = m_ObjectID
        End If

    End Sub

#End Region

End Class
