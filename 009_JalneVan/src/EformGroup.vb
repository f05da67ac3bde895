' Holds one record linking an eform to a group, with a parent eform ID and a priority, as loaded
' and saved through its collection. Each property setter promotes the sync flag from NoChange to
' Edit before storing the value, so any change marks the object for update and leaves other flags
' as they are. The record ID lives in the inherited m_ObjectID.
Option Explicit On

<Serializable()> Public Class EformGroup
    Inherits Base
    'Class properties
    Private m_EformID As Long = 0
    Private m_ParentEformID As Long = 0
    Private m_Priority As Long = 0
    Private m_GroupID As Long = 0
    Public Property EformID() As Long
        Get
            Return m_EformID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange is promoted, so an object flagged Add keeps Add and is still inserted;
            ' e.g. a NoChange object given EformID = 5 becomes Edit.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_EformID = Value
        End Set
    End Property
    Public Property EformGroupID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property
    Public Property GroupID() As Long
        Get
            Return m_GroupID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_GroupID = Value
        End Set
    End Property
    Public Property ParentEformID() As Long
        Get
            Return m_ParentEformID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ParentEformID = Value
        End Set
    End Property
    Public Property Priority() As Long
        Get
            Return m_Priority
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Priority = Value
        End Set
    End Property
    'class methods
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.EformGroup
        WireCollections() 'Needs to execute after setting property values
    End Sub
    ''' <summary>
    ''' Left empty because this class holds no child collections whose stored parent IDs would need
    ''' to follow its own ID.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
