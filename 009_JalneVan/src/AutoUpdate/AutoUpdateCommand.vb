Namespace AutoUpdate
#Region "Switch AutoUpdateCommand To Abstract With Commands"
    ''' <summary>
    ''' A typed list of update commands that XmlSerializer can write as one document and read back.
    ''' </summary>
    Public Class AutoUpdateCommandCollection
        Inherits CollectionBase

        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As AutoUpdateCommand
            Get
                ' An index past the end returns Nothing instead of throwing. A negative index
                ' still reaches List.Item, and its exception propagates.
                If index > List.Count - 1 Then
                    Return Nothing
                Else
                    Return CType(List.Item(index), AutoUpdateCommand)
                End If
            End Get
        End Property

        ''' <summary>
        ''' XmlSerializer needs a public Add that takes the item type in order to rebuild the
        ''' collection when it deserializes.
        ''' </summary>
        Public Sub Add(ByVal Item As AutoUpdateCommand)
            List.Add(Item)
        End Sub

        ''' <summary>
        ''' Any exception from the removal is swallowed, so removing an item that is not present has
        ''' no visible effect.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As AutoUpdateCommand)
            Try
                List.Remove(Item)
            Catch ex As Exception

            End Try
        End Sub

        Public Overridable Overloads Sub Remove(ByVal index As Integer)
            Try
                ' The index is resolved through Item and the command is then removed by value. Any
                ' error, such as an index past the end yielding Nothing, is swallowed.
                Remove(Me.Item(index))
            Catch ex As Exception

            End Try
        End Sub

        ReadOnly Property Items() As IList
            Get
                Return Me.List
            End Get
        End Property

        Public Function Serialize() As Byte()
            Return Functions.Serialize(Me)
        End Function

    End Class

    ''' <summary>
    ''' These attributes declare the three concrete command types so XmlSerializer can write and
    ''' read them where an AutoUpdateCommand is expected. A new command type must be added here as
    ''' well.
    ''' </summary>
    <Xml.Serialization.XmlInclude(GetType(AutoUpdateFileCopy))>
    <Xml.Serialization.XmlInclude(GetType(AutoUpdateFileDelete))>
    <Xml.Serialization.XmlInclude(GetType(AutoUpdateAppStart))>
    Public MustInherit Class AutoUpdateCommand

        Public IgnoreErrors As Boolean = False
        ''' <summary>
        ''' Public fields are serialized; 10 is only the default.
        ''' </summary>
        Public CommandTimeout As Integer = 10

        Public Function Serialize() As Byte()
            Return Functions.Serialize(Me)
        End Function

    End Class

    Public Class AutoUpdateFileCopy
        Inherits AutoUpdateCommand

        Public SourceFile As String = String.Empty
        Public DestinationFile As String = String.Empty

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create this type during
        ''' deserialization; the same holds for the other command classes.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal Source As String, ByVal Destination As String, ByVal IgnoreErrors As Boolean)
            SourceFile = Source
            DestinationFile = Destination
            Me.IgnoreErrors = IgnoreErrors
        End Sub

    End Class

    Public Class AutoUpdateFileDelete
        Inherits AutoUpdateCommand

        Public SourceFile As String = String.Empty

        Public Sub New()

        End Sub

        Public Sub New(ByVal Source As String, ByVal IgnoreErrors As Boolean)
            SourceFile = Source
            Me.IgnoreErrors = IgnoreErrors
        End Sub

    End Class

    Public Class AutoUpdateAppStart
        Inherits AutoUpdateCommand

        Public AppToStart As String = String.Empty
        Public AppCommandLine As String = String.Empty

        Public Sub New()

        End Sub

        Public Sub New(ByVal Application As String, ByVal CommandLine As String, ByVal IgnoreErrors As Boolean)
            AppToStart = Application
            AppCommandLine = CommandLine
            Me.IgnoreErrors = IgnoreErrors
        End Sub

    End Class
#End Region

    Public Class Functions

        Public Shared Function Serialize(ByVal Obj As Object) As Byte()
            Dim Stream As New System.IO.MemoryStream
            ' The serializer is built for Obj's runtime type, so a command is written under its
            ' own class name. A Nothing Obj throws on GetType.
            Dim Serializer As New Xml.Serialization.XmlSerializer(Obj.GetType)
            Serializer.Serialize(Stream, Obj)
            Return Stream.ToArray
        End Function

        ''' <summary>
        ''' ObjType must match the type that was serialized. The bytes are copied into a stream and
        ''' rewound to position 0, because Deserialize reads from the current position.
        ''' </summary>
        Public Shared Function Deserialize(ByVal ByteArray As Byte(), ByVal ObjType As Type) As Object
            Dim Serializer As New Xml.Serialization.XmlSerializer(ObjType)
            Dim Stream As New System.IO.MemoryStream
            Stream.Write(ByteArray, 0, ByteArray.Length)
            Stream.Position = 0
            Return Serializer.Deserialize(Stream)
        End Function

    End Class
End Namespace
