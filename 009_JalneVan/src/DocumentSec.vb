''' <summary>
''' Holds one security entry on a document: the document and user it refers to, a status and a date.
''' Its own ID lives in the m_ObjectID inherited from Base. Every setter moves the shared sync flag
''' from NoChange to Edit. DocumentSecCollection.Populate fills these properties and then resets
''' that flag.
''' </summary>
<Serializable()> _
Public Class DocumentSec
    Inherits Base

#Region " Public Properties "

    Private m_DocumentID As Long = 0
    ''' <summary>
    ''' A new entry starts with status Deleted and the 1990/01/01 date until a caller or Populate
    ''' sets real values.
    ''' </summary>
    Private m_Status As FBEnumerations.DocumentSecStatus = FBEnumerations.DocumentSecStatus.Deleted
    Private m_UserID As Long = 0
    Private m_SecDate As Date = CType("1990/01/01", Date)

    Public Property DocumentID() As Long
        Get
            DocumentID = m_DocumentID
        End Get
        Set(ByVal Value As Long)

            ' Only NoChange becomes Edit; any other sync state already on the object is kept.
            ' Every setter below follows the same rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_DocumentID = Value
        End Set
    End Property

    Public Property DocumentSecID() As Long
        Get
            ' The security ID has no field of its own; it shares m_ObjectID with Base.
            DocumentSecID = m_ObjectID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_ObjectID = Value
        End Set
    End Property

    Public Property Status() As FBEnumerations.DocumentSecStatus
        Get
            Status = m_Status
        End Get
        Set(ByVal Value As FBEnumerations.DocumentSecStatus)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_Status = Value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            UserID = m_UserID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_UserID = Value
        End Set
    End Property

    Public Property SecDate() As Date
        Get
            SecDate = m_SecDate
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_SecDate = Value
        End Set
    End Property

#End Region

#Region " Internal Methods "

    Friend Overrides Sub WireCollections()

        MyBase.WireCollections()

    End Sub

#End Region

#Region " Public Methods "

    Public Sub New()
        MyBase.New()
        ' The object type is set before WireCollections runs. WireCollections only defers to Base,
        ' since an entry owns no collections.
        m_ObjectType = FBEnumerations.ObjectType.DocumentSec
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        Return m_SecDate 'We are actually displaying the Security Date in the Query Tree
    End Function

    ''' <summary>
    ''' Empty because an entry has no children whose IDs need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region

End Class
