' Holds one comment attached to a file: the file's id, the author's user id and display name, the
' comment date and the text. Each property setter promotes the inherited sync flag from NoChange
' to Edit before storing the value, so any change marks the object as needing to be saved. The
' comment's own id is kept in the inherited object id, not in a private field.
Option Explicit On

<Serializable()> Public Class FileComment
    Inherits Base

    Private m_FileID As Int64 = 0
    Private m_UserID As Int64 = 0
    Private m_UserDisplayName As String = ""
    ''' <summary>
    ''' Date.Today has no time part, so an unset date is midnight of the day the object was built.
    ''' </summary>
    Private m_CommentDate As Date = Date.Today
    Private m_CommentText As String = ""

    Public Property FileID() As Int64
        Get
            Return m_FileID
        End Get
        Set(value As Int64)
            ' A flag already in a state other than NoChange is left unchanged by further edits.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileID = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes m_ObjectID, the id the base class tracks for this object.
    ''' </summary>
    Public Property FileCommentID() As Int64
        Get
            Return m_ObjectID
        End Get
        Set(value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = value
        End Set
    End Property

    Public Property UserDisplayName() As String
        Get
            Return m_UserDisplayName
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserDisplayName = value
        End Set
    End Property

    Public Property UserID() As Int64
        Get
            Return m_UserID
        End Get
        Set(value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = value
        End Set
    End Property

    Public Property CommentDate() As Date
        Get
            Return m_CommentDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CommentDate = value
        End Set
    End Property

    Public Property CommentText() As String
        Get
            Return m_CommentText
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CommentText = value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()
        ' The object type is assigned before WireCollections runs.
        m_ObjectType = FBEnumerations.ObjectType.FileComment
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        ' The comment text is what appears when the object is shown as a string.
        Return m_CommentText
    End Function

    ''' <summary>
    ''' Empty because this class declares no child objects of its own to pass ids to.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
