' Holds the data for one batch relation change: a parent type and ID, one child type with a list
' of child IDs, and a sync action that starts as Add. It carries no logic itself and can be the
' payload of a Command, which checks for this type when reading XML. Types start as Unknown and
' the parent ID as 0 until set.
Namespace Commands
Public Class BatchSync
    Private m_ChildType As FBEnumerations.ObjectType = FBEnumerations.ObjectType.Unknown
    ''' <summary>
    ''' Untyped ArrayList that starts empty; the setter replaces the list reference instead of
    ''' copying items into it.
    ''' </summary>
    Private m_ChildIDs As New ArrayList
    Private m_ParentType As FBEnumerations.ObjectType = FBEnumerations.ObjectType.Unknown
    Private m_ParentID As Long = 0
    Private m_SyncAction As FBEnumerations.BatchSyncType = FBEnumerations.BatchSyncType.Add

    Public Property ChildType() As FBEnumerations.ObjectType
        Get
            Return m_ChildType
        End Get
        Set(ByVal Value As FBEnumerations.ObjectType)
            m_ChildType = Value
        End Set
    End Property

    Public Property ChildIDs() As ArrayList
        Get
            Return m_ChildIDs
        End Get
        Set(ByVal Value As ArrayList)
            m_ChildIDs = Value
        End Set
    End Property

    Public Property ParentType() As FBEnumerations.ObjectType
        Get
            Return m_ParentType
        End Get
        Set(ByVal Value As FBEnumerations.ObjectType)
            m_ParentType = Value
        End Set
    End Property

    Public Property ParentID() As Long
        Get
            Return m_ParentID
        End Get
        Set(ByVal Value As Long)
            m_ParentID = Value
        End Set
    End Property

    Public Property SyncAction() As FBEnumerations.BatchSyncType
        Get
            Return m_SyncAction
        End Get
        Set(ByVal Value As FBEnumerations.BatchSyncType)
            m_SyncAction = Value
        End Set
    End Property
End Class
End Namespace
