Imports JalneVan.Business

''' <summary>
''' State shared by every condition and action of a rule, with one instance passed to all of them.
''' ValidateContext needs Business, Project and Route set.
''' </summary>
Public Class RoutingRuleContext
	Public Property Business() As BaseBusiness
		Get
			Return m_Business
		End Get
		Set
			m_Business = Value
		End Set
	End Property
	Private m_Business As BaseBusiness
	Public Property Project() As Project
		Get
			Return m_Project
		End Get
		Set
			m_Project = Value
		End Set
	End Property
	Private m_Project As Project
	Public Property File() As File
		Get
			Return m_File
		End Get
		Set
			m_File = Value
		End Set
	End Property
	Private m_File As File
	Public Property Document() As Document
		Get
			Return m_Document
		End Get
		Set
			m_Document = Value
		End Set
	End Property
	Private m_Document As Document
	Public Property RoutedItem() As RoutedItem
		Get
			Return m_RoutedItem
		End Get
		Set(value As RoutedItem)
			m_RoutedItem = value
		End Set
	End Property
	Private m_RoutedItem As RoutedItem
	Public Property RouteStep() As RouteStep
		Get
			Return m_RouteStep
		End Get
		Set
			m_RouteStep = Value
		End Set
	End Property
	Private m_RouteStep As RouteStep
	Public Property Route() As Route
		Get
			Return m_Route
		End Get
		Set
			m_Route = Value
		End Set
	End Property
	Private m_Route As Route
	Public Property ExecutingRule() As Rule
		Get
			Return m_ExecutingRule
		End Get
		Set
			m_ExecutingRule = Value
		End Set
	End Property
	Private m_ExecutingRule As Rule
	''' <summary>
	''' Nothing until a caller assigns a Hashtable; users must check before use.
	''' </summary>
	Public Property Dictionary() As Hashtable
		Get
			Return m_Dictionary
		End Get
		Set
			m_Dictionary = Value
		End Set
	End Property
	Private m_Dictionary As Hashtable


	''' <summary>
	''' The RoutePath (inbox, server group, etc) of where this route path step resides
	''' </summary>
	''' <remarks></remarks>
	Public Property RoutePath() As RoutePath
		Get
			Return m_RoutePath
		End Get
		Set(ByVal value As RoutePath)
			m_RoutePath = value
		End Set
	End Property
	Private m_RoutePath As RoutePath


	''' <summary>
	''' The Diagram Designer Item that represents this rule in the designer
	''' </summary>
	''' <remarks></remarks>
	Public Property DesignerItem() As Object
		Get
			Return m_DesignerItem
		End Get
		Set(ByVal value As Object)
			m_DesignerItem = value
		End Set
	End Property
	Private m_DesignerItem As Object


	''' <summary>
	''' The Step Number, When executing a "GoToStep" action, this is set to the value to override
	''' the natural step progression
	''' </summary>
	''' <remarks></remarks>
	Public Property GoToStepNumber() As Integer
		Get
			Return m_GoToStepNumber
		End Get
		Set(value As Integer)
			m_GoToStepNumber = value
		End Set
	End Property
	Private m_GoToStepNumber As Integer
End Class
