' Defines the update commands (file delete, file copy, application start) and a collection that
' holds them in order, plus helpers that convert any of these objects to and from XML bytes. A
' command list is built as an AutoUpdateCommandCollection, turned into bytes with Serialize, and
' later rebuilt with Functions.Deserialize by passing the collection type. Each command carries
' IgnoreErrors and CommandTimeout, which the runner reads to decide how long to retry and whether
' a failure stops the run.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

Public Class AutoUpdateCommandCollection
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' An index above the last position returns Nothing instead of throwing. XmlSerializer also
    ''' relies on this indexer together with Add to write and rebuild the collection's items.
    ''' </summary>
    Default public ReadOnly Property Item(ByVal index As Integer) As AutoUpdateCommand
        Get
            If index <= list.Count - 1 Then
                Return CType(list(index), AutoUpdateCommand)
            End If
            Return Nothing
        End Get
    End Property
    public sub Add(Byval Item as AutoUpdateCommand)
        List.Add(Item)
    End Sub
    ''' <summary>
    ''' Any exception from the underlying list is swallowed, so removing an item that is not present
    ''' does nothing.
    ''' </summary>
    public overridable sub Remove(Byval Item as AutoUpdateCommand)
        try
            List.Remove(Item)
        Catch ex as exception
        End Try
    End Sub
    ''' <summary>
    ''' Looks the command up through the indexer first, so an index past the end resolves to Nothing
    ''' and the call has no effect.
    ''' </summary>
    public overridable sub Remove(Byval index as Integer)
        try
            Remove(Item(index))
        Catch ex as exception
        End Try
    End Sub
    public ReadOnly Property Items() as System.Collections.IList
        Get
            Return List
        End Get
    End Property
    Public Function Serialize() As Byte()
        Return Functions.Serialize(Me)
    End Function
End Class

''' <summary>
''' XmlInclude registers the three concrete command types so the serializer can write and read them
''' through this base type, each tagged with its derived type.
''' </summary>
<XmlInclude(GetType(AutoUpdateFileDelete)), XmlInclude(GetType(AutoUpdateAppStart)), XmlInclude(GetType(AutoUpdateFileCopy))> _
Public MustInherit Class AutoUpdateCommand
    Public IgnoreErrors As Boolean = False
    ''' <summary>
    ''' Number of seconds the runner keeps retrying this command before giving up; the default of 10
    ''' allows about 20 tries at the runner's 512 ms spacing.
    ''' </summary>
    Public CommandTimeout as Integer = 10
    Public Function Serialize() As Byte()
        Return Functions.Serialize(Me)
    End Function
End Class

Public Class AutoUpdateFileCopy
    Inherits AutoUpdateCommand
    Public SourceFile As String = ""
    Public DestinationFile As String = ""
    Public Sub New()
    End Sub
    Public Sub New(ByVal Source As String, ByVal Destination As String, ByVal IgnoreErrors As Boolean)
        MyBase.new()
        SourceFile = Source
        DestinationFile = Destination
        Me.IgnoreErrors = IgnoreErrors
    End Sub
End Class

Public Class AutoUpdateFileDelete
    Inherits AutoUpdateCommand
    Public SourceFile As String = ""
    Public Sub New()
    End Sub
    Public Sub New(ByVal Source As String, ByVal IgnoreErrors As Boolean)
        MyBase.new()
        SourceFile = Source
        Me.IgnoreErrors = IgnoreErrors
    End Sub
End Class

Public Class AutoUpdateAppStart
    Inherits AutoUpdateCommand
    Public AppToStart As String = ""
    Public AppCommandLine As String = ""
    Public Sub New()
    End Sub
    Public Sub New(ByVal Application As String, ByVal CommandLine As String, ByVal IgnoreErrors As Boolean)
        MyBase.New()
        AppToStart = Application
        AppCommandLine = CommandLine
        Me.IgnoreErrors = IgnoreErrors
    End Sub
End Class

Public Class Functions
    Public Shared Function Serialize(Byval Obj as Object) as Byte()
        Dim MemStream As New MemoryStream
        Dim XmlSerialize As New Xml.Serialization.XmlSerializer(Obj.GetType)
        XmlSerialize.Serialize(MemStream, Obj)
        Return MemStream.ToArray
    End Function

    ''' <summary>
    ''' Copies the bytes into a stream and rewinds it before reading. The reader forbids DTDs and
    ''' has no resolver, so the XML cannot pull in external content. The caller must cast the result
    ''' to ObjType.
    ''' </summary>
    Public Shared Function Deserialize(Byval ByteArray as Byte(), Byval ObjType as Type) as Object
        Dim XmlSerialize As New Xml.Serialization.XmlSerializer(ObjType)
        Dim MemStream As New MemoryStream
        MemStream.Write(ByteArray, 0, ByteArray.Length)
        MemStream.Position = 0
        Dim ReaderSettings As New System.Xml.XmlReaderSettings
        ReaderSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
        ReaderSettings.XmlResolver = Nothing
        Return XmlSerialize.Deserialize(System.Xml.XmlReader.Create(MemStream, ReaderSettings))
    End Function
End Class
