Imports Core.Extensions

''' <summary>
''' Stores information about a <c>AutomationEvent</c>.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class AutomationEvent
    Inherits Base


#Region "   AutomationEvent Members "

    ''' <summary>
    ''' IDs start at 0 until set or loaded from a row.
    ''' </summary>
    Private m_RoutedItemID As Long = 0
    Private m_RouteStepID As Long = 0
    Private m_ServerGroupID As Long = 0
    Private m_ServerID As Long = 0
    ''' <summary>
    ''' Text fields start empty rather than Nothing.
    ''' </summary>
    Private m_OtherInfo As String = String.Empty
    ''' <summary>
    ''' New events start at priority 1; the collection's Sort puts higher values first.
    ''' </summary>
    Private m_Priority As Integer = 1
    ''' <summary>
    ''' "1/1/1990" reads as the same date whichever of day or month the culture puts first. All
    ''' three dates hold this value until set, including events loaded without that column.
    ''' </summary>
    Private m_ExpireDate As Date = CDate("1/1/1990")
    Private m_StartTime As Date = CDate("1/1/1990")
    Private m_EndTime As Date = CDate("1/1/1990")
    ''' <summary>
    ''' Status stays Unknown until it is set or loaded.
    ''' </summary>
    Private m_Status As FBEnumerations.AutomationEventStatus = FBEnumerations.AutomationEventStatus.Unknown
    Private m_ParentAutomationEventID As Long = 0
    Private m_Results As String = String.Empty
    Private m_Description As String = String.Empty
    Private m_PublishedRouteID As Long = 0
    Private m_PublishedRouteName As String = String.Empty
    Private m_PublishedMajorVersion As Integer = 0
    Private m_PublishedMinorVersion As Integer = 0
    Private m_ParentRouteName As String = String.Empty
	Private m_ParentRouteID As Long = 0
	Private m_ParentRouteType As Integer = 0

    ''' <summary>
    ''' The <c>AutomationEvent</c> id of the event
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AutomationEventID() As Long
        Get
            ' The ID is the base m_ObjectID, not a separate field, so it is the same value the
            ' base class holds as the object ID.
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange moves to Edit; any other flag is left as it is. Assigning the same
            ' value still counts as an edit. Every setter below follows this rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' The ServerGroup that this event was created for
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ServerGroupID() As Long
        Get
            Return m_ServerGroupID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ServerGroupID = Value
        End Set
    End Property

    ''' <summary>
    ''' The Server this item is routed to
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ServerID() As Long
        Get
            Return m_ServerID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ServerID = Value
        End Set
    End Property


    ''' <summary>
    ''' The <c>RouteItem</c> that this automation event refers to.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RoutedItemID() As Long
        Get
            Return m_RoutedItemID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RoutedItemID = Value
        End Set
    End Property

    ''' <summary>
    ''' The <c>RouteStep</c> that this automation event refers to.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RouteStepID() As Long
        Get
            Return m_RouteStepID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_RouteStepID = Value
        End Set
    End Property

    ''' <summary>
    ''' Any other useful information
    ''' </summary>
    ''' <remarks></remarks>
    Public Property OtherInformation() As String
        Get
            Return m_OtherInfo
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_OtherInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' The priority of this event. Higher numbers will be done before lower numbers.
    ''' </summary>
    ''' <remarks> In the case of ties, they are executed in no particular order.</remarks>
    Public Property Priority() As Integer
        Get
            ' Nothing here limits the range; the ordering itself is applied by the collection's
            ' Sort.
            Return m_Priority
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Priority = Value
        End Set
    End Property

    ''' <summary>
    ''' The ExpireDate for this item. When this date is past, the event will no longer be processed by automation
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ExpireDate() As Date
        Get
            Return m_ExpireDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ExpireDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The time the AutomationEvent was started.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StartTime() As Date
        Get
            Return m_StartTime
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_StartTime = Value
        End Set
    End Property

    ''' <summary>
    ''' The time the AutomationEvent ended
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EndTime() As Date
        Get
            Return m_EndTime
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_EndTime = Value
        End Set
    End Property

    ''' <summary>
    ''' The status of the AutomationEvent
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Status() As FBEnumerations.AutomationEventStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.AutomationEventStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Status = Value
        End Set
    End Property

    ''' <summary>
    ''' The Parent <c>AutomationEvent</c> of this AutomationEvent
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ParentAutomationEventID() As Long
        Get
            Return m_ParentAutomationEventID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentAutomationEventID = Value
        End Set
    End Property

    ''' <summary>
    ''' Any results that the AutomationEvent created, recorded here for the user to find
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Results() As String
        Get
            Return m_Results
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Results = Value
        End Set
    End Property

    ''' <summary>
    ''' A description of what this AutomationEvent is for.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Description = Value
        End Set
    End Property

    ''' <summary>
    ''' The PublishedRoute used by Event. When Automation shows the details of an event we need the 'current' route to be displayed in order to use its details.
    ''' </summary>
    Public Property PublishedRouteID() As Long
        Get
            ' The published route ID, name and versions are separate fields; setting one does not
            ' update the others.
            Return m_PublishedRouteID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PublishedRouteID = Value
        End Set
    End Property

    ''' <summary>
    ''' The Published Route Name used by this Event
    ''' </summary>
    Public Property PublishedRouteName() As String
        Get
            Return m_PublishedRouteName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PublishedRouteName = Value
        End Set
    End Property

    ''' <summary>
    ''' The Published Route Major Version
    ''' </summary>
    Public Property PublishedMajorVersion() As Integer
        Get
            Return m_PublishedMajorVersion
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PublishedMajorVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' The Published Route Minor
    ''' </summary>
    Public Property PublishedMinorVersion() As Integer
        Get
            Return m_PublishedMinorVersion
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PublishedMinorVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the ParentRouteID column by AutomationEventCollection.Populate.
    ''' </summary>
    Public Property ParentRouteID() As Long
        Get
            Return m_ParentRouteID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentRouteID = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the ParentRouteName column when loaded; starts empty until then.
    ''' </summary>
    Public Property ParentRouteName() As String
        Get
            Return m_ParentRouteName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentRouteName = Value
        End Set
    End Property

    ''' <summary>
    ''' The ParentRouteType. 
    ''' </summary>
    Public Property ParentRouteType() As Integer
        Get
            ' A plain integer; no range is checked here.
            Return m_ParentRouteType
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentRouteType = Value
        End Set
    End Property

    ''' <summary>
    ''' Type code of the task, as the list of pending tasks with prices gives it (used by
    ''' ValidateAutomationEventsBasedOnLicense); not saved.
    ''' </summary>
    Public Property TypeCD() As Integer

#End Region

#Region "  Constructors and Clone  "

    ''' <summary>
    ''' The constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' The type is set before WireCollections runs.
        m_ObjectType = FBEnumerations.ObjectType.AutomationEvent

        WireCollections()

    End Sub

#End Region

#Region "  Private and Friend methods  "

    ''' <summary>
    ''' Sets the parent of any children to this object.
    ''' </summary>
    ''' <remarks>
    ''' This should be used every time a new child is added to the collection vis the new property.
    ''' </remarks>
    Friend Overrides Sub WireCollections()
        ' This class has no child collections of its own, so only the base wiring runs.
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' With no child collections there are no child IDs to update, so this does nothing.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region

End Class
