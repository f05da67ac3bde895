' Describes one checklist item of a route step: an optional task link, a name, a description, a
' required flag, an order and creation data, with its own ID kept in the inherited object ID. Save
' is where the logic lives. It finds the business object and the owning RouteStep among the
' parents, and builds the parent chain through the business object when the lookup throws. It then
' loads that step's checklist collection and refuses to save when a different item already uses
' the same name. Every setter promotes a NoChange object to Edit except IsStepCheckList.
Imports JalneVan.FBEnumerations
Imports JalneVan.Filter
Imports JalneVan.Business
<Serializable()> _
Public Class RouteStepChecklist
    Inherits JalneVan.Base
#Region "Private Variables"
    ''' <summary>
    ''' ID of the RouteStep that owns this item.
    ''' </summary>
    Private m_RouteStepID As Long = 0
    ''' <summary>
    ''' Link to a task of the route step; stays zero until set.
    ''' </summary>
    Private m_RouteStepTaskID As Long = 0
    Private m_Name As String = String.Empty
    Private m_Description As String = String.Empty
    Private m_Required As Boolean = False
    ''' <summary>
    ''' Position of this item among the step's checklist items.
    ''' </summary>
    Private m_ChecklistOrder As Long = 0
    ''' <summary>
    ''' Default creation time, kept until it is loaded or set.
    ''' </summary>
    Private m_CreatedTime As Date = Date.Parse("1/1/1990 00:00:00")
    Private m_CreatedBy As Long = 0
    ''' <summary>
    ''' This flag is not sync-tracked, because its setter does not promote the object to Edit.
    ''' </summary>
    Private m_IsStepCheckList As Boolean = False

#End Region

#Region "Object Specific Properties"
    ''*************************************************************************************************************
    '' Property : RouteStepChecklistID
    '' Purpose  : Object ID Accessor.
    ''*************************************************************************************************************
    Public Property RouteStepChecklistID() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' Kept in the inherited m_ObjectID. Save compares this value with the found item's ID
            ' to tell this item apart from a different one with the same name.
            m_ObjectID = value
        End Set
        Get
            Return m_ObjectID
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : RouteStepID
    '' Purpose  : Parent RouteStepID Accessor.
    ''*************************************************************************************************************
    Public Property RouteStepID() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_RouteStepID = value
        End Set
        Get
            Return m_RouteStepID
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : RouteStepTaskID
    '' Purpose  : Parent RouteStepTask Accessor.
    ''*************************************************************************************************************
    Public Property RouteStepTaskID() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_RouteStepTaskID = value
        End Set
        Get
            Return m_RouteStepTaskID
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : ChecklistOrder
    '' Purpose  : Order of Execution
    ''*************************************************************************************************************
    Public Property ChecklistOrder() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_ChecklistOrder = value
        End Set
        Get
            Return m_ChecklistOrder
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : Name
    '' Purpose  : Name Accessor.
    ''*************************************************************************************************************
    Public Property Name() As String
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' The name must be unique among the route step's checklist items. Save enforces this
            ' rule; the setter does not.
            m_Name = value
        End Set
        Get
            Return m_Name
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : Description
    '' Purpose  : Description Accessor.
    ''*************************************************************************************************************
    Public Property Description() As String
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Description = value
        End Set
        Get
            Return m_Description
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : Required
    '' Purpose  : Required Accessor.
    ''*************************************************************************************************************
    Public Property Required() As Boolean
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Required = value
        End Set
        Get
            Return m_Required
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : CreatedBy
    '' Purpose  : CreatedBy Accessor.
    ''*************************************************************************************************************
    Public Property CreatedBy() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CreatedBy = value
        End Set
        Get
            Return m_CreatedBy
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : CreatedTime
    '' Purpose  : CreatedTime Accessor.
    ''*************************************************************************************************************
    Public Property CreatedTime() As Date
        Set(value As Date)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CreatedTime = value
        End Set
        Get
            Return m_CreatedTime
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : IsStepCheckList
    '' Purpose  : IsStepCheckList Accessor.
    ''*************************************************************************************************************
    Public Property IsStepCheckList() As Boolean
        Set(value As Boolean)
            ' Unlike every other setter here, this one leaves the sync flag alone, so changing
            ' only this value does not mark the object Edit.
            m_IsStepCheckList = value
        End Set
        Get
            Return m_IsStepCheckList
        End Get
    End Property


#End Region

#Region "Object Collections"


#End Region
#Region "Wire Collections"
    ''*************************************************************************************************************
    '' Function : WireCollections
    '' Purpose  : Wires the collections needed for CRUD operations.
    ''*************************************************************************************************************
    Friend Overrides Sub WireCollections()
        ' The class has no collections of its own, so wiring is left to the base.
        MyBase.WireCollections()
    End Sub
#End Region

#Region "Constructors/Destructors"
    ''*************************************************************************************************************
    '' Function : New
    '' Purpose  : Class Constructor.
    ''*************************************************************************************************************
    Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RouteStepChecklist
        WireCollections()
    End Sub

#End Region

#Region "Tostring"
    Public Overloads Overrides Function ToString() As String
        ' Displays as the name, which is empty on a new item.
        Return m_Name
    End Function
#End Region

#Region "Save"
    ''*************************************************************************************************************
    '' Function : Save
    '' Purpose  : Save the object.
    ''*************************************************************************************************************
    Public Overloads Overrides Function Save() As Long
        Dim oRouteStep As RouteStep = Nothing
        ' The business object must be in the parent tree, because it supplies the parent chain and
        ' the checklist collection used below.
        Dim oBC As BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business),  _
                    BaseBusiness)


        ' Without the business object nothing else can be resolved, so Save fails before any
        ' lookup or write.
        If oBC Is Nothing Then Throw (New FBException(ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), oBC))


        Try
            ' A lookup that throws is treated as a first save. The catch asks the business object
            ' to build the parent chain for this item and uses the RouteStep it returns.
            oRouteStep = CType(FindParent(FBEnumerations.ObjectType.RouteStep), RouteStep)

        Catch ex As Exception
            'need to add the tree in if this is the 1st time
            oRouteStep = CType(oBC.MakeBaseObjectParent(Me), RouteStep)

        End Try

        ' Covers both a lookup that returned Nothing and a build that produced no RouteStep.
        If oRouteStep Is Nothing Then Throw (New FBException(ErrorCodes.RouteStep_Object_Not_In_Parent_Tree, New Exception("RouteStepChecklist is not associated with a RouteStep object"), oBC))

        'Enforce unique Name
        Dim oRouteStepChecklists As RouteStepChecklistCollection = CType(oBC.MakeObjectItem("Checklist", oRouteStep), RouteStepChecklistCollection)
        ' The step's checklist collection is obtained through the business object under the name
        ' Checklist and filled each time Save runs, so the name check reflects what Fill loads at
        ' that moment.
        oRouteStepChecklists.Fill()
        ' Looks up an existing item that has this item's Name.
        Dim oFoundChecklist As RouteStepChecklist = oRouteStepChecklists.FindRouteStepChecklist(Name)

        ' The save goes ahead when the name is unused or belongs to this same record. For example,
        ' an existing item with ID 7 named Review that is saved again finds ID 7 and saves. A new
        ' item with ID 0 named Review also finds ID 7, so it is rejected.
        If oFoundChecklist Is Nothing OrElse oFoundChecklist.RouteStepChecklistID = RouteStepChecklistID Then
            Return MyBase.Save()
        Else
            ' A duplicate name is reported as RouteStepChecklist_Name_Already_Exists with the name
            ' in the message, and nothing is saved.
            Throw (New FBException(ErrorCodes.RouteStepChecklist_Name_Already_Exists,  _
                New Exception("Name '" + Name + "' already exists."), oBC))
        End If

    End Function
#End Region

#Region "Update Child IDs"
    ''' <summary>
    ''' Empty override, so a checklist item updates no child IDs.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub
#End Region
End Class
