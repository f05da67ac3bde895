' Lets Term objects from JalneVan.Conditions of any concrete type pass through XmlSerializer,
' using the same scheme as the action and condition wrappers. On write, the runtime type name goes
' into a "type" attribute and the term is serialized as that type. On read, the name is resolved,
' the type is checked to derive from Term, and the inner element is deserialized. Implicit
' conversions map Nothing to Nothing and otherwise wrap or unwrap the same instance.
Imports System.Xml.Serialization
Imports JalneVan.Conditions

Public Class TermSerializer
	Implements IXmlSerializable

	Public Shared Widening Operator CType(t As Term) As TermSerializer
		Return If(t Is Nothing, Nothing, New TermSerializer(t))
	End Operator

	Public Shared Widening Operator CType(t As TermSerializer) As Term
		Return If(t Is Nothing, Nothing, t.Parameters)
	End Operator

	Public Sub New()
	End Sub
	Public Sub New(t As Term)
		m_Term = t
	End Sub

	Private m_Term As Term

	Public ReadOnly Property Parameters As Term
		Get
			Return m_Term
		End Get
	End Property

	Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
		Return Nothing
	End Function

	Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' A type whose assembly is not loaded when reading cannot be found by either lookup, which
        ' leads to the XmlException below.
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
        If t Is Nothing OrElse Not GetType(Term).IsAssignableFrom(t) Then
            Throw New System.Xml.XmlException("Unknown Term type: " & reader.GetAttribute("type"))
        End If
        reader.ReadStartElement()
        m_Term = New System.Xml.Serialization.XmlSerializer(t).Deserialize(reader)
        reader.ReadEndElement()
    End Sub

	Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
		writer.WriteAttributeString("type", m_Term.GetType.ToString)
		Dim s As New System.Xml.Serialization.XmlSerializer(m_Term.GetType)
		Try
			s.Serialize(writer, m_Term)
		Catch ex As Exception
			FBFunctions.HandleError(ex, "Error Serializing Term")
		End Try
	End Sub

End Class
