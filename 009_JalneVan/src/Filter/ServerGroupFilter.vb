' Narrows a server group lookup by group key, name, status, server key and where the group runs.
' The constructor sets Status to Active and RunAt to Any, so a new filter already carries those
' two enum choices, while the keys start at 0 and the name is empty.
Imports JalneVan.Core
Namespace Filter
<Serializable>
Public Class ServerGroupFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_ServerGroupID As Long
    ''' <summary>
    ''' Exposed as Name, not ServerGroupName.
    ''' </summary>
    Private m_ServerGroupName As String
    Private m_Status As FBEnumerations.ServerGroupStatus
    Private m_ServerID As Long
    Private m_RunAt As FBEnumerations.ServerGroupRunAt


    Public Sub New()
        m_ServerGroupID = 0
        m_ServerGroupName = String.Empty
        ' Status has no unset value here: a new filter holds Active until a caller changes it.
        m_Status = FBEnumerations.ServerGroupStatus.Active
        m_ServerID = 0
        m_RunAt = FBEnumerations.ServerGroupRunAt.Any
    End Sub

    Public Property ServerGroupID() As Long
        Get
            Return m_ServerGroupID
        End Get
        Set(ByVal Value As Long)
            m_ServerGroupID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_ServerGroupName
        End Get
        Set(ByVal Value As String)
            m_ServerGroupName = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.ServerGroupStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.ServerGroupStatus)
            m_Status = Value
        End Set
    End Property
    Public Property RunAt() As FBEnumerations.ServerGroupRunAt
        Get
            Return m_RunAt
        End Get
        Set(ByVal Value As FBEnumerations.ServerGroupRunAt)
            m_RunAt = Value
        End Set
    End Property
    Public Property ServerID() As Long
        Get
            Return m_ServerID
        End Get
        Set(ByVal Value As Long)
            m_ServerID = Value
        End Set
    End Property
End Class
End Namespace
