''' <summary>
''' Represents one step of a route: who it is assigned to, due timing, prompts, button visibility,
''' voting and field-update settings, plus child collections of users, groups, tasks, checklist
''' entries, field updates and routed items. Each scalar setter marks the object as edited through
''' the inherited sync flag, but only when the flag is still NoChange. The constructor sets defaults
''' and then wires the child collections, so tasks added later take this step's ID. Save finds the
''' business and route ancestors, rebuilds the user list from the Users and Groups collections, and
''' refuses to save when another step in the same route already has this name.
''' </summary>
<Serializable()> Public Class RouteStep
    Inherits Base
    Private m_RouteID As Long
    Private m_Name As String
    Private m_StepNumber As Long
    Private m_UserID As Long
    Private m_DueDays As Long
    Private m_StepPercent As Integer
    Private m_NumProcessed As Long
    Private m_NextRouteID As Long
    Private m_UserList As String
    Private m_UserNameList As String
    Private m_GroupNameList As String
    Private m_StepType As FBEnumerations.RouteStepType
    Private m_FieldNumber As Long
    Private m_FieldValue As String
    Private m_UpdateFieldNumber As Long
    Private m_UpdateFieldValue As String
    Private m_RouteDirection As FBEnumerations.RouteDirection
    Private m_SetNextDueDate As Boolean
    Private m_DueHours As Long
    Private m_StatusFlag As FBEnumerations.RouteStepStatusFlag
    Private m_RouteWait As Boolean
    Private m_DueField As Long
    Private m_NotifyEmail As Boolean
    Private m_RejectToStep As Long
    Private m_PromptComplete As String
    Private m_PromptReject As String
    Private m_PromptUser As Boolean
    Private m_ShowButtonComplete As Boolean
    Private m_ShowButtonReject As Boolean
    Private m_ShowButtonReassign As Boolean
    Private m_VotePercent As Integer
    Private m_VoteWaitForAll As Boolean
    Private m_IDCode As String
    Private m_UpdateFieldValueOld As String
    Private m_Authenticate As Boolean
    Private m_Description As String
    Private m_UserName As String
    Private m_QueueItemsSortOrder As Integer
    ''' <summary>
    ''' Reminders has no NonSerialized or XmlIgnore attribute, so it travels with the step in both
    ''' binary and XML serialization, unlike the child collections below.
    ''' </summary>
    Private m_Reminders As New List(Of Reminder)
    Public Property Reminders() As List(Of Reminder)
        Get
            Return m_Reminders
        End Get
        Set(value As List(Of Reminder))
            m_Reminders = value
        End Set
    End Property
    ''' <summary>
    ''' The checklist is left out of binary and XML serialization. Binary deserialization does not
    ''' run field initializers, so on a deserialized step this field is Nothing until something
    ''' assigns it.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_RouteStepChecklist As New RouteStepChecklistCollection
    ''' <summary>
    ''' Setting this property only swaps the reference. A collection assigned here gets no wiring
    ''' until WireCollections runs again.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property Checklist() As RouteStepChecklistCollection
        Get
            Return m_RouteStepChecklist
        End Get
        Set(ByVal value As RouteStepChecklistCollection)
            m_RouteStepChecklist = value
        End Set
    End Property
    ''' <summary>
    ''' Tasks are excluded from serialization like the checklist. When a task is added,
    ''' Items_ItemAdded stamps this step's ID on it, and UpdateChildIDs realigns the IDs later.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_RouteStepTasks As New RouteStepTaskCollection
    <Xml.Serialization.XmlIgnore()>
    Public Property RouteStepTasks() As RouteStepTaskCollection
        Get
            Return m_RouteStepTasks
        End Get
        Set(ByVal value As RouteStepTaskCollection)
            m_RouteStepTasks = value
        End Set
    End Property
    ''' <summary>
    ''' Field updates are excluded from serialization. UpdateChildIDs keeps their RouteStepID in
    ''' line with this step's ID.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_RousteStepFieldUpdates As New RouteStepFieldUpdateCollection
    <Xml.Serialization.XmlIgnore()>
    Public Property RouteStepFieldUpdates() As RouteStepFieldUpdateCollection
        Get
            Return m_RousteStepFieldUpdates
        End Get
        Set(ByVal value As RouteStepFieldUpdateCollection)
            m_RousteStepFieldUpdates = value
        End Set
    End Property
    ''' <summary>
    ''' The Users collection is read by UpdateUserList to build UserList. Entries flagged Delete are
    ''' skipped.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_Users As New UserCollection
    <Xml.Serialization.XmlIgnore()>
    Public Property Users() As UserCollection
        Get
            Return m_Users
        End Get
        Set(ByVal value As UserCollection)
            m_Users = value
        End Set
    End Property
    ''' <summary>
    ''' The Groups collection feeds UpdateUserList. Each group that is not flagged Delete adds a
    ''' "G"-prefixed ID to UserList.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_Groups As New GroupCollection
    <Xml.Serialization.XmlIgnore()>
    Public Property Groups() As GroupCollection
        Get
            Return m_Groups
        End Get
        Set(ByVal value As GroupCollection)
            m_Groups = value
        End Set
    End Property
    ''' <summary>
    ''' Routed items are excluded from serialization. Their ItemAdded handler has no effect on them
    ''' because Items_ItemAdded only acts on tasks.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_RoutedItems As New RoutedItemCollection
    <Xml.Serialization.XmlIgnore()>
    Public Property RoutedItems() As RoutedItemCollection
        Get
            Return m_RoutedItems
        End Get
        Set(ByVal value As RoutedItemCollection)
            m_RoutedItems = value
        End Set
    End Property

    Public Property RouteID() As Long
        Get
            Return m_RouteID
        End Get
        Set(ByVal Value As Long)
            ' This is the pattern used by every scalar setter. It moves the sync flag from
            ' NoChange to Edit and leaves any other state, such as a new or deleted marking,
            ' untouched. Assigning the current value again still marks an unchanged object as
            ' edited.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RouteID = Value
        End Set
    End Property
    ''' <summary>
    ''' The step's own identifier is kept in the inherited object ID field, not in a field declared
    ''' in this class.
    ''' </summary>
    Public Property RouteStepID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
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
            m_Name = Value
        End Set
    End Property
    Public Property StepNumber() As Long
        Get
            Return m_StepNumber
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_StepNumber = Value
        End Set
    End Property
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property
    Public Property DueDays() As Long
        Get
            Return m_DueDays
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DueDays = Value
        End Set
    End Property
    ''' <summary>
    ''' StepPercent defaults to 100 in the constructor.
    ''' </summary>
    Public Property StepPercent() As Integer
        Get
            Return m_StepPercent
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_StepPercent = Value
        End Set
    End Property
    Public Property NumProcessed() As Long
        Get
            Return m_NumProcessed
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_NumProcessed = Value
        End Set
    End Property
    Public Property NextRouteID() As Long
        Get
            Return m_NextRouteID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_NextRouteID = Value
        End Set
    End Property
    ''' <summary>
    ''' UserList is overwritten by UpdateUserList whenever Users or Groups holds entries. A value
    ''' set here directly lasts only until the next Save when those collections are non-empty.
    ''' </summary>
    Public Property UserList() As String
        Get
            Return m_UserList
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserList = Value
        End Set
    End Property
    Public Property UserNameList() As String
        Get
            Return m_UserNameList
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserNameList = Value
        End Set
    End Property
    ''' <summary>
    ''' UpdateUserList clears GroupNameList when there are no users or groups and UserID is not -7.
    ''' It never rebuilds GroupNameList from Groups, so when groups are present this value is left
    ''' as it was.
    ''' </summary>
    Public Property GroupNameList() As String
        Get
            Return m_GroupNameList
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_GroupNameList = Value
        End Set
    End Property
    Public Property StepType() As FBEnumerations.RouteStepType
        Get
            Return m_StepType
        End Get
        Set(ByVal Value As FBEnumerations.RouteStepType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_StepType = Value
        End Set
    End Property
    Public Property FieldNumber() As Long
        Get
            Return m_FieldNumber
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FieldNumber = Value
        End Set
    End Property
    Public Property FieldValue() As String
        Get
            Return m_FieldValue
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FieldValue = Value
        End Set
    End Property
    Public Property UpdateFieldNumber() As Long
        Get
            Return m_UpdateFieldNumber
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UpdateFieldNumber = Value
        End Set
    End Property
    Public Property UpdateFieldValue() As String
        Get
            Return m_UpdateFieldValue
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UpdateFieldValue = Value
        End Set
    End Property
    Public Property RouteDirection() As FBEnumerations.RouteDirection
        Get
            Return m_RouteDirection
        End Get
        Set(ByVal Value As FBEnumerations.RouteDirection)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RouteDirection = Value
        End Set
    End Property
    ''' <summary>
    ''' SetNextDueDate defaults to False.
    ''' </summary>
    Public Property SetNextDueDate() As Boolean
        Get
            Return m_SetNextDueDate
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SetNextDueDate = Value
        End Set
    End Property
    ''' <summary>
    ''' DueHours defaults to 0 in the constructor, like DueDays.
    ''' </summary>
    Public Property DueHours() As Long
        Get
            Return m_DueHours
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DueHours = Value
        End Set
    End Property
    Public Property StatusFlag() As FBEnumerations.RouteStepStatusFlag
        Get
            Return m_StatusFlag
        End Get
        Set(ByVal Value As FBEnumerations.RouteStepStatusFlag)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_StatusFlag = Value
        End Set
    End Property
    ''' <summary>
    ''' RouteWait defaults to True in the constructor.
    ''' </summary>
    Public Property RouteWait() As Boolean
        Get
            Return m_RouteWait
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RouteWait = Value
        End Set
    End Property
    Public Property DueField() As Long
        Get
            Return m_DueField
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DueField = Value
        End Set
    End Property
    ''' <summary>
    ''' The stored value and the returned value can differ. The setter keeps whatever it is given,
    ''' but the getter reports False for an Anonymous step.
    ''' </summary>
    Public Property NotifyEmail() As Boolean
        Get
            ' Both operands are Boolean, so this is a logical AND. For example, if NotifyEmail was
            ' set to True and StepType is Anonymous, the result is False. If StepType is Standard,
            ' the result is True.
            Return m_NotifyEmail And m_StepType <> FBEnumerations.RouteStepType.Anonymous
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_NotifyEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' RejectToStep defaults to 0.
    ''' </summary>
    Public Property RejectToStep() As Long
        Get
            Return m_RejectToStep
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RejectToStep = Value
        End Set
    End Property
    Public Property PromptComplete() As String
        Get
            Return m_PromptComplete
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_PromptComplete = Value
        End Set
    End Property
    Public Property PromptReject() As String
        Get
            Return m_PromptReject
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_PromptReject = Value
        End Set
    End Property
    Public Property PromptUser() As Boolean
        Get
            Return m_PromptUser
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_PromptUser = Value
        End Set
    End Property
    ''' <summary>
    ''' Complete and Reject buttons default to shown. Reassign defaults to hidden.
    ''' </summary>
    Public Property ShowButtonComplete() As Boolean
        Get
            Return m_ShowButtonComplete
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ShowButtonComplete = Value
        End Set
    End Property
    Public Property ShowButtonReject() As Boolean
        Get
            Return m_ShowButtonReject
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ShowButtonReject = Value
        End Set
    End Property
    Public Property ShowButtonReassign() As Boolean
        Get
            Return m_ShowButtonReassign
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ShowButtonReassign = Value
        End Set
    End Property
    ''' <summary>
    ''' VotePercent defaults to 0, paired with VoteWaitForAll set to True.
    ''' </summary>
    Public Property VotePercent() As Integer
        Get
            Return m_VotePercent
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_VotePercent = Value
        End Set
    End Property
    Public Property VoteWaitForAll() As Boolean
        Get
            Return m_VoteWaitForAll
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_VoteWaitForAll = Value
        End Set
    End Property
    Public Property IDCode() As String
        Get
            Return m_IDCode
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_IDCode = Value
        End Set
    End Property
    ''' <summary>
    ''' UpdateFieldValueOld has its own setter and sync marking. Nothing in this class copies
    ''' UpdateFieldValue into it.
    ''' </summary>
    Public Property UpdateFieldValueOld() As String
        Get
            Return m_UpdateFieldValueOld
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UpdateFieldValueOld = Value
        End Set
    End Property
    Public Property Authenticate() As Boolean
        Get
            Return m_Authenticate
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Authenticate = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Description = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserName = Value
        End Set
    End Property
    Public Property QueueItemsSortOrder() As Integer
        Get
            Return m_QueueItemsSortOrder
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_QueueItemsSortOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' Every child collection is passed to WireCollection. ItemAdded handlers are attached to five
    ''' of them; the checklist gets none, so checklist additions do not go through Items_ItemAdded.
    ''' The base implementation runs last.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(Groups)
        WireCollection(RoutedItems)
        WireCollection(RouteStepTasks)
        WireCollection(Checklist)
        WireCollection(RouteStepFieldUpdates)
        WireCollection(Users)

        ' Handlers are removed before they are added. Because removing a handler that is not
        ' attached does nothing, calling this method several times, for example after a collection
        ' property is replaced, leaves exactly one subscription per collection instead of stacking
        ' duplicates.
        RemoveHandler Groups.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler RouteStepTasks.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler RouteStepFieldUpdates.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Users.ItemAdded, AddressOf Items_ItemAdded

        AddHandler Groups.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RouteStepTasks.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RouteStepFieldUpdates.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Users.ItemAdded, AddressOf Items_ItemAdded

        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Field initializers have already created the child collections by the time this body runs.
    ''' That is why WireCollections can be the last step here.
    ''' </summary>
    Public Sub New()
        m_RouteID = 0
        m_Name = String.Empty
        m_StepNumber = 0
        m_UserID = 0
        m_DueDays = 0
        ' A new step starts at 100 percent, while most numeric settings start at 0.
        m_StepPercent = 100
        m_NumProcessed = 0
        m_NextRouteID = 0
        m_UserList = String.Empty
        m_UserNameList = String.Empty
        m_GroupNameList = String.Empty
        ' The default Standard type means NotifyEmail reports its stored value until the type is
        ' changed to Anonymous.
        m_StepType = FBEnumerations.RouteStepType.Standard
        m_FieldNumber = 0
        m_FieldValue = String.Empty
        m_UpdateFieldNumber = 0
        m_UpdateFieldValue = String.Empty
        ' Steps start out usable in either route direction.
        m_RouteDirection = FBEnumerations.RouteDirection.EitherDirection
        m_SetNextDueDate = False
        m_DueHours = 0
        m_StatusFlag = FBEnumerations.RouteStepStatusFlag.None
        m_RouteWait = True  'Setting this to true because that was the original functionality.
        m_DueField = 0
        m_NotifyEmail = False
        m_RejectToStep = 0
        m_PromptComplete = String.Empty
        m_PromptReject = String.Empty
        m_PromptUser = False
        ' These defaults show the Complete and Reject buttons and hide Reassign.
        m_ShowButtonComplete = True
        m_ShowButtonReject = True
        m_ShowButtonReassign = False
        m_VotePercent = 0
        ' VoteWaitForAll starts as True while VotePercent starts at 0.
        m_VoteWaitForAll = True
        m_IDCode = String.Empty
        m_UpdateFieldValueOld = String.Empty
        m_Authenticate = False
        m_Description = String.Empty
        m_UserName = String.Empty
        m_QueueItemsSortOrder = 0
        ' Tags the object as a RouteStep for the inherited Base logic. Wiring happens only after
        ' every field has its default.
        m_ObjectType = FBEnumerations.ObjectType.RouteStep
        WireCollections()
    End Sub
    ''' <summary>
    ''' A step displays as its Name, which is also the key Save checks for uniqueness within the
    ''' route.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    ''' <summary>
    ''' The order is: find the business ancestor, find or create the route, load its steps, rebuild
    ''' UserList, check name uniqueness, and only then call the base Save. Any failure along the way
    ''' raises an FBException carrying the business object.
    ''' </summary>
    Public Overrides Function Save() As Long
        ' A business ancestor is required. Without one, nothing else can be looked up and the save
        ' stops with an error.
        Dim parent As JalneVan.Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
        If parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), parent)
        End If
        Dim route As Route
        ' If searching for the route ancestor throws, the business object is asked to attach a
        ' route parent to this step. Only a Nothing result from either path causes the route error
        ' below.
        Try
            route = Me.FindParent(FBEnumerations.ObjectType.Route)
        Catch ex As Exception
            route = parent.MakeBaseObjectParent(Me)
        End Try
        If route Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Route_Object_Not_In_Parent_Tree, New Exception("RouteStep is not associated with a Route object"), parent)
        End If
        ' The route's full step collection is loaded so the name check sees every saved step, not
        ' only those already in memory.
        Dim steps As RouteStepCollection = parent.MakeObjectItem("RouteSteps", route)
        steps.Fill()
        Dim test As RouteStep = steps.FindRouteStep(Me.Name)
        ' UpdateUserList runs before the duplicate-name check, with cleaning enabled. As a result,
        ' UserList is rebuilt and Users and Groups are cleaned even when the save is then refused.
        Me.UpdateUserList()
        Dim result As Long
        ' The step is saved when no step has this name or when the match is this step itself. For
        ' example, renaming step 12 back to "Review" finds step 12 and saves it. Giving this step
        ' the name "Review" while a different step 12 holds that name raises
        ' RouteStep_Name_Already_Exists.
        If test Is Nothing OrElse test.RouteStepID = Me.RouteStepID Then
            result = MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.RouteStep_Name_Already_Exists, New Exception(Me.Name & " already exists."), parent)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Only tasks and field updates are realigned to the current ID. Users, groups, checklist
    ''' entries and routed items are left alone. Each child is written only when its value differs,
    ''' so children that already match are not reassigned.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        For Each task As RouteStepTask In RouteStepTasks
            If task.RouteStepID <> ID Then task.RouteStepID = ID
        Next
        For Each update As RouteStepFieldUpdate In RouteStepFieldUpdates
            If update.RouteStepID <> ID Then update.RouteStepID = ID
        Next
    End Sub
    ''' <summary>
    ''' The parameterless form always cleans the Users and Groups collections after rebuilding the
    ''' list.
    ''' </summary>
    Overloads Sub UpdateUserList()
        UpdateUserList(True)
    End Sub
    ''' <summary>
    ''' CleanCollections controls whether Users and Groups are cleaned after UserList is built.
    ''' Passing False leaves those collections as they are.
    ''' </summary>
    Overloads Sub UpdateUserList(CleanCollections As Boolean)
        ' There are three cases. If UserID is not -7 and both collections are empty, both lists
        ' are cleared. If either collection has entries, UserList is rebuilt. If UserID is -7 and
        ' both collections are empty, neither list changes.
        If UserID <> -7 And Users.Count = 0 And Groups.Count = 0 Then
            UserList = String.Empty
            GroupNameList = String.Empty
        ElseIf Users.Count > 0 Or Groups.Count > 0 Then
            ' Each entry contributes a leading comma. For example, users 5 and 9 plus group 3,
            ' with user 9 flagged Delete, produce ",5,G3". If every entry is flagged Delete, the
            ' result is an empty string.
            Dim sList As New System.Text.StringBuilder
            For Each ru As User In Users
                If ru.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                    sList.Append("," & ru.UserID)
                End If
            Next
            For Each g As Group In Groups
                If g.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                    sList.Append(",G" & g.GroupID)
                End If
            Next
            ' Only UserList is rebuilt in this branch. GroupNameList keeps its previous value.
            UserList = sList.ToString
        End If
        ' Cleaning happens after the list is built, so entries flagged Delete have already been
        ' excluded by their sync flags before the collections are cleaned.
        If CleanCollections Then
            Users.Clean()
            Groups.Clean()
        End If
    End Sub
    ''' <summary>
    ''' Shared by the ItemAdded events of five collections. Only tasks are changed: each one gets
    ''' the step's current object ID. Other types pass through unchanged, and Cancel is never set,
    ''' so no addition is refused here. If the step's ID changes after tasks are added,
    ''' UpdateChildIDs brings those tasks back in line.
    ''' </summary>
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is RouteStepTask Then
            Dim t As RouteStepTask = NewObject
            t.RouteStepID = m_ObjectID
        End If
    End Sub

End Class
