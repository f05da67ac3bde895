' Holds the state of one item moving through a workflow route: its route, path and step IDs, the
' routed object it points at, the assigned and acting users, dates, and flags that drive the
' step's buttons and prompts. Most setters move the inherited sync flag from NoChange to Edit so
' that the base Save knows the item changed. Complete, Reject, Reassign and Cancel each check the
' validity guard, find the owning business object through the parent chain, write values into the
' step-task fields, and then hand off to that business object's routing methods. Path comments and
' pick lists are read through the RoutePath named by RoutePathID.
Imports JalneVan.Business


''' <summary>
''' Marked serializable so items can be copied or stored whole. Fields marked NonSerialized, such as
''' the checklist, are skipped by binary serialization, so a deserialized item does not carry its
''' checklist.
''' </summary>
<Serializable()> _
Public Class RoutedItem
    Inherits Base

    ''' <summary>
    ''' Save, both Complete overloads with a comment and step, Reject, Reassign and Cancel check
    ''' this guard first and throw when it is False. The action methods set it back to True after
    ''' their routing call returns.
    ''' </summary>
    Private m_ObjectValid As Boolean = True
    Private m_RouteStepID As Long = 0
    Private m_RouteID As Long = 0
    Private m_RoutePathID As Long = 0
    ''' <summary>
    ''' Links to other routed items default to 0 and are only stored and returned here; this class
    ''' does not follow them.
    ''' </summary>
    Private m_CallingRoutedItemID As Long = 0
    Private m_SiblingRoutedItemID As Long = 0
    Private m_ParentRoutedItemID As Long = 0
    Private m_RoutedObjectID As Long = 0
    ''' <summary>
    ''' A new item points at a Document with ID 0 by default. GetRoutedItemObject uses these two
    ''' fields as its lookup key.
    ''' </summary>
    Private m_RoutedObjectType As FBEnumerations.ObjectType = FBEnumerations.ObjectType.Document
    Private m_RelFileID As Long = 0
    Private m_RelBoxID As Long = 0
    Private m_UserID As Long = 0
    Private m_UserName As String = String.Empty
    Private m_ByUserID As Long = 0
    Private m_ByUserName As String = String.Empty
    Private m_Comment As String = String.Empty
    ''' <summary>
    ''' Status, status flag, wait state and direction default to Inactive, None, Wait and Forward.
    ''' Complete and Reject pass their own direction to routing and do not read Direction.
    ''' </summary>
    Private m_Status As FBEnumerations.RoutedItemStatus = FBEnumerations.RoutedItemStatus.Inactive
    Private m_StatusFlag As FBEnumerations.RouteStepStatusFlag = FBEnumerations.RouteStepStatusFlag.None
    Private m_FinalStep As Boolean = False
    ''' <summary>
    ''' Date fields default to the fixed date in the initializer, which Visual Basic converts from a
    ''' string literal. Code that checks for an unset date must compare against that value, not
    ''' DateTime.MinValue.
    ''' </summary>
    Private m_Completed As DateTime = "1990/01/01"
    Private m_StartDate As DateTime = "1990/01/01"
    Private m_DueDate As DateTime = "1990/01/01"
    Private m_OriginatorID As Long = 0
    Private m_RouteWait As FBEnumerations.RouteWaitState = FBEnumerations.RouteWaitState.Wait
    Private m_Direction As FBEnumerations.RoutedItemDirection = FBEnumerations.RoutedItemDirection.Forward
    Private m_ProcessFlag As Long = 0
    Private m_ProcessDate As DateTime = "1990/01/01"
    Private m_Divider As String = String.Empty
    Private m_Separator As String = String.Empty
    Private m_BatchDate As DateTime = "1990/01/01"
    Private m_Extension As String = String.Empty
    Private m_ProjectID As Long = 0
    Private m_StepNumber As Long = 0
    Private m_StepName As String = String.Empty
    Private m_StepDescription As String = String.Empty
    Private m_PromptComplete As String = String.Empty
    Private m_PromptReject As String = String.Empty
    Private m_PromptUser As Boolean = True
    ''' <summary>
    ''' Prompt and button flags default to True and Authenticate defaults to False, so a new item
    ''' shows all five buttons until they are set otherwise.
    ''' </summary>
    Private m_ShowButtonComplete As Boolean = True
    Private m_ShowButtonReject As Boolean = True
    Private m_ShowButtonReassign As Boolean = True
    Private m_ShowButtonAssignToMe As Boolean = True
    Private m_ShowButtonReturnToAll As Boolean = True
    Private m_Authenticate As Boolean = False
    Private m_RouteName As String = String.Empty
    Private m_StreamGUID As String = String.Empty
    ''' <summary>
    ''' The three step-task IDs and the eform ID are set through properties that leave the sync flag
    ''' alone, so changing only these does not mark the item as edited. The action methods write
    ''' negative values into them before routing.
    ''' </summary>
    Private m_RouteStepTaskID As Long = 0
    Private m_NextRouteStepTaskID As Long = 0
    Private m_CompletedStepTaskID As Long = 0
    Private m_AnonEformID As Long = 0

    ''' <summary>
    ''' Declared Friend so that other types in the assembly can fill it directly. SetFieldSize sizes
    ''' it in the constructor, and because ReDim takes an upper bound the array gets
    ''' FBFunctions.FieldCount plus one slots.
    ''' </summary>
    Friend m_Field() As String

    ''' <summary>
    ''' Backing field for the buy property. It is typed Object and is not excluded from
    ''' serialization, so any value stored here must itself be serializable for the item to
    ''' serialize.
    ''' </summary>
    Private m_RoutedItem As Object
    ''' <summary>
    ''' Checklist completions for this item. The field initializer creates the instance before the
    ''' constructor body runs, so WireCollections has an object to wire. It is excluded from both
    ''' binary and XML serialization.
    ''' </summary>
    <NonSerialized()> _
    <System.Xml.Serialization.XmlIgnore()> _
    Private m_ChecklistCompletes As New RouteStepChecklistCompletes()

    ''' <summary>
    ''' Stored in the base class's m_ObjectID rather than in a field here. The setter pattern used
    ''' throughout this class only promotes NoChange to Edit; any other sync state is left as it is,
    ''' so it is never downgraded.
    ''' </summary>
    Public Property RoutedItemID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = value
        End Set
    End Property

    Public Property RouteStepID() As Long
        Get
            Return m_RouteStepID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RouteStepID = value
        End Set
    End Property

    Public Property RouteID() As Long
        Get
            Return m_RouteID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RouteID = value
        End Set
    End Property

    Public Property RoutePathID() As Long
        Get
            Return m_RoutePathID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RoutePathID = value
        End Set
    End Property

    Public Property CallingRoutedItemID() As Long
        Get
            Return m_CallingRoutedItemID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_CallingRoutedItemID = value
        End Set
    End Property

    Public Property SiblingRoutedItemID() As Long
        Get
            Return m_SiblingRoutedItemID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_SiblingRoutedItemID = value
        End Set
    End Property

    Public Property RoutedObjectID() As Long
        Get
            Return m_RoutedObjectID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RoutedObjectID = value
        End Set
    End Property

    Public Property RoutedObjectType() As FBEnumerations.ObjectType
        Get
            Return m_RoutedObjectType
        End Get
        Set(value As FBEnumerations.ObjectType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RoutedObjectType = value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_UserID = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_UserName = value
        End Set
    End Property

    Public Property ByUserName() As String
        Get
            Return m_ByUserName
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ByUserName = value
        End Set
    End Property

    Public Property RelFileID() As Long
        Get
            Return m_RelFileID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RelFileID = value
        End Set
    End Property

    Public Property RelBoxID() As Long
        Get
            Return m_RelBoxID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RelBoxID = value
        End Set
    End Property


    Public Property ByUserID() As Long
        Get
            Return m_ByUserID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ByUserID = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Comment = value
        End Set
    End Property

    Public Property Status() As FBEnumerations.RoutedItemStatus
        Get
            Return m_Status
        End Get
        Set(value As FBEnumerations.RoutedItemStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Status = value
        End Set
    End Property

    Public Property StatusFlag() As FBEnumerations.RouteStepStatusFlag
        Get
            Return m_StatusFlag
        End Get
        Set(value As FBEnumerations.RouteStepStatusFlag)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_StatusFlag = value
        End Set
    End Property

    Public Property FinalStep() As Boolean
        Get
            Return m_FinalStep
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FinalStep = value
        End Set
    End Property

    Public Property Completed() As DateTime
        Get
            Return m_Completed
        End Get
        Set(value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Completed = value
        End Set
    End Property

    Public Property StartDate() As DateTime
        Get
            Return m_StartDate
        End Get
        Set(value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_StartDate = value
        End Set
    End Property

    Public Property DueDate() As DateTime
        Get
            Return m_DueDate
        End Get
        Set(value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_DueDate = value
        End Set
    End Property

    Public Property ParentRoutedItemID() As Long
        Get
            Return m_ParentRoutedItemID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentRoutedItemID = value
        End Set
    End Property


    Public Property OriginatorID() As Long
        Get
            Return m_OriginatorID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_OriginatorID = value
        End Set
    End Property

    Public Property RouteWait() As FBEnumerations.RouteWaitState
        Get
            Return m_RouteWait
        End Get
        Set(value As FBEnumerations.RouteWaitState)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RouteWait = value
        End Set
    End Property

    Public Property Direction() As FBEnumerations.RoutedItemDirection
        Get
            Return m_Direction
        End Get
        Set(value As FBEnumerations.RoutedItemDirection)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Direction = value
        End Set
    End Property

    Public Property ProcessFlag() As Long
        Get
            Return m_ProcessFlag
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ProcessFlag = value
        End Set
    End Property

    Public Property ProcessDate() As DateTime
        Get
            Return m_ProcessDate
        End Get
        Set(value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ProcessDate = value
        End Set
    End Property

    ''' <summary>
    ''' buy reads and writes m_RoutedItem directly. It is unrelated to GetRoutedItemObject, which
    ''' loads the object again from RoutedObjectType and RoutedObjectID on every call.
    ''' </summary>
    Public Property buy() As Object
        Get
            Return m_RoutedItem
        End Get
        Set(value As Object)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RoutedItem = value
        End Set
    End Property


    Public Property StepNumber() As Long
        Get
            Return m_StepNumber
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_StepNumber = value
        End Set
    End Property

    Public Property StepName() As String
        Get
            Return m_StepName
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_StepName = value
        End Set
    End Property


    Public Property StepDescription() As String
        Get
            Return m_StepDescription
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_StepDescription = value
        End Set
    End Property

    Public Property PromptComplete() As String
        Get
            Return m_PromptComplete
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PromptComplete = value
        End Set
    End Property

    Public Property PromptReject() As String
        Get
            Return m_PromptReject
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PromptReject = value
        End Set
    End Property

    Public Property PromptUser() As Boolean
        Get
            Return m_PromptUser
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PromptUser = value
        End Set
    End Property

    Public Property ShowButtonComplete() As Boolean
        Get
            Return m_ShowButtonComplete
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ShowButtonComplete = value
        End Set
    End Property

    Public Property ShowButtonReject() As Boolean
        Get
            Return m_ShowButtonReject
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ShowButtonReject = value
        End Set
    End Property

    Public Property ShowButtonReassign() As Boolean
        Get
            Return m_ShowButtonReassign
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ShowButtonReassign = value
        End Set
    End Property

    Public Property ShowButtonAssignToMe() As Boolean
        Get
            Return m_ShowButtonAssignToMe
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ShowButtonAssignToMe = value
        End Set
    End Property

    Public Property ShowButtonReturnToAll() As Boolean
        Get
            Return m_ShowButtonReturnToAll
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ShowButtonReturnToAll = value
        End Set
    End Property


    Public Property Authenticate() As Boolean
        Get
            Return m_Authenticate
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Authenticate = value
        End Set
    End Property

    Public Property RouteName() As String
        Get
            Return m_RouteName
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RouteName = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces the whole array without a size check and without touching the sync flag, so an
    ''' assigned array can differ in length from the one SetFieldSize built.
    ''' </summary>
    Public Property Field() As String()
        Get
            Return m_Field
        End Get
        Set(value As String())
            m_Field = value
        End Set
    End Property
    Public Property Divider() As String
        Get
            Return m_Divider
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Divider = value
        End Set
    End Property

    Public Property Separator() As String

        Get
            Return m_Separator
        End Get

        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Separator = value
        End Set
    End Property

    Public Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Extension = value
        End Set
    End Property
    Public Property BatchDate() As DateTime
        Get
            Return m_BatchDate
        End Get
        Set(value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_BatchDate = value
        End Set
    End Property


    ''' <summary>
    ''' XmlIgnore here matches the field's attributes, so XML serialization skips the checklist in
    ''' both directions. The setter neither changes the sync flag nor calls WireCollection on the
    ''' new collection.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public Property Checklist() As RouteStepChecklistCompletes
        Get
            Return m_ChecklistCompletes
        End Get
        Set(value As RouteStepChecklistCompletes)
            m_ChecklistCompletes = value
        End Set
    End Property

    ''' <summary>
    ''' StreamGUID is appended to the PATH_COMMENT key in GetRoutePathComment, so it selects which
    ''' stream's path comment is read. Setting it does not mark the item as edited.
    ''' </summary>
    Public Property StreamGUID() As String

        Get
            Return m_StreamGUID
        End Get

        Set(value As String)
            m_StreamGUID = value
        End Set
    End Property


    Public Property ProjectId() As Long
        Get
            Return m_ProjectID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ProjectID = value
        End Set
    End Property
    ''' <summary>
    ''' No sync-flag change here. Complete, Reject and Cancel overwrite this with a negative value
    ''' when RouteID is 0.
    ''' </summary>
    Public Property RouteStepTaskID() As Long
        Get
            Return m_RouteStepTaskID
        End Get
        Set(value As Long)
            m_RouteStepTaskID = value
        End Set
    End Property
    Public Property NextRouteStepTaskID() As Long
        Get
            Return m_NextRouteStepTaskID
        End Get
        Set(value As Long)
            m_NextRouteStepTaskID = value
        End Set
    End Property
    Public Property CompletedStepTaskID() As Long
        Get
            Return m_CompletedStepTaskID
        End Get
        Set(value As Long)
            m_CompletedStepTaskID = value
        End Set
    End Property
    Public Property AnonEFormID() As Long
        Get
            Return m_AnonEformID
        End Get
        Set(value As Long)
            m_AnonEformID = value
        End Set
    End Property


    ''' <summary>
    ''' Refuses to save while the guard is False, raising FBException with Error_None and no related
    ''' object. Otherwise persistence is left to the base Save.
    ''' </summary>
    Public Overrides Function Save() As Long
        ' Check state of this object
        If Not m_ObjectValid Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object no longer valid for updating. This is normally due to object being operated on by another method that changes its state."), Nothing)
        End If
        Return MyBase.Save()
    End Function

    ''' <summary>
    ''' Wires the checklist collection before the base class wires its own, so the single call in
    ''' the constructor covers both.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(Checklist)
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Order matters here. The field array is sized first, the object type is set to RoutedItem
    ''' before WireCollections runs, and the checklist instance already exists from its field
    ''' initializer.
    ''' </summary>
    Public Sub New()
        SetFieldSize()
        m_ObjectType = FBEnumerations.ObjectType.RoutedItem
        WireCollections()
    End Sub

    Private Sub SetFieldSize()
        ' Preserve keeps any existing entries. With a FieldCount of 10, for example, the array
        ' gets indices 0 through 10, which is eleven slots.
        ReDim Preserve m_Field(FBFunctions.FieldCount)
    End Sub
    ''' <summary>
    ''' Returns only the comment, so anything that displays items through ToString shows the comment
    ''' text, and an item without a comment shows an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Comment
    End Function

    Public Function GetRoutedItemObject() As Object
        ' ----------------------------------------------
        ' Purpose:  Returns the actual object
        ' obtained from the identifier attributes
        ' of RoutedObjectID and RoutedObjectType
        ' ----------------------------------------------
        Dim obj As Object = Nothing
        ' Any exception from the lookup is caught and Nothing is returned, so callers cannot tell
        ' a failed lookup from a missing object and must check for Nothing before use.
        Try
            obj = GetObject(m_RoutedObjectType, m_RoutedObjectID)
        Catch ex As Exception
            Return Nothing
        End Try
        Return obj
    End Function
    Public Sub Complete(ByVal Comment As String)
        ' Completes the item forward without naming a target step, passing 0 as ToStep.
        Complete(Comment, 0)
    End Sub
    ''' <summary>
    ''' Routes the item forward through the business object's RouteNext. Throws FBException if the
    ''' guard is False or if no business parent is found.
    ''' </summary>
    Public Sub Complete(ByVal Comment As String, ByVal ToStep As Long)
        Dim DestinationLocation As String
        ' Check state of this object
        If Not m_ObjectValid Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object no longer valid for updating. This is normally due to object being operated on by another method that changes its state."), Nothing)
        End If

        ' FBFunctions.FindParent searches the parent chain for the Business object. Without one no
        ' routing can happen, and the Else branch throws.
        Dim RelatedBusiness As BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
        If Not RelatedBusiness Is Nothing Then
            DestinationLocation = String.Empty
            ' An item with no route gets RouteStepTaskID -1 before routing.
            If m_RouteID = 0 Then
                RouteStepTaskID = -1
            End If
            ' CompletedStepTaskID is filled only while it is still 0, by copying RouteStepTaskID.
            ' For example, RouteID 0 with CompletedStepTaskID 0 gives RouteStepTaskID -1 and then
            ' CompletedStepTaskID -1. RouteID 5 with RouteStepTaskID 12 gives 12. An existing
            ' value of 7 stays 7.
            If m_CompletedStepTaskID = 0 Then
                m_CompletedStepTaskID = RouteStepTaskID
            End If
            ' DestinationLocation starts empty and is passed along with the target step. Me is
            ' passed so that RouteNext works on this instance.
            RelatedBusiness.RouteNext(Me, FBEnumerations.RoutedItemDirection.Forward, Comment, ToStep, DestinationLocation)
            ' The guard is reset to True only after RouteNext returns. If RouteNext throws, this
            ' line is skipped and the guard keeps its earlier value.
            m_ObjectValid = True

        Else
            ' Carries the workflow no-business error code; RelatedBusiness is always Nothing on
            ' this path.
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj,
                                New Exception("Could not find a Business Object"), RelatedBusiness)
        End If
    End Sub
    ''' <summary>
    ''' Routes by rule context: it hands Context, not this item, to RouteController. Unlike the
    ''' two-argument overload, it does not write a RouteStepTaskID for an item with no route.
    ''' </summary>
    Public Sub Complete(ByVal Comment As String, ByVal ToStep As Long, ByRef Context As RoutingRuleContext)
        Dim DestinationLocation As String
        ' Check state of this object
        If Not m_ObjectValid Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object no longer valid for updating. This is normally due to object being operated on by another method that changes its state."), Nothing)
        End If

        Dim RelatedBusiness As BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
        If Not RelatedBusiness Is Nothing Then
            DestinationLocation = String.Empty

            ' As in the other overload, only a zero CompletedStepTaskID is replaced. Here an item
            ' with no route copies whatever RouteStepTaskID already holds.
            If m_CompletedStepTaskID = 0 Then
                m_CompletedStepTaskID = RouteStepTaskID
            End If

            RelatedBusiness.RouteController(Context, FBEnumerations.RoutedItemDirection.Forward, Comment, ToStep, DestinationLocation)

            m_ObjectValid = True

        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj,
                                New Exception("Could not find a Business Object"), RelatedBusiness)
        End If
    End Sub
    ''' <summary>
    ''' Sends the item backward through RouteNext with 0 as the target step. Throws on a False guard
    ''' or a missing business parent, the same way Complete does.
    ''' </summary>
    Public Sub Reject(ByVal Comment As String)
        Dim DestinationLocation As String
        ' Check state of this object
        If Not m_ObjectValid Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object no longer valid for updating. This is normally due to object being operated on by another method that changes its state."), Nothing)
        End If

        Dim RelatedBusiness As BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
        If Not RelatedBusiness Is Nothing Then
            DestinationLocation = String.Empty
            ' An item with no route gets RouteStepTaskID -2.
            If m_RouteID = 0 Then
                RouteStepTaskID = -2
            End If
            ' Unlike Complete, this overwrites CompletedStepTaskID with -2 unconditionally, so any
            ' earlier value is lost. The property setter does not touch the sync flag.
            CompletedStepTaskID = -2
            RelatedBusiness.RouteNext(Me, FBEnumerations.RoutedItemDirection.Backward, Comment, 0, DestinationLocation)
            m_ObjectValid = True
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj,
                                New Exception("Could not find a Business Object"), RelatedBusiness)
        End If
    End Sub
    ''' <summary>
    ''' Hands reassignment to RouteReassign by RoutedItemID rather than passing this instance. The
    ''' UserID parameter shadows the UserID property, so inside this method UserID means the new
    ''' assignee, and this item's m_UserID is not changed here.
    ''' </summary>
    Public Sub Reassign(ByVal UserID As Long, ByVal Comment As String)

        Dim DestinationLocation As String

        ' Check state of this object
        If Not m_ObjectValid Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object no longer valid for updating. This is normally due to object being operated on by another method that changes its state."), Nothing)
        End If

        Dim RelatedBusiness As BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)

        If Not RelatedBusiness Is Nothing Then

            DestinationLocation = String.Empty
            ' Sets CompletedStepTaskID to -3 and leaves RouteStepTaskID as it is, even for an item
            ' with no route.
            CompletedStepTaskID = -3

            RelatedBusiness.RouteReassign(RoutedItemID, Comment, UserID)
            m_ObjectValid = True
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj,
                                New Exception("Could not find a Business Object"), RelatedBusiness)
        End If
    End Sub

    ''' <summary>
    ''' The result comes from RouteCancel and is assigned through the function name. When the guard
    ''' fails or no business parent exists, this throws instead of returning False.
    ''' </summary>
    Public Function Cancel() As Boolean

        Dim DestinationLocation As String
        ' Check state of this object
        If Not m_ObjectValid Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object no longer valid for updating. This is normally due to object being operated on by another method that changes its state."), Nothing)
        End If

        Dim RelatedBusiness As BaseBusiness = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)

        If Not RelatedBusiness Is Nothing Then

            DestinationLocation = String.Empty

            ' An item with no route gets RouteStepTaskID -4, and CompletedStepTaskID is then set
            ' to -4 regardless, following the same shape as Reject with its own value.
            If m_RouteID = 0 Then
                RouteStepTaskID = -4
            End If

            CompletedStepTaskID = -4
            Cancel = RelatedBusiness.RouteCancel(Me)
            m_ObjectValid = True
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj,
                                New Exception("Could not find a Business Object"), RelatedBusiness)
        End If
    End Function

    Public Overrides Sub UpdateChildIDs()

    End Sub


    ''' <summary>
    ''' Finds the business parent with the inherited FindParent, not the FBFunctions.FindParent used
    ''' by the action methods, and throws the same workflow error when none is found.
    ''' </summary>
    Public Function GetRoutePathComment() As String


        Dim RelatedBusiness As BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
        If RelatedBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj, New Exception("Could not find a Business Object"), RelatedBusiness)
        End If
        Return GetRoutePathComment(RelatedBusiness)

    End Function

    ''' <summary>
    ''' Reads the path comment stored as an extended property of the item's RoutePath. The path must
    ''' exist, because the result of GetObjectItem is used without a Nothing check.
    ''' </summary>
    Public Function GetRoutePathComment(ByVal business As BaseBusiness) As String

        Dim rp As RoutePath = business.GetObjectItem(FBEnumerations.ObjectType.RoutePath, m_RoutePathID)

        ' The key is PATH_COMMENT followed by StreamGUID, so each stream keeps its own comment on
        ' the same path. Fill loads only properties that match this filter.
        rp.ExtendedProperties.Filter.PropertyKey = "PATH_COMMENT" + StreamGUID
        rp.ExtendedProperties.Fill()
        Dim comment As String = String.Empty
        ' Only the first filtered property is read. A single leading tilde is stripped, so
        ' "~Approved" becomes "Approved" and "~" alone becomes an empty string.
        If Not rp.ExtendedProperties.Item(0) Is Nothing Then
            comment = rp.ExtendedProperties.Item(0).PropertyValue
            If comment.StartsWith("~") Then
                comment = comment.Substring(1)
            End If
        End If

        ' An empty or missing path comment falls back to the item's own Comment, so a stripped "~"
        ' also returns the item comment.
        If String.IsNullOrEmpty(comment) Then
            Return m_Comment
        Else
            Return comment
        End If


    End Function
    ''' <summary>
    ''' Writes the given pick list onto the item's RoutePath through a new PickList helper. When
    ''' GetObject returns Nothing, nothing is written and no error is raised.
    ''' </summary>
    Public Sub SetPickList(ByVal pickList As PickList)
        Dim rtehandler = New PickList()
        Dim objrp As Object = GetObject(FBEnumerations.ObjectType.RoutePath, RoutePathID)
        If Not objrp Is Nothing Then

            rtehandler.SetPickList(DirectCast(objrp, RoutePath), pickList)
        End If
    End Sub
    ''' <summary>
    ''' Reads the pick list for the item's RoutePath. Unlike SetPickList there is no Nothing check,
    ''' so a missing path reaches PickList.GetPickList as Nothing, and the outcome depends on that
    ''' method.
    ''' </summary>
    Public Function GetPickList() As String

        Dim rtehandler = New PickList()
        Dim objrp As Object = GetObject(FBEnumerations.ObjectType.RoutePath, RoutePathID)
        Return rtehandler.GetPickList(DirectCast(objrp, RoutePath))
    End Function
End Class
