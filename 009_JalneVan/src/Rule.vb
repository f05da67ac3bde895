Imports System.Xml.Serialization

''' <summary>
''' A timed trigger set as days, hours and minutes before or after a date, with the Rule it carries.
''' </summary>
Public Class Reminder

	<Serializable()>
	Public Enum TenseTrigger
		<ComponentModel.Description("")>
		Undefined = -1
		<ComponentModel.Description("Before")>
		Before = 0
		<ComponentModel.Description("After")>
		After = 1
	End Enum
	<Serializable()>
	Public Enum DateTrigger
		<ComponentModel.Description("")>
		Undefined = -1
		<ComponentModel.Description("Due Date")>
		DueDate = 0
		<ComponentModel.Description("Start Date")>
		StartDate = 1
		<ComponentModel.Description("Now")>
		Now = 2
	End Enum
	''' <summary>
	''' The type of reminder action
	''' </summary>
	''' <remarks></remarks>
	<Serializable()>
	Public Enum ReminderType
		''' <summary>
		''' Undefined type
		''' </summary>
		''' <remarks></remarks>
		<ComponentModel.Description("")>
		Undefined = -1
		''' <summary>
		''' Send Predefined E-mail
		''' </summary>
		''' <remarks></remarks>
		<ComponentModel.Description("Send Predefined E-mail")>
		SendPredefinedEmail = 0
		''' <summary>
		''' Send Custom E-mail
		''' </summary>
		''' <remarks></remarks>
		<ComponentModel.Description("Send E-mail")>
		SendCustomEmail = 1
		''' <summary>
		''' Perform Custom Action
		''' </summary>
		''' <remarks></remarks>
		<ComponentModel.Description("Perform set of Actions")>
		CustomAction = 2
		''' <summary>
		''' Perform Move to Step
		''' </summary>
		''' <remarks></remarks>
		<ComponentModel.Description("Move to Step")>
		MoveToStep = 3
	End Enum

	''' <summary>
	''' The Display Name of the Reminder
	''' </summary>
	''' <remarks></remarks>
	Public Property DisplayName() As String
		Get
			Return m_DisplayName
		End Get
		Set
			m_DisplayName = Value
		End Set
	End Property
	Private m_DisplayName As String
	''' <summary>
	''' The number of days before/after trigger date/time occurs for the reminder to execute
	''' </summary>
	''' <remarks></remarks>
	Public Property Days() As Integer
		Get
			Return m_Days
		End Get
		Set
			m_Days = Value
		End Set
	End Property
	Private m_Days As Integer
	''' <summary>
	''' The number of hours before/after trigger date/time occurs for the reminder to execute
	''' </summary>
	''' <remarks></remarks>
	Public Property Hours() As Integer
		Get
			Return m_Hours
		End Get
		Set
			m_Hours = Value
		End Set
	End Property
	Private m_Hours As Integer
	''' <summary>
	''' The number of minutes before/after trigger date/time occurs for the reminder to execute
	''' </summary>
	''' <remarks></remarks>
	Public Property Minutes() As Integer
		Get
			Return m_Minutes
		End Get
		Set
			m_Minutes = Value
		End Set
	End Property
	Private m_Minutes As Integer
	''' <summary>
	''' Whether if reminder should execute before or after trigger date/time
	''' </summary>
	''' <remarks></remarks>
	Public Property Tense() As TenseTrigger
		Get
			Return m_Tense
		End Get
		Set
			m_Tense = Value
		End Set
	End Property
	Private m_Tense As TenseTrigger
	''' <summary>
	''' Trigger date/time for execution
	''' </summary>
	''' <remarks></remarks>
	Public Property Trigger() As DateTrigger
		Get
			Return m_Trigger
		End Get
		Set
			m_Trigger = Value
		End Set
	End Property
	Private m_Trigger As DateTrigger
	''' <summary>
	''' The priority for the reminder
	''' </summary>
	''' <remarks></remarks>
	Public Property Priority() As Integer
		Get
			Return m_Priority
		End Get
		Set
			m_Priority = Value
		End Set
	End Property
	Private m_Priority As Integer
	''' <summary>
	''' Whether to take into account only business days
	''' </summary>
	''' <remarks></remarks>
	Public Property BusinessDays() As Boolean
		Get
			Return m_BusinessDays
		End Get
		Set(value As Boolean)
			m_BusinessDays = value
		End Set
	End Property
	Private m_BusinessDays As Boolean

	''' <summary>
	''' The Server Group name. If null then use any server group from project. If not, then use specified one.
	''' </summary>
	''' <remarks></remarks>
	Public Property ServerGroup() As ServerGroup
		Get
			Return m_ServerGroup
		End Get
		Set
			m_ServerGroup = Value
		End Set
	End Property
	Private m_ServerGroup As ServerGroup

	''' <summary>
	''' The rule to be executed
	''' </summary>
	''' <remarks></remarks>
	Public Property Rule() As Rule
		Get
			Return m_Rule
		End Get
		Set
			m_Rule = Value
		End Set
	End Property
	Private m_Rule As Rule

	''' <summary>
	''' The action to be executed
	''' </summary>
	''' <remarks></remarks>
	Public Property ActionType() As ReminderType
		Get
			Return m_ActionType
		End Get
		Set
			m_ActionType = Value
		End Set
	End Property
	Private m_ActionType As ReminderType

	''' <summary>
	''' Whether if the DayCase/Task button should appear for the reminder
	''' </summary>
	''' <remarks></remarks>
	Public Property TaskButtonVisible() As Boolean
		Get
			Return m_TaskButtonVisible
		End Get
		Set(value As Boolean)
			m_TaskButtonVisible = value
		End Set
	End Property
	Private m_TaskButtonVisible As Boolean

	Public Sub New()
		' Rule starts as an empty Rule, not Nothing.
		Me.Rule = New Rule()
		m_ServerGroup = Nothing
		m_Priority = 0
		' Tense and Trigger are not set here, so they start at 0, which is Before and DueDate, not
		' Undefined.
		ActionType = ReminderType.Undefined
		Days = 0
		Hours = 0
		Minutes = 0
		BusinessDays = False
	End Sub

	''' <summary>
	''' Enum names are used, not their Description text. For example, MoveToStep with Rule.Name
	''' "Review", Days 2, Hours 3, After and DueDate gives "Perform Review 2 Day(s) 3 Hour(s)  After
	''' the DueDate.", with two spaces left by the empty minutes part.
	''' </summary>
	Public Overrides Function ToString() As String
		If (String.IsNullOrWhiteSpace(DisplayName)) Then
			Dim what As String = ActionType.ToString()
			If (Not Me.Rule Is Nothing) Then
				If (ActionType = ReminderType.MoveToStep And Not String.IsNullOrEmpty(Me.Rule.Name)) Then
					what = Me.Rule.Name
				End If
			End If
			Dim [When] As String = Me.GetIntervalString()
			Dim Before As String = Me.Tense.ToString()
			Dim [Of] As String = Me.Trigger.ToString()
			Return String.Format("Perform {0} {1} {2} the {3}.", what, [When], Before, [Of])
		End If
		Return DisplayName
	End Function

	''' <summary>
	''' Parts that are zero or negative are left out, and all zero gives an empty string. Larger
	''' units are placed in front, each adding a trailing space.
	''' </summary>
	Private Function GetIntervalString() As String
		Dim result As String = String.Empty
		If (Me.Minutes > 0) Then
			result = String.Format("{0} {1}", Me.Minutes, "Minute(s)")
		End If
		If (Me.Hours > 0) Then
			result = String.Format("{0} {1} {2}", Me.Hours, "Hour(s)", result)
		End If
		If (Me.Days > 0) Then
			result = String.Format("{0} {1} {2}", Me.Days, "Day(s)", result)
		End If
		Return result
	End Function

