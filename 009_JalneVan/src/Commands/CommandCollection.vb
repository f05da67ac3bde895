' Holds a list of Command objects and moves them to and from XML. Each Command controls its own
' XML form through IXmlSerializable. Its name, payload type name, command kind, payload object,
' payload filter and results DataSet are all written as attributes, and the complex ones are
' serialized to strings by FBFunctions. On reading, the payload type name is resolved to a Type
' and accepted only if it derives from BaseCollection or BatchSync. Only then is the payload
' deserialized. Because the payload is read using the Type attribute read earlier, attribute order
' in ReadXml matters.
Imports JalneVan.Business
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace Commands
<Serializable()>
Public Class CommandCollection
    Inherits CollectionBase

    ''' <summary>
    ''' A Nothing argument fails the TypeOf test and throws FBException. A Command with an empty
    ''' name is given a new GUID string, so every stored command has a non-empty name.
    ''' </summary>
    Public Sub Add(ByVal NewItem As Command)
        If TypeOf NewItem Is Command Then
            If NewItem.Name = String.Empty Then NewItem.Name = Guid.NewGuid.ToString
            Call List.Add(NewItem)
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub


    ''' <summary>
    ''' List.Remove throws when the object is not in the list; that exception is swallowed, so
    ''' removing an absent command has no effect.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Obj As Command)
        Try
            Call List.Remove(Obj)
        Catch excep As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return quietly; for example, with Count = 3 both index 3 and index -1
    ''' exit without removing anything.
    ''' </summary>
    Public Overridable Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Exit Sub
        Else
            Try
                Call List.RemoveAt(index)
            Catch excep As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reading past the end, such as index 5 with 3 items, returns Nothing, while a negative index
    ''' reaches List.Item and throws; the setter does no range check.
    ''' </summary>
    Public Default Property Item(ByVal index As Integer) As Command
        Get
            If index > List.Count - 1 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
        Set(ByVal Value As Command)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Both overloads hand the whole collection to FBFunctions; the second writes to the named file
    ''' and returns its Boolean result.
    ''' </summary>
    Public Function Serialize() As Byte()
        Return FBFunctions.Serialize(Me)
    End Function
    Public Function Serialize(ByVal FileName As String) As Boolean
        Return FBFunctions.Serialize(Me, FileName)
    End Function

    ''' <summary>
    ''' Reads the file with an XmlSerializer for this collection type, which drives each Command's
    ''' ReadXml. The reader is closed in Finally even when deserialization throws.
    ''' </summary>
    Public Sub Deserialize(ByVal FileName As String)
        Dim obj As New Object
        obj = Me.GetType
        Dim x As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim reader As StreamReader = New StreamReader(FileName)
        Try
            obj = x.Deserialize(reader)
        Finally
            reader.Close()
        End Try


        ' The loaded commands are appended through Add, so existing items stay and the list grows
        ' rather than being replaced.
        For Each item As Command In obj
            Me.Add(item)
        Next
    End Sub


    Public Function IndexOf(ByVal obj As Command) As Integer
        Return List.IndexOf(obj)
    End Function
    ''' <summary>
    ''' Case-insensitive match on Name through ToUpper; the first match in list order is returned,
    ''' and Nothing when none matches.
    ''' </summary>
    Public Function Find(ByVal Name As String) As Command
        Dim p As Command
        For Each p In List
            If p.Name.ToUpper = Name.ToUpper Then Return p
        Next

        Return Nothing
    End Function

End Class

''' <summary>
''' One unit of work: a payload object with its type name, a command kind that starts as Fill, and a
''' results DataSet.
''' </summary>
<Serializable()> _
Public Class Command
    Implements IXmlSerializable


#Region " Command object level variables"
    Private m_Name As String = String.Empty
    Private m_Type As String = String.Empty
    ''' <summary>
    ''' Typed Object so it can hold either a BaseCollection or a BatchSync; its Filter member is
    ''' reached late-bound.
    ''' </summary>
    Private m_Collection As Object
    Private m_CommandType As JalneVan.Commands.CommandType = CommandType.Fill
    ''' <summary>
    ''' Starts as an empty DataSet, so WriteXml emits a Results attribute unless Results was set to
    ''' Nothing.
    ''' </summary>
    Private m_Results As DataSet = New DataSet
#End Region

#Region " IXmlSerializable interface methods "

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub WriteXml(ByVal Writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        Writer.WriteAttributeString("Name", m_Name)
        Writer.WriteAttributeString("Type", m_Type)
        ' The enum value goes through VB's implicit conversion to its numeric text, which ReadXml
        ' turns back into the enum with CType.
        Writer.WriteAttributeString("CommandType", m_CommandType)

        ' The Filter lookup is late-bound; a payload without a Filter member, such as BatchSync,
        ' throws there, the exception is swallowed, and no Filter attribute is written.
        If m_Collection Is Nothing <> True Then
            Writer.WriteAttributeString("Collection", FBFunctions.SerializeToString(m_Collection))
            'Write Filter Attribute if it exists
            Try
                Writer.WriteAttributeString("Filter", FBFunctions.SerializeToString(m_Collection.Filter))
            Catch excep As Exception
                'no filter defined, so don't sweat it.
            End Try
        End If

        If Not m_Results Is Nothing Then Writer.WriteAttributeString("Results", FBFunctions.SerializeToString(m_Results))
    End Sub

    ''' <summary>
    ''' Type must be read before Collection, because the payload is deserialized into the type named
    ''' by m_Type.
    ''' </summary>
    Public Sub ReadXml(ByVal Reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim XMLAttribute As String = String.Empty
        Dim Collect As BaseCollection = Nothing
        Dim Filt As BaseCollection = Nothing

        m_Name = Reader.GetAttribute("Name")
        m_Type = Reader.GetAttribute("Type")
        m_CommandType = CType(Reader.GetAttribute("CommandType"), CommandType)

        XMLAttribute = Reader.GetAttribute("Collection")
        ' In VB, comparing a Nothing string with String.Empty gives equality, so a missing
        ' attribute is skipped the same as an empty one.
        If XMLAttribute <> String.Empty Then
            Try
                'Use the reflected type so we can validate custom classes
                'that are consumed from the database.
                Dim t As Type = System.Type.GetType(m_Type)
                ' The resolved type is checked before anything is deserialized, so the Type
                ' attribute can only produce a concrete BaseCollection or BatchSync descendant.
                ' Any failure is rethrown wrapped in FBException.
                If Not IsCommandCollectionType(t) Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
                End If
                ' Assigning through the Collection property also resets m_Type to the runtime
                ' type's name.
                Collection = FBFunctions.DeserializeFromString(XMLAttribute, t)
            Catch excep As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, excep, Nothing)
            End Try
        End If

        'Read Filter Attribute if it exists
        Try
            XMLAttribute = Reader.GetAttribute("Filter")
            If XMLAttribute <> String.Empty Then
                ' The filter text is deserialized into the runtime type of the filter the new
                ' payload already carries. If there is no payload or no Filter member, the
                ' exception is swallowed and the filter is left alone.
                m_Collection.Filter = FBFunctions.DeserializeFromString(XMLAttribute, m_Collection.Filter.GetType)
            End If
        Catch excep As Exception
            'no filter defined, so don't sweat it.
        End Try

        XMLAttribute = Reader.GetAttribute("Results")
        If XMLAttribute <> String.Empty Then
            m_Results = FBFunctions.DeserializeFromString(XMLAttribute, m_Results.GetType)
        End If

        ' All data lives in attributes, so one Read moves the reader past this element for the
        ' caller.
        Reader.Read()
    End Sub

    ''' <summary>
    ''' For example, Nothing returns False, an abstract base returns False, and a concrete class
    ''' derived from BaseCollection returns True.
    ''' </summary>
    Private Shared Function IsCommandCollectionType(ByVal t As Type) As Boolean
        If t Is Nothing Then Return False
        If t.IsAbstract OrElse t.IsInterface Then Return False
        Return GetType(BaseCollection).IsAssignableFrom(t) OrElse GetType(BatchSync).IsAssignableFrom(t)
    End Function

#End Region

#Region " Command object public properties "

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Val As String)
            m_Name = Val
        End Set
    End Property

    Public Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal Val As String)
            m_Type = Val
        End Set
    End Property

    ''' <summary>
    ''' The setter calls GetType on the value, so it needs a non-Nothing object; it keeps Type in
    ''' step with the payload's actual class.
    ''' </summary>
    Public Property Collection() As Object
        Get
            Return m_Collection
        End Get
        Set(ByVal Val As Object)
            m_Collection = Val
            m_Type = m_Collection.GetType.ToString
        End Set
    End Property

    Public Property CommandType() As JalneVan.Commands.CommandType
        Get
            Return m_CommandType
        End Get
        Set(ByVal Val As JalneVan.Commands.CommandType)
            m_CommandType = Val
        End Set
    End Property

    Public Property Results() As DataSet
        Get
            Return m_Results
        End Get
        Set(ByVal Val As DataSet)
            m_Results = Val
        End Set
    End Property

#End Region

End Class
End Namespace
