' Represents a named group of servers with a status and a run-at setting. Its members sit in a
' SyncGroupServerCollection that is wired to it on construction. AddServerGroup puts a server into
' that collection and marks it for adding. The collection is excluded from binary and XML
' serialization, so only the group's own fields are written.
Imports JalneVan.Business
<Serializable()>
Public Class ServerGroup
    Inherits Base


    Private m_Name As String = String.Empty
    Private m_Status As FBEnumerations.ServerGroupStatus = FBEnumerations.ServerGroupStatus.Active
    Private m_RunAt As FBEnumerations.ServerGroupRunAt = FBEnumerations.ServerGroupRunAt.OnSite

    ''' <summary>
    ''' NonSerialized skips this field, and binary deserialization runs no field initializers. After
    ''' such a round trip Servers is Nothing until a collection is assigned.
    ''' </summary>
    <NonSerialized()>
    <Xml.Serialization.XmlIgnore()>
    Private m_Servers As New SyncGroupServerCollection

#Region "Object Properties"
    Public Property ServerGroupID() As Long
        Get
            Return MyBase.m_ObjectID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            MyBase.m_ObjectID = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = value
        End Set
    End Property
    Public Property Status() As FBEnumerations.ServerGroupStatus
        Get
            Return m_Status
        End Get
        Set(value As FBEnumerations.ServerGroupStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = value
        End Set
    End Property
    Public Property RunAt() As FBEnumerations.ServerGroupRunAt
        Get
            Return m_RunAt
        End Get
        Set(ByVal value As FBEnumerations.ServerGroupRunAt)
            ' Unlike the other setters, this one leaves m_SyncFlag unchanged.
            m_RunAt = value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()>
    Public Property Servers() As SyncGroupServerCollection
        Get
            Return m_Servers
        End Get
        Set(value As SyncGroupServerCollection)
            ' The assigned collection is stored as it is. WireCollection runs only from
            ' WireCollections.
            m_Servers = value
        End Set
    End Property
#End Region

#Region "Object Methods"
    Friend Overrides Sub WireCollections()
        WireCollection(Servers)
        MyBase.WireCollections()
    End Sub
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ServerGroup
        WireCollections()
    End Sub
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    Public Overrides Sub UpdateChildIDs()
    End Sub
    Public Sub AddServerGroup(ByVal Server As Server)
        Servers.Add(Server)
        ' The flag becomes Add after the server is in the collection, whatever flag it carried
        ' before.
        Server.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
    End Sub

#End Region

End Class
