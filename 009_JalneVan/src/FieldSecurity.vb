' Holds one access-rights rule for a field number within a project and group, defaulting to
' read-write access. Every setter promotes the sync flag from NoChange to Edit before storing. The
' class has no child collections, so WireCollections only forwards to the base and UpdateChildIDs
' does nothing. In FieldSecurityCollection.FindFieldSecurity a zero GroupID, ProjectID or
' FieldNumber acts as a wildcard, so a rule with GroupID 0 applies to every group.
Option Explicit On

<Serializable()> Public Class FieldSecurity
    Inherits Base
    'Class properties
    Private m_ProjectID As Long = 0
    Private m_GroupID As Long = 0
    Private m_FieldNumber As Long = 0
    Private m_AccessRights As FBEnumerations.FieldSecurityAccessRights = FBEnumerations.FieldSecurityAccessRights.ReadWriteAccess
    Public Property FieldSecurityID() As Long
        Get
            Return Me.m_ObjectID
        End Get

        Set(Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ObjectID = value
        End Set
    End Property
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get

        Set(Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ProjectID = value
        End Set
    End Property
    Public Property GroupID() As Long
        Get
            Return m_GroupID
        End Get

        Set(Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_GroupID = value
        End Set
    End Property
    Public Property FieldNumber() As Long
        Get
            Return m_FieldNumber
        End Get

        Set(Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FieldNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as Long although the field is the enum, so values convert between the two on get and
    ''' set.
    ''' </summary>
    Public Property AccessRights() As Long
        Get
            Return m_AccessRights
        End Get

        Set(Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_AccessRights = value
        End Set
    End Property

    'Setup object collections
    Friend Overrides Sub WireCollections()
        'Setup child collections
        MyBase.WireCollections()
    End Sub

    'class methods


    Public Sub New()
        ' The object type is set before WireCollections runs, the same order the other entity
        ' constructors use.
        m_ObjectType = FBEnumerations.ObjectType.FieldSecurity
        WireCollections()

    End Sub
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