End Class

<Serializable()>
Public Class Rule

	<XmlIgnore()> _
	Public Property Context() As RoutingRuleContext
		Get
			Return m_Context
		End Get
		Set(value As RoutingRuleContext)
			m_Context = value
		End Set
	End Property
	''' <summary>
	''' Never Nothing by default. XmlSerializer runs this initializer, so a loaded rule gets a new
	''' empty context.
	''' </summary>
	Private m_Context As RoutingRuleContext = New RoutingRuleContext()

	Public Property Name() As String
		Get
			Return m_Name
		End Get
		Set(value As String)
			m_Name = value
		End Set
	End Property
	Private m_Name As String

	Public Property Order() As Integer
		Get
			Return m_Order
		End Get
		Set(value As Integer)
			m_Order = value
		End Set
	End Property
	Private m_Order As Integer

	Public Property RunWhen() As FBEnumerations.RoutingRuleRunWhen
		Get
			Return m_RunWhen
		End Get
		Set(value As FBEnumerations.RoutingRuleRunWhen)
			m_RunWhen = value
		End Set
	End Property
	Private m_RunWhen As FBEnumerations.RoutingRuleRunWhen

	Public Property CurrentRunWhen() As FBEnumerations.RoutingRuleRunWhen
		Get
			Return m_CurrentRunWhen
		End Get
		Set(value As FBEnumerations.RoutingRuleRunWhen)
			m_CurrentRunWhen = value
		End Set
	End Property
	Private m_CurrentRunWhen As FBEnumerations.RoutingRuleRunWhen

	Public Property EvaluationType() As FBEnumerations.RoutingRuleEvaluationType
		Get
			Return m_EvaluationType
		End Get
		Set(value As FBEnumerations.RoutingRuleEvaluationType)
			m_EvaluationType = value
		End Set
	End Property
	Private m_EvaluationType As FBEnumerations.RoutingRuleEvaluationType = FBEnumerations.RoutingRuleEvaluationType.[And]

	''' <summary>
	''' Items are written through the wrapper so each keeps its concrete type.
	''' </summary>
	<XmlElement(Type:=GetType(ConditionSerializer))> _
	Public Property Conditions() As List(Of Condition)
		Get
			Return m_Conditions
		End Get
		Set(value As List(Of Condition))
			m_Conditions = value
		End Set
	End Property
	Private m_Conditions As List(Of Condition) = New List(Of Condition)()

	<XmlElement(Type:=GetType(ActionSerializer))> _
	Public Property Actions() As List(Of Action)
		Get
			Return m_Actions
		End Get
		Set(value As List(Of Action))
			m_Actions = value
		End Set
	End Property
	Private m_Actions As List(Of Action) = New List(Of Action)()

	Public Function Process() As FBEnumerations.RoutingRuleResult
		' Records this rule on the context so conditions and actions can see which rule is
		' running.
		m_Context.ExecutingRule = Me
		' And is the default. Any other EvaluationType value takes the Any branch below.
		If m_EvaluationType = FBEnumerations.RoutingRuleEvaluationType.[And] Then
			Dim allMet As Boolean = True
			' Stops at the first false condition, so later conditions get no Context and are not
			' evaluated. An empty list counts as all met, and the actions run.
			For Each cond As ICondition In m_Conditions
				cond.Context = Context
				If Not cond.Evaluate() Then
					allMet = False
					Exit For
				End If
			Next
			If allMet Then
				' Items run in list order; their Order values are not used here.
				For Each act As IAction In m_Actions
					act.Context = Context
					Dim result As FBEnumerations.RoutingRuleResult = act.Execute()
					' In this branch any non-Normal result ends the rule and is returned.
					If result <> FBEnumerations.RoutingRuleResult.Normal Then Return result
				Next
			End If
		Else
			Dim anyMet As Boolean = False
			' Stops at the first true condition. An empty list means none met, so the actions
			' never run.
			For Each cond As ICondition In m_Conditions
				cond.Context = Context
				If cond.Evaluate() Then
					anyMet = True
					Exit For
				End If
			Next
			If anyMet Then
				For Each act As IAction In m_Actions
					act.Context = Context
					Dim result As FBEnumerations.RoutingRuleResult = act.Execute()
					' In this branch only StopRules and StopStep end the rule; other results let
					' the next action run.
					If result = FBEnumerations.RoutingRuleResult.StopRules Or result = FBEnumerations.RoutingRuleResult.StopStep Then Return result
				Next
			End If
		End If
		Return FBEnumerations.RoutingRuleResult.Normal
	End Function

	Public Sub New()
		m_EvaluationType = FBEnumerations.RoutingRuleEvaluationType.[And]
	End Sub
End Class
