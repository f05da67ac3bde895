' Gathers the criteria for looking up automation events in one serializable BaseFilter subclass:
' IDs for the event, its routed item, route step, server group, server, parent event and parent
' route, three From/To date-time ranges, a status and an action string. The constructor fixes a
' start value for each of the fifteen fields, and each property is a direct get/set pair over one
' field. The property names drop the underscore used in the range field names, so ExpireDateFrom
' reads m_ExpireDate_From, and the same holds for all six range fields. Nothing validates input or
' ties fields to each other.
Imports System
Namespace Filter
    <Serializable()> Public Class AutomationEventFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_AutomationEventID As Int64
        Private m_RoutedItemID As Int64
        Private m_RouteStepID As Int64
        Private m_ServerGroupID As Int64
        Private m_ServerID As Int64
        ''' <summary>
        ''' Each _From/_To pair forms a range by name only; they are independent fields, so nothing
        ''' keeps From at or before To.
        ''' </summary>
        Private m_ExpireDate_From As DateTime
        Private m_ExpireDate_To As DateTime
        Private m_StartTime_From As DateTime
        Private m_StartTime_To As DateTime
        Private m_EndTime_From As DateTime
        Private m_EndTime_To As DateTime
        Private m_Status As FBEnumerations.AutomationEventStatus
        Private m_ParentAutomationEventID As Int64
        Private m_Action As String
        Private m_ParentRouteID As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            m_AutomationEventID = 0
            m_RoutedItemID = 0
            m_RouteStepID = 0
            m_ServerGroupID = 0
            m_ServerID = 0
            ' Visual Basic's implicit conversion turns the string literals into DateTime values at
            ' run time; with day and month both 1, the value is 1 January 1990 under either a
            ' month-first or a day-first culture, and all six range fields start equal.
            m_ExpireDate_From = "1/1/1990"
            m_ExpireDate_To = "1/1/1990"
            m_StartTime_From = "1/1/1990"
            m_StartTime_To = "1/1/1990"
            m_EndTime_From = "1/1/1990"
            m_EndTime_To = "1/1/1990"
            ' Status starts at Pending rather than at a neutral value, so a filter used without
            ' setting Status still carries that status.
            m_Status = FBEnumerations.AutomationEventStatus.Pending
            m_ParentAutomationEventID = 0
            ' Action is free text starting as "SELECT"; the setter takes any string, including
            ' Nothing, without checking it against a list of allowed values.
            m_Action = "SELECT"
            m_ParentRouteID = 0
        End Sub

#End Region

#Region "Public Properties"

        Public Property AutomationEventID() As Int64
            Get
                Return m_AutomationEventID
            End Get

            Set(ByVal Value As Int64)
                m_AutomationEventID = Value
            End Set
        End Property

        Public Property RoutedItemID() As Int64
            Get
                Return m_RoutedItemID
            End Get

            Set(ByVal Value As Int64)
                m_RoutedItemID = Value
            End Set
        End Property

        Public Property RouteStepID() As Int64
            Get
                Return m_RouteStepID
            End Get

            Set(ByVal Value As Int64)
                m_RouteStepID = Value
            End Set
        End Property

        Public Property ServerGroupID() As Int64
            Get
                Return m_ServerGroupID
            End Get

            Set(ByVal Value As Int64)
                m_ServerGroupID = Value
            End Set
        End Property

        Public Property ServerID() As Int64
            Get
                Return m_ServerID
            End Get

            Set(ByVal Value As Int64)
                m_ServerID = Value
            End Set
        End Property

        ''' <summary>
        ''' ExpireDateFrom is backed by m_ExpireDate_From; renaming either the property or the field
        ''' means updating both sides of the pair, and the same applies to the other five range
        ''' properties.
        ''' </summary>
        Public Property ExpireDateFrom() As DateTime
            Get
                Return m_ExpireDate_From
            End Get

            Set(ByVal Value As DateTime)
                m_ExpireDate_From = Value
            End Set
        End Property

        Public Property ExpireDateTo() As DateTime
            Get
                Return m_ExpireDate_To
            End Get

            Set(ByVal Value As DateTime)
                m_ExpireDate_To = Value
            End Set
        End Property

        Public Property StartTimeFrom() As DateTime
            Get
                Return m_StartTime_From
            End Get

            Set(ByVal Value As DateTime)
                m_StartTime_From = Value
            End Set
        End Property

        Public Property StartTimeTo() As DateTime
            Get
                Return m_StartTime_To
            End Get

            Set(ByVal Value As DateTime)
                m_StartTime_To = Value
            End Set
        End Property

        Public Property EndTimeFrom() As DateTime
            Get
                Return m_EndTime_From
            End Get

            Set(ByVal Value As DateTime)
                m_EndTime_From = Value
            End Set
        End Property

        Public Property EndTimeTo() As DateTime
            Get
                Return m_EndTime_To
            End Get

            Set(ByVal Value As DateTime)
                m_EndTime_To = Value
            End Set
        End Property

        Public Property Status() As FBEnumerations.AutomationEventStatus
            Get
                Return m_Status
            End Get

            Set(ByVal Value As FBEnumerations.AutomationEventStatus)
                m_Status = Value
            End Set
        End Property

        Public Property Action() As String
            Get
                Return m_Action
            End Get

            Set(ByVal Value As String)
                m_Action = Value
            End Set
        End Property

        Public Property ParentAutomationEventID() As Int64
            Get
                Return m_ParentAutomationEventID
            End Get

            Set(ByVal Value As Int64)
                m_ParentAutomationEventID = Value
            End Set
        End Property

        Public Property ParentRouteID() As Int64
            Get
                Return m_ParentRouteID
            End Get

            Set(ByVal Value As Int64)
                m_ParentRouteID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
