Imports System.Xml.Serialization

Namespace Conditions
''' <summary>
''' Base class for the terms of routing-rule conditions (a value that is evaluated against the
''' routing context). Saved through TermSerializer, which writes the concrete type name, so each
''' subclass must be XML-serializable by XmlSerializer on its own.
''' </summary>
Public MustInherit Class Term
	Implements ITerm

	Protected Sub New()
	End Sub

	''' <summary>
	''' Not saved to XML. The condition or action that holds the term assigns it before Evaluate.
	''' </summary>
	<XmlIgnore()> _
	Public Property Context() As RoutingRuleContext Implements ITerm.Context
		Get
			Return m_Context
		End Get
		Set(value As RoutingRuleContext)
			m_Context = value
		End Set
	End Property
	Private m_Context As RoutingRuleContext

	Public Property Order() As Integer Implements ITerm.Order
		Get
			Return m_Order
		End Get
		Set(value As Integer)
			m_Order = value
		End Set
	End Property
	Private m_Order As Integer
	Public MustOverride ReadOnly Property LongDescription() As String Implements ITerm.LongDescription
	Public MustOverride ReadOnly Property ShortDescription() As String Implements ITerm.ShortDescription
	Public MustOverride ReadOnly Property Image16x16() As System.Drawing.Bitmap Implements ITerm.Image16x16
	Public MustOverride Function ConfigScreen() As System.Windows.Forms.UserControl Implements ITerm.ConfigScreen
	Public MustOverride Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean Implements ITerm.ConfigSave
	Public MustOverride Function Validate(ByRef message As String) As Boolean Implements ITerm.Validate
	Public MustOverride Function Evaluate(ByVal Argument As Object) As Object Implements ITerm.Evaluate
	Public MustOverride Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType Implements ITerm.EvaluatedType

	''' <summary>
	''' Evaluates with no argument (the value the term gives on its own).
	''' </summary>
	Public Function Evaluate() As Object
		Return Evaluate(Nothing)
	End Function

	Public Overrides Function ToString() As String
		Return ShortDescription
	End Function

	''' <summary>
	''' Saves a term as text: a Rule holding one ExtendedUpdate whose ValueTerm is the term.
	''' </summary>
	Public Shared Function PackageInRule(ByVal t As Term) As String
		Dim r As New Rule
		r.Actions.Add(New Actions.ExtendedUpdate With {.Order = 1, .ValueTerm = t})
		Return FBFunctions.SerializeToString(r)
	End Function

	''' <summary>
	''' Reads back a term saved by PackageInRule (Nothing when the text holds none).
	''' </summary>
	Public Shared Function UnpackFromRule(ByVal s As String) As Term
		Dim r As Rule = TryCast(FBFunctions.DeserializeFromString(s, GetType(Rule)), Rule)
		If r Is Nothing OrElse r.Actions.Count = 0 OrElse Not TypeOf r.Actions(0) Is Actions.ExtendedUpdate Then Return Nothing
		Return CType(r.Actions(0), Actions.ExtendedUpdate).ValueTerm
	End Function

	''' <summary>
	''' Throws on the first of Context, Business, Project or Route that is Nothing, like the
	''' condition and action versions. s names the caller in the error text.
	''' </summary>
	Protected Sub ValidateContext(s As String)
		If m_Context Is Nothing Then Throw New Exception("Term-" & s & ": " & My.Resources.Routing_Rules_String11)
		If m_Context.Business Is Nothing Then Throw New Exception("Term-" & s & ": " & My.Resources.Routing_Rules_String12)
		If m_Context.Project Is Nothing Then Throw New Exception("Term-" & s & ": " & My.Resources.Routing_Rules_String13)
		If m_Context.Route Is Nothing Then Throw New Exception("Term-" & s & ": " & My.Resources.Routing_Rules_String14)
	End Sub
End Class
End Namespace
