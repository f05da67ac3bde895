' Represents an audit record tied to a project by ProjectID, with a date and a user ID, and holds
' a child FileCollection that the constructor wires through WireCollections. Each scalar setter
' moves the inherited sync flag from NoChange to Edit and leaves any other flag as it is, so the
' base class can tell loaded records from changed ones. The audit's ID is the inherited object ID.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations
<Serializable()> _
Public Class Audit
    Inherits Base

    Private m_ProjectID As Long = 0

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)

            ' Only NoChange is promoted to Edit; a flag already in another state, such as the
            ' state of a new object, is kept.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_ProjectID = Value

        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inherited object ID, so AuditID and the base ID are the same value.
    ''' </summary>
    Public Property AuditID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_ObjectID = Value

        End Set
    End Property

    ''' <summary>
    ''' Defaults to 1990/01/01 until it is set or loaded.
    ''' </summary>
    Private m_AuditDate As Date = CDate("1990/01/01")

    Public Property AuditDate() As Date
        Get
            Return m_AuditDate
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_AuditDate = Value

        End Set
    End Property

    Private m_UserID As Long = 0

    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If

            m_UserID = Value

        End Set
    End Property

    ''' <summary>
    ''' Excluded from binary and XML serialization, so the files are not carried with a serialized
    ''' audit.
    ''' </summary>
    <NonSerialized()> <Xml.Serialization.XmlIgnore()> Private m_Files As New FileCollection
    <Xml.Serialization.XmlIgnore()> Public Property Files() As FileCollection
        Get
            Return m_Files
        End Get
        Set(ByVal Value As FileCollection)
            m_Files = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()

        WireCollection(Files)

        MyBase.WireCollections()

    End Sub

    Public Sub New()
        MyBase.New()
        m_ObjectType = Core.Models.Enums.ObjectType.Audit
        WireCollections()
    End Sub

#Region " Overridables "

    Public Overrides Function ToString() As String
        ToString = m_AuditDate
    End Function

#End Region

#Region " Low level functions "

    ''' <summary>
    ''' Returns False and performs no deletion.
    ''' </summary>
    Public Overrides Function Delete() As Boolean

        Return False

    End Function

    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region

End Class
