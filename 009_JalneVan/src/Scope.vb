''' <summary>
''' Holds one scope record: its name, an object-type number and an Active value kept as an Integer.
''' Its setters mark the object as edited for the base class's sync logic, and ToString shows the
''' scope name.
''' </summary>
<Serializable()>
Public Class Scope
  Inherits Base

#Region "Properties"
  Private m_ScopeName As String = String.Empty
  Private m_ScopeObjectType As Long = 0
  Private m_Active As Integer = 0

  Public Property ScopeID() As Long
    Get
      ScopeID = m_ObjectID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
      m_ObjectID = Value
    End Set
  End Property

  Public Property ScopeName() As String
    Get
      ScopeName = m_ScopeName
    End Get
    Set(ByVal Value As String)
      ' Unlike ScopeID, these setters react only to a real change in value, but then replace
      ' whatever flag is current with Edit.
      If Value <> Me.m_ScopeName Then Me.m_SyncFlag = ObjectSyncFlag.Edit
      m_ScopeName = Value
    End Set
  End Property


  Public Property ScopeObjectType() As Long
    Get
      Return Me.m_ScopeObjectType
    End Get
    Set(ByVal value As Long)
      If value <> Me.m_ScopeObjectType Then Me.m_SyncFlag = ObjectSyncFlag.Edit
      Me.m_ScopeObjectType = value
    End Set
  End Property


  Public Property Active() As Integer
    Get
      Return Me.m_Active
    End Get
    Set(ByVal value As Integer)
      If value <> Me.m_Active Then Me.m_SyncFlag = ObjectSyncFlag.Edit
      Me.m_Active = value
    End Set
  End Property

#End Region

#Region "Set Parent Object"

  Friend Overrides Sub WireCollections()

    MyBase.WireCollections()

  End Sub
#End Region
#Region "Constructors"

  Public Sub New()

    MyBase.New()

    m_ObjectType = FBEnumerations.ObjectType.Scope

    WireCollections()

  End Sub


#End Region
#Region "ToString"
  Public Overloads Overrides Function ToString() As String
    ToString = m_ScopeName
  End Function

#End Region

  Public Overrides Sub UpdateChildIDs()
  End Sub

End Class
