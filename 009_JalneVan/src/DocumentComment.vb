' Holds one comment attached to a document: the document's id, the author's user id and display
' name, the comment date and the text. Every property setter promotes the inherited sync flag from
' NoChange to Edit before storing the value, so any assignment marks the object as changed, while
' a flag already in another state is left alone. The comment's own id lives in the inherited
' object id rather than in a private field.
Option Explicit On

<Serializable()> Public Class DocumentComment
    Inherits Base

    Private m_DocumentID As Int64 = 0
    Private m_UserID As Int64 = 0
    Private m_UserDisplayName As String = ""
    ''' <summary>
    ''' Date.Today carries no time part, so an unset comment date is midnight of the day the object
    ''' was created.
    ''' </summary>
    Private m_CommentDate As Date = Date.Today
    Private m_CommentText As String = ""

    Public Property DocumentID() As Int64
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Int64)
            ' Only NoChange is promoted; an object already flagged differently keeps its flag when
            ' edited again.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocumentID = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inherited m_ObjectID, so this id is the one the base class tracks for
    ''' the object.
    ''' </summary>
    Public Property DocumentCommentID() As Int64
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property UserDisplayName() As String
        Get
            Return m_UserDisplayName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserDisplayName = Value
        End Set
    End Property

    Public Property UserID() As Int64
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property

    Public Property CommentDate() As Date
        Get
            Return m_CommentDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CommentDate = Value
        End Set
    End Property

    Public Property CommentText() As String
        Get
            Return m_CommentText
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CommentText = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()
        ' The object type is set before WireCollections runs, so the base class sees a typed
        ' object when wiring.
        m_ObjectType = FBEnumerations.ObjectType.DocumentComment
        WireCollections()
    End Sub

    ''' <summary>
    ''' The comment text is what a list or debugger shows for this object.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_CommentText
    End Function

    ''' <summary>
    ''' Left empty because this class declares no child objects of its own to receive ids.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub
End Class
