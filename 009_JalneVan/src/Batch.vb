Imports Core.Extensions

''' <summary>
''' Stores information about a <c>Batch</c>.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class Batch
  Inherits Base

#Region "   Batch Members "

  Private m_ProjectID As Long = 0
  Private m_BatchDate As Date = CDate("1990/01/01")
  ''' <summary>
  ''' BatchName and Status start as Nothing, unlike UserName, which starts empty.
  ''' </summary>
  Private m_BatchName As String
  Private m_UserID As Long = 0
  ''' <summary>
  ''' Starts at -1 so an unset count can be told from a batch with 0 documents.
  ''' </summary>
  Private m_NumDocs As Long = -1
  Private m_UserName As String = String.Empty
  Private m_Status As String


    ''' <summary>
    ''' The <c>Project</c> this <c>Batch</c> is coming from.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ProjectID() As Long
    Get
      Return m_ProjectID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
        m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      End If
      m_ProjectID = Value
    End Set
  End Property

    ''' <summary>
    ''' The unique identifier of a <c>Batch</c>.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BatchID() As Long
    Get
      ' BatchID is the base m_ObjectID, not a separate field.
      Return m_ObjectID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
        m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      End If
      m_ObjectID = Value
    End Set
  End Property

    ''' <summary>
    ''' The date and time the <c>Batch</c> was created.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BatchDate() As Date
    Get
      Return m_BatchDate
    End Get
    Set(ByVal Value As Date)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
        m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      End If
      m_BatchDate = Value
    End Set
  End Property

    ''' <summary>
    ''' The name of the <c>Batch</c>, useful for end users searching.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BatchName() As String
    Get
      Return m_BatchName
    End Get
    Set(ByVal Value As String)
      ' This setter leaves SyncFlag alone, so changing only the name keeps an unchanged batch at
      ' NoChange. Status behaves the same way.
      m_BatchName = Value
    End Set
  End Property


    ''' <summary>
    ''' The unique identifier of the <c>User</c> who created this <c>Batch</c>.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UserID() As Long
    Get
      Return m_UserID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
        m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      End If
      m_UserID = Value
    End Set
  End Property


    ''' <summary>
    ''' The number of <c>Document's</c> contained in this <c>Batch</c>.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NumDocs() As Long
    Get
      Return m_NumDocs
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
        m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      End If
      m_NumDocs = Value
    End Set
  End Property

    ''' <summary>
    ''' The name of the <c>User</c> who created this <c>Batch</c>.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UserName() As String
    Get
      Return m_UserName
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
        m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      End If
      m_UserName = Value
    End Set
  End Property

  Public Property Status() As String
    Get
      Return m_Status
    End Get
    Set(ByVal Value As String)
      m_Status = Value
    End Set
  End Property

  ''' <summary>
  ''' Excluded from binary and XML serialization, so a serialized copy does not carry the documents.
  ''' </summary>
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_Documents As New DocumentCollection

  ''' <summary>
  ''' The <c>DocumentCollection</c> containing the <c>Documents</c> in this <c>Batch</c>.
  ''' </summary>
  ''' <remarks>
  ''' When using the web service, you will need to use the <c>ClientInterfaceBatch.Read()</c> function to access documents in this property.
  ''' </remarks>
  <Xml.Serialization.XmlIgnore()> _
  Public Property Documents() As DocumentCollection
    Get
      Return m_Documents
    End Get
    Set(ByVal Value As DocumentCollection)
      m_Documents = Value
    End Set
  End Property

#End Region

#Region "  Constructors and Clone  "

    ''' <summary>
    ''' The constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    m_ObjectType = FBEnumerations.ObjectType.Batch
    ' The type is set before WireCollections runs.
    WireCollections()

  End Sub

#End Region

#Region "  Private and Friend methods  "

  ''' <summary>
  ''' Sets the parent of any children to this object.
  ''' </summary>
  ''' <remarks>
  ''' This should be used every time a new child is added to the collection via the new property.
  ''' </remarks>
  Friend Overrides Sub WireCollections()

    WireCollection(Documents)

    ' Removing first keeps a second WireCollections call from attaching Items_ItemAdded twice.
    RemoveHandler Me.Documents.ItemAdded, AddressOf Items_ItemAdded
    AddHandler Me.Documents.ItemAdded, AddressOf Items_ItemAdded

    MyBase.WireCollections()

  End Sub


    ''' <summary>
    ''' Converts the <c>Batch </c> object to a string.
    ''' </summary>
    ''' <returns>The batch date.</returns>
    ''' <remarks>
    ''' Converts the <c>Batch</c> object to a string.
    ''' </remarks>
    Public Overrides Function ToString() As String
    ' Fixed format; a new batch gives "1990-01-01 00:00:00.000".
    Return (Me.m_BatchDate.ToString("yyyy-MM-dd HH:mm:ss.fff"))
  End Function


  Public Overrides Sub UpdateChildIDs()

  End Sub

  ''' <summary>
  ''' When we add a child item to this collection, populate the child object's batch date.
  ''' </summary>
  ''' <param name="NewObject"></param>
  ''' <param name="Cancel"></param>
  ''' <remarks></remarks>
  Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
    ' Each document gets the batch date as it stands when added; a later change to BatchDate is
    ' not copied to documents already in the collection.
    CType(NewObject, Document).BatchDate = m_BatchDate
  End Sub

#End Region

End Class
