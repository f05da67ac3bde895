' Abstract base for routing-rule conditions, together with the XML wrapper used for
' Rule.Conditions. A Condition carries the runtime context and an ordering number. Subclasses
' supply descriptions, an icon, a configuration control with its save step, validation and a
' Boolean Evaluate. ConditionSerializer writes the concrete type name into a "type" attribute and
' serializes the condition as that type. When reading, it resolves that name across loaded
' assemblies and accepts it only if the type derives from Condition. Implicit conversions let list
' items pass between the two types in either direction.
Imports System.Xml.Serialization

Public MustInherit Class Condition
	Implements ICondition

	Protected Sub New()
	End Sub

	''' <summary>
	''' The context is runtime-only; Rule.Process assigns it to each condition just before Evaluate,
	''' so it is not persisted.
	''' </summary>
	<XmlIgnore()> _
	Public Property Context() As RoutingRuleContext Implements ICondition.Context
		Get
			Return m_Context
		End Get
		Set(value As RoutingRuleContext)
			m_Context = value
		End Set
	End Property
	Private m_Context As RoutingRuleContext

	Public Property Order() As Integer Implements ICondition.Order
		Get
			Return m_Order
		End Get
		Set(value As Integer)
			m_Order = value
		End Set
	End Property
	Private m_Order As Integer
	Public MustOverride ReadOnly Property LongDescription() As String Implements ICondition.LongDescription
	Public MustOverride ReadOnly Property ShortDescription() As String Implements ICondition.ShortDescription
	Public MustOverride ReadOnly Property Image16x16() As System.Drawing.Bitmap Implements ICondition.Image16x16
	Public MustOverride Function ConfigScreen() As System.Windows.Forms.UserControl Implements ICondition.ConfigScreen
	Public MustOverride Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean Implements ICondition.ConfigSave
	Public MustOverride Function Validate(ByRef message As String) As Boolean Implements ICondition.Validate
	Public MustOverride Function Evaluate() As Boolean Implements ICondition.Evaluate

	''' <summary>
	''' The short description is what lists show when they display the condition directly.
	''' </summary>
	Public Overrides Function ToString() As String
		Return ShortDescription
	End Function

	''' <summary>
	''' This is the same fail-fast check as in Action, but each message starts with a different
	''' resource string so condition errors can be told apart. Context, Business, Project and Route
	''' are checked in that order, and the first missing one throws.
	''' </summary>
	Protected Sub ValidateContext(s As String)
		If m_Context Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & s & ": " & My.Resources.Routing_Rules_String11)
		If m_Context.Business Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & s & ": " & My.Resources.Routing_Rules_String12)
		If m_Context.Project Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & s & ": " & My.Resources.Routing_Rules_String13)
		If m_Context.Route Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & s & ": " & My.Resources.Routing_Rules_String14)
	End Sub
End Class

Public Class ConditionSerializer
	Implements IXmlSerializable

	''' <summary>
	''' Null stays null in both directions. A non-null condition is wrapped by reference, and the
	''' Parameters property returns that same instance.
	''' </summary>
	Public Shared Widening Operator CType(c As Condition) As ConditionSerializer
		Return If(c Is Nothing, Nothing, New ConditionSerializer(c))
	End Operator

	Public Shared Widening Operator CType(c As ConditionSerializer) As Condition
		Return If(c Is Nothing, Nothing, c.Parameters)
	End Operator

	Public Sub New()
	End Sub
	Public Sub New(cond As Condition)
		m_Condition = cond
	End Sub
	Private m_Condition As Condition

	Public ReadOnly Property Parameters As Condition
		Get
			Return m_Condition
		End Get
	End Property

	Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
		Return Nothing
	End Function

	Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' An unqualified name first goes through Type.GetType. If that fails, each assembly loaded
        ' in the current AppDomain is tried in turn until one defines the type.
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
        ' The type must resolve and derive from Condition. Otherwise an XmlException names the
        ' unknown type and reading stops.
        If t Is Nothing OrElse Not GetType(Condition).IsAssignableFrom(t) Then
            Throw New System.Xml.XmlException("Unknown Condition type: " & reader.GetAttribute("type"))
        End If
        ' The wrapper element is entered, its single child is deserialized as type t, and the
        ' wrapper is closed so the outer deserializer stays aligned.
        reader.ReadStartElement()
        m_Condition = New System.Xml.Serialization.XmlSerializer(t).Deserialize(reader)
        reader.ReadEndElement()
    End Sub

	Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
		writer.WriteAttributeString("type", m_Condition.GetType.ToString)
		Dim s As New System.Xml.Serialization.XmlSerializer(m_Condition.GetType)
		Try
			s.Serialize(writer, m_Condition)
		Catch ex As Exception
			' Serialization errors are reported through HandleError instead of propagating, so the
			' surrounding write continues with this element possibly incomplete.
			FBFunctions.HandleError(ex, "Error Serializing Condition")
		End Try
	End Sub
End Class
