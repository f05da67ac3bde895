' Abstract base for routing-rule actions, plus an XML wrapper that lets a list of differently
' typed actions be serialized. Action carries the runtime context and an ordering number.
' Subclasses must supply descriptions, an icon, a configuration control with its save step,
' validation and execution. ActionSerializer converts implicitly to and from Action. On write it
' records the concrete type name in a "type" attribute and serializes the object as that type. On
' read it resolves the name back to a type, checks that it derives from Action, and deserializes
' the inner element.
Imports System.Xml.Serialization

Public MustInherit Class Action
	Implements IAction

	Protected Sub New()
	End Sub

	''' <summary>
	''' Context is set at run time before Execute, so it is kept out of the serialized XML.
	''' </summary>
	<XmlIgnore()> _
	Public Property Context() As RoutingRuleContext Implements IAction.Context
		Get
			Return m_Context
		End Get
		Set(value As RoutingRuleContext)
			m_Context = value
		End Set
	End Property
	Private m_Context As RoutingRuleContext

	Public Property Order() As Integer Implements IAction.Order
		Get
			Return m_Order
		End Get
		Set(value As Integer)
			m_Order = value
		End Set
	End Property
	Private m_Order As Integer
	Public MustOverride ReadOnly Property LongDescription() As String Implements IAction.LongDescription
	Public MustOverride ReadOnly Property ShortDescription() As String Implements IAction.ShortDescription
	Public MustOverride ReadOnly Property Image16x16() As System.Drawing.Bitmap Implements IAction.Image16x16
	Public MustOverride Function ConfigScreen() As System.Windows.Forms.UserControl Implements IAction.ConfigScreen
	Public MustOverride Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean Implements IAction.ConfigSave
	Public MustOverride Function Validate(ByRef message As String) As Boolean Implements IAction.Validate
	Public MustOverride Function Execute() As FBEnumerations.RoutingRuleResult Implements IAction.Execute

	''' <summary>
	''' Controls that display the object directly, such as list boxes, show the short description.
	''' </summary>
	Public Overrides Function ToString() As String
		Return ShortDescription
	End Function

	''' <summary>
	''' Subclasses call this before running to fail early. It throws on the first missing item,
	''' checked in order: Context, Business, Project, Route. The message combines resource strings
	''' with the caller-supplied name s. File, Document and RoutedItem are not checked here.
	''' </summary>
	Protected Sub ValidateContext(s As String)
		If m_Context Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & s & ": " & My.Resources.Routing_Rules_String11)
		If m_Context.Business Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & s & ": " & My.Resources.Routing_Rules_String12)
		If m_Context.Project Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & s & ": " & My.Resources.Routing_Rules_String13)
		If m_Context.Route Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & s & ": " & My.Resources.Routing_Rules_String14)
	End Sub
End Class

Public Class ActionSerializer
	Implements IXmlSerializable

	''' <summary>
	''' Nothing maps to Nothing in both directions, so a null list entry stays null rather than
	''' becoming an empty wrapper.
	''' </summary>
	Public Shared Widening Operator CType(c As Action) As ActionSerializer
		Return If(c Is Nothing, Nothing, New ActionSerializer(c))
	End Operator

	Public Shared Widening Operator CType(c As ActionSerializer) As Action
		Return If(c Is Nothing, Nothing, c.Parameters)
	End Operator

	Public Sub New()
	End Sub
	Public Sub New(cond As Action)
		m_Action = cond
	End Sub
	Private m_Action As Action

	Public ReadOnly Property Parameters As Action
		Get
			Return m_Action
		End Get
	End Property

	Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
		Return Nothing
	End Function

	Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' WriteXml stores Type.ToString, a namespace-qualified name without an assembly.
        ' Type.GetType resolves such names only in the calling assembly or mscorlib, so the loop
        ' below tries each loaded assembly and keeps the first match.
        Dim t As Type = Type.GetType(reader.GetAttribute("type"))
        If t Is Nothing Then
            Dim currentDomain As AppDomain = AppDomain.CurrentDomain
            For Each a As System.Reflection.Assembly In currentDomain.GetAssemblies()
                Dim tTemp As Type = a.GetType(reader.GetAttribute("type"))
                If Not tTemp Is Nothing Then
                    t = tTemp
                    Exit For
                End If
            Next
        End If
        ' A name that cannot be resolved, or that resolves to a type not derived from Action, is
        ' rejected before any XmlSerializer is built for it.
        If t Is Nothing OrElse Not GetType(Action).IsAssignableFrom(t) Then
            Throw New System.Xml.XmlException("Unknown Action type: " & reader.GetAttribute("type"))
        End If
        ' The reader steps into the wrapper element, deserializes its single child, then consumes
        ' the wrapper's end tag so the enclosing list reader continues at the next element.
        reader.ReadStartElement()
        m_Action = New System.Xml.Serialization.XmlSerializer(t).Deserialize(reader)
        reader.ReadEndElement()
    End Sub

	Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
		writer.WriteAttributeString("type", m_Action.GetType.ToString)
		Dim s As New System.Xml.Serialization.XmlSerializer(m_Action.GetType)
		Try
			s.Serialize(writer, m_Action)
		Catch ex As Exception
			' Errors go to HandleError and are not rethrown, so the writer may hold partially
			' written content.
			FBFunctions.HandleError(ex, "Error Serializing Action")
		End Try
	End Sub
End Class
