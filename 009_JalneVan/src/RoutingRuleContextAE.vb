' Extends the routing-rule context with automation-event data: the server and server group
' involved, the automation event, and its filter. Because it inherits RoutingRuleContext, an
' instance can be passed wherever the base context is expected, such as Action.Context or
' Condition.Context.
Imports JalneVan.Filter

Public Class RoutingRuleContextAE
	Inherits RoutingRuleContext

	Public Property Server() As Server
		Get
			Return m_Server
		End Get
		Set(value As [Server])
			m_Server = value
		End Set
	End Property
	Private m_Server As Server

	Public Property ServerGroup() As ServerGroup
		Get
			Return m_ServerGroup
		End Get
		Set(value As ServerGroup)
			m_ServerGroup = value
		End Set
	End Property
	Private m_ServerGroup As ServerGroup

	Public Property AutomationEvent() As AutomationEvent
		Get
			Return m_AutomationEvent
		End Get
		Set(value As AutomationEvent)
			m_AutomationEvent = value
		End Set
	End Property
	Private m_AutomationEvent As AutomationEvent


	Public Property AutomationEventFilter() As AutomationEventFilter
		Get
			Return m_AutomationEventFilter
		End Get
		Set(value As AutomationEventFilter)
			m_AutomationEventFilter = value
		End Set
	End Property
	Private m_AutomationEventFilter As AutomationEventFilter
End Class
