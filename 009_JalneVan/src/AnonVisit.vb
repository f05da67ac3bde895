' Represents one AnonVisit record as a Base-derived business object. It holds an email, a
' HashPassword string, Type, FileID, RoutePathID and Status numbers, and a start date. Every
' scalar setter moves the inherited sync flag from NoChange to Edit, so a visit changed after
' loading can be told apart from an untouched one. An AnonFormHist collection hangs off the visit.
' The constructor wires that collection to the visit after it sets the object type.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations

<Serializable()>
Public Class AnonVisit
    Inherits Base

    'private member variables
    Private m_AnonVisitID As String = ""
    ''' <summary>
    ''' String fields start as empty strings and Long fields at zero, so a fresh visit returns empty
    ''' text and zeros rather than Nothing.
    ''' </summary>
    Private m_Email As String = ""
    Private m_HashPassword As String = ""
    Private m_Type As Long = 0
    Private m_FileID As Long = 0
    Private m_RoutePathID As Long = 0
    Private m_Status As Long = 0
    ''' <summary>
    ''' No initializer, so this holds the default Date value until DateStarted is assigned.
    ''' </summary>
    Private m_DateStarted As Date

    Property AnonVisitID() As String
        Get
            Return Me.m_AnonVisitID
        End Get

        Set(ByVal Value As String)
            ' Only a NoChange flag becomes Edit, and any other flag value is kept as it is. Each
            ' scalar setter below repeats this same rule.
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_AnonVisitID = Value
        End Set
    End Property

    Property Email() As String
        Get
            Return Me.m_Email
        End Get

        Set(ByVal Value As String)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_Email = Value
        End Set
    End Property

    Property HashPassword() As String
        Get
            Return Me.m_HashPassword
        End Get

        Set(ByVal Value As String)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_HashPassword = Value
        End Set
    End Property

    Property Type() As Long
        Get
            Return Me.m_Type
        End Get

        Set(ByVal Value As Long)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_Type = Value
        End Set
    End Property

    Property FileID() As Long
        Get
            Return Me.m_FileID
        End Get

        Set(ByVal Value As Long)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_FileID = Value
        End Set
    End Property

    Property RoutePathID() As Long
        Get
            Return Me.m_RoutePathID
        End Get

        Set(ByVal Value As Long)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_RoutePathID = Value
        End Set
    End Property

    Property Status() As Long
        Get
            Return Me.m_Status
        End Get

        Set(ByVal Value As Long)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_Status = Value
        End Set
    End Property

    Property DateStarted() As Date
        Get
            Return Me.m_DateStarted
        End Get

        Set(ByVal Value As Date)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then Me.m_SyncFlag = ObjectSyncFlag.Edit

            Me.m_DateStarted = Value
        End Set
    End Property

    'sets the collection property
    <System.NonSerialized()>
    <System.Xml.Serialization.XmlIgnore()>
    Private m_AnonFormHist As New AnonFormHistCollection
    ''' <summary>
    ''' The field is NonSerialized and both field and property are XmlIgnore, so a serialized visit
    ''' carries no form history. Unlike the scalar setters, the setter also leaves the sync flag
    ''' alone.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Property AnonFormHist() As AnonFormHistCollection
        Get
            Return Me.m_AnonFormHist
        End Get

        Set(ByVal Value As AnonFormHistCollection)
            Me.m_AnonFormHist = Value
        End Set
    End Property

    'wires all collections
    Friend Overrides Sub WireCollections()
        ' The visit's own collection is wired first, and the base class's wiring runs after it.
        Me.WireCollection(Me.AnonFormHist)
        MyBase.WireCollections()
    End Sub

    'constructors
    Public Sub New()
        MyBase.New()
        ' The type is set before WireCollections runs, so the wiring works on an object that
        ' already reports itself as AnonVisit.
        Me.m_ObjectType = FBEnumerations.ObjectType.AnonVisit

        Me.WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        ' A visit shown as text reads as its email, or as an empty string when none is set.
        Return Me.m_Email
    End Function

    Public Overrides Function Delete() As Boolean
        Return False
    End Function

    Public Overrides Sub UpdateChildIDs()
    End Sub

End Class
