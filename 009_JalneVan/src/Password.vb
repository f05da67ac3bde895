''' <summary>
''' One entry in a user's password history. Each setter turns NoChange into Edit.
''' </summary>
<Serializable()> _
Public Class Password

   Inherits Base

#Region "    Fields"

   Private m_UserID As Long = 0
   Private m_Password As String = String.Empty
   Private m_DateChanged As Date = CType("1990/01/01", Date)

   Public Property UserID() As Long
      Get
         Return m_UserID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_UserID = value
      End Set
   End Property

   ''' <summary>Gets or sets the immutable ID for this Password.</summary>
   Public Property PasswordID() As Long
      Get
         ' The password ID is stored in the base object ID.
         Return m_ObjectID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ObjectID = value
      End Set
   End Property

   Public Property Password() As String
      Get
         Return m_Password
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_Password = value
      End Set
   End Property

   ''' <summary>Gets or sets the last time this password changed.</summary>
   Public Property DateChanged() As Date
      Get
         Return m_DateChanged
      End Get
      Set(ByVal value As Date)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_DateChanged = value
      End Set
   End Property

   ''' <summary>
   ''' Holds no collections. Unlike the other models here, this does not call
   ''' MyBase.WireCollections.
   ''' </summary>
   Friend Overrides Sub WireCollections()
   End Sub

#End Region

#Region "    Constructor"

   Public Sub New()

      'just call the base to initialize our object
      MyBase.New()

      ' This must match m_ChildObjectType in PasswordCollection.
      m_ObjectType = FBEnumerations.ObjectType.Password

      'events must be wired up
      WireCollections()
   End Sub

   ''' <summary>
   ''' Sets m_Password directly, so the sync flag stays as the base left it.
   ''' </summary>
   Public Sub New(ByVal Password As String)

      'just call the base to initialize our object
      MyBase.New()

      m_ObjectType = FBEnumerations.ObjectType.Password

      ' set the initial propertie
      m_Password = Password

      ' and wire up the events
      WireCollections()

   End Sub

#End Region

#Region "    Properties"

   Public Overrides Function ToString() As String
      Return m_Password
   End Function

#End Region

#Region "    Public Methods"

   ''' <summary>
   ''' Always returns False without calling the base. History entries are not deleted through this
   ''' object.
   ''' </summary>
   Public Overrides Function Delete() As Boolean
      Return False
   End Function

   ''' <summary>
   ''' No child collections, so nothing to update.
   ''' </summary>
   Public Overrides Sub UpdateChildIDs()

   End Sub
#End Region

End Class
