' Describes how one field appears in a search portal: which field it points to, whether it can be
' searched on or shown, its display name, its position and its status. The ID is kept in the base
' m_ObjectID. Every setter promotes a NoChange sync flag to Edit, so a loaded field that changes
' later is seen as edited. It owns no child collections, so wiring and child-ID updates add
' nothing to the base behaviour.
Imports JalneVan.Business
<Serializable()>
Public Class SearchPortalField
    Inherits Base
    ''' <summary>
    ''' This is the ID of the exposed field. SearchPortalFieldCollection.Find looks items up by this
    ''' value, not by SearchPortalFieldID.
    ''' </summary>
    Private m_FieldID As Long = 0
    Private m_EnableSearch As Boolean = False
    Private m_EnableDisplay As Boolean = False
    ''' <summary>
    ''' SearchPortalFieldCollection.Sort orders the items by this value, so equal values leave their
    ''' relative order to the base sort.
    ''' </summary>
    Private m_SortOrder As Int32 = 0
    Private m_DisplayName As String = ""
    Private m_Status As FBEnumerations.SearchPortalFieldStatus = FBEnumerations.SearchPortalFieldStatus.Active

#Region "Object Properties"
    Public Property SearchPortalFieldID() As Long
        Get
            Return MyBase.m_ObjectID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            MyBase.m_ObjectID = value
        End Set
    End Property
    Public Property FieldID() As Long
        Get
            Return m_FieldID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FieldID = value
        End Set
    End Property
    Public Property EnableSearch() As Boolean
        Get
            Return m_EnableSearch
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_EnableSearch = value
        End Set
    End Property
    Public Property EnableDisplay() As Boolean
        Get
            Return m_EnableDisplay
        End Get
        Set(value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_EnableDisplay = value
        End Set
    End Property
    Public Property SortOrder() As Int32
        Get
            Return m_SortOrder
        End Get
        Set(value As Int32)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SortOrder = value
        End Set
    End Property
    Public Property DisplayName() As String
        Get
            Return m_DisplayName
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DisplayName = value
        End Set
    End Property
    Public Property Status() As FBEnumerations.SearchPortalFieldStatus
        Get
            Return m_Status
        End Get
        Set(value As FBEnumerations.SearchPortalFieldStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = value
        End Set
    End Property
#End Region

#Region "Object Methods"
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
    ''' <summary>
    ''' Sets the type tag before wiring. With no collections of its own, WireCollections only runs
    ''' the base version.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.SearchPortalField
        WireCollections()
    End Sub
    Public Overrides Sub UpdateChildIDs()
        'NO CHILDREN
    End Sub
#End Region
End Class
