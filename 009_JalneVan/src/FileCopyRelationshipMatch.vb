''' <summary>
''' Holds one match record as four Long IDs, all starting at 0: its own ID, a FileCopyRelationship
''' ID, and the parent and matched project fields it links. Any setter call changes a NoChange sync
''' flag to Edit before storing the value. The constructor sets the object type and wires
''' collections through the base only. ToString shows the match ID as text.
''' </summary>
<Serializable()> _
Public Class FileCopyRelationshipMatch
        Inherits Base

    Private m_FileCopyRelationshipMatchID As Long = 0
    Private m_FileCopyRelationshipID As Long = 0
    Private m_ParentProjectFieldID As Long = 0
    Private m_MatchedProjectFieldID As Long = 0
    Public Property FileCopyRelationshipMatchID() As Long
        Get
            Return m_FileCopyRelationshipMatchID
        End Get
        Set(ByVal Value As Long)
            ' The flag change comes before the store, and a flag already past NoChange keeps its
            ' state.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileCopyRelationshipMatchID = Value
        End Set
    End Property
    Public Property FileCopyRelationshipID() As Long
        Get
            Return m_FileCopyRelationshipID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileCopyRelationshipID = Value
        End Set
    End Property
    Public Property ParentProjectFieldID() As Long
        Get
            Return m_ParentProjectFieldID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ParentProjectFieldID = Value
        End Set
    End Property
    Public Property MatchedProjectFieldID() As Long
        Get
            Return m_MatchedProjectFieldID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_MatchedProjectFieldID = Value
        End Set
    End Property
    ''' <summary>
    ''' No child collections exist, so the base wiring is all that runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
    Public Sub New()
        MyBase.New()

        ' Set object type
        m_ObjectType = FBEnumerations.ObjectType.FileCopyRelationshipMatch

        ' Finish creation
        WireCollections()
    End Sub


    Public Overrides Function ToString() As String
        ' The implicit Long-to-String conversion gives "0" for a match that has not been loaded.
        Return m_FileCopyRelationshipMatchID
    End Function

    ''' <summary>
    ''' Left empty because a match owns no child objects whose IDs would need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        ' Copy all of the child IDs as required
    End Sub
End Class
