''' <summary>
''' Records a security entry that ties a group, a project and a field number to an Indexes string.
''' The three numeric IDs start at -999 and the Indexes string starts empty. Each setter moves the
''' sync flag from NoChange to Edit. The object has no child collections.
''' </summary>
<Serializable()> _
Public Class FileSecurity

   Inherits Base

#Region "    Fields"

   ''' <summary>
   ''' The numeric IDs hold -999 until assigned, and Populate leaves them at -999 when a column is
   ''' missing from the row.
   ''' </summary>
   Private m_ProjectID As Long = -999
   Private m_GroupID As Long = -999
   Private m_FieldNumber As Long = -999
   Private m_Indexes As String = String.Empty


   ''' <summary>Gets or sets the immutable ID for this FileSecurity.</summary>
   Public Property FileSecurityID() As Long
      Get
         ' The ID is kept in the base m_ObjectID.
         Return m_ObjectID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ObjectID = value
      End Set
   End Property

   Public Property ProjectID() As Long
      Get
         Return m_ProjectID
      End Get
      Set(ByVal value As Long)
         ' Only NoChange becomes Edit; any other flag value is kept.
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ProjectID = value
      End Set
   End Property

   Public Property GroupID() As Long
      Get
         Return m_GroupID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_GroupID = value
      End Set
   End Property

   Public Property FieldNumber() As Long
      Get
         Return m_FieldNumber
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FieldNumber = value
      End Set
   End Property

   Public Property Indexes() As String
      Get
         Return m_Indexes
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_Indexes = value
      End Set
   End Property

   ''' <summary>
   ''' Only the base wiring runs, because no child collections are declared.
   ''' </summary>
   Friend Overrides Sub WireCollections()
      MyBase.WireCollections()

   End Sub

#End Region

#Region "    Constructor"

   Public Sub New()

      'just call the base to initialize our object
      MyBase.New()

      ' This must match the child type that FileSecurityCollection declares.
      m_ObjectType = FBEnumerations.ObjectType.FileSecurity

      'events must be wired up
      WireCollections()
   End Sub

#End Region

#Region "    Properties"

   ''' <summary>
   ''' Displays the Indexes string, which is empty until set.
   ''' </summary>
   Public Overrides Function ToString() As String
      Return m_Indexes
   End Function

#End Region

#Region "    Public Methods"

   ''' <summary>
   ''' Empty, because this type owns no child objects.
   ''' </summary>
   Public Overrides Sub UpdateChildIDs()

   End Sub
#End Region

End Class
