''' <summary>
''' Holds one mapping record as five Long IDs, all starting at 0: its own ID, a FileCopyRelationship
''' ID, a matched project field, a parent project field and a parent related project. Each setter
''' marks the inherited sync flag as edited before storing the value, so any assignment flags the
''' object for saving. A loading collection sets the flag back to NoChange once a row is copied in.
''' The constructor sets the object type and then wires collections, which only defers to the base
''' class because the mapping has no children of its own.
''' </summary>
<Serializable()> _
Public Class FileCopyRelationshipMapping
    Inherits Base

    Private m_FileCopyRelationshipMappingID As Long = 0
    Private m_FileCopyRelationshipID As Long = 0
    Private m_MatchedProjectFieldID As Long = 0
    Private m_ParentProjectFieldID As Long = 0
    Private m_ParentRelatedProjectID As Long = 0

    Public Property FileCopyRelationshipMappingID() As Long
        Get
            Return m_FileCopyRelationshipMappingID
        End Get
        Set(ByVal Value As Long)
            ' Only a NoChange flag becomes Edit; a flag in any other state is kept. Assigning the
            ' value the field already holds still counts as an edit.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileCopyRelationshipMappingID = Value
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
    Public Property MatchedProjectFieldID() As Long
        Get
            Return m_MatchedProjectFieldID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_MatchedProjectFieldID = Value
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
    Public Property ParentRelatedProjectID() As Long
        Get
            Return m_ParentRelatedProjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ParentRelatedProjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' There are no child collections to wire, so only the base wiring runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()

        ' Set object type
        m_ObjectType = FBEnumerations.ObjectType.FileCopyRelationshipMapping

        ' Finish creation
        WireCollections()
    End Sub


    Public Overrides Function ToString() As String
        ' The Long is converted implicitly to text, so mapping 42 shows as "42" and an unloaded
        ' one shows as "0".
        Return m_FileCopyRelationshipMappingID
    End Function

    ''' <summary>
    ''' Nothing to copy, since this object owns no child objects.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        ' Copy all of the child IDs as required
    End Sub

End Class
