''' <summary>
''' Holds FileComment objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class FileCommentCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers may set Cancel to True to keep an item out of the list; Add and AddNew both raise
    ''' this before the item is wired or stored.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.FileCommentFilter
    Public Shadows Property Filter() As Filter.FileCommentFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.FileCommentFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only FileComment items are accepted, and any other type throws FBException. A cancelled
    ''' FileComment is skipped without an error, and with Rewire False it is stored without calling
    ''' WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is FileComment Then
            RaiseEvent ItemAdded(CType(NewItem, FileComment), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels; otherwise the comment is always wired and stored.
    ''' </summary>
    Public Function AddNew() As FileComment
        Dim Cancel As Boolean = False
        Dim NewInstance As FileComment = New FileComment()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As FileComment
        Get
            ' An index past the end gives Nothing; a negative index is not checked.
            If index <= List.Count - 1 Then
                Return CType(List(index), FileComment)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the row count, or -1 for a Nothing dataset. Each new comment is taken as the last
    ''' item, because rows are appended after the items already held.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New FileComment)
            With Item(Me.Count - 1)

                If FBFunctions.IsValidColumn(dr, "FileCommentID") Then .FileCommentID = CLng(dr("FileCommentID"))
                If FBFunctions.IsValidColumn(dr, "FileID") Then .FileID = CLng(dr("FileID"))
                If FBFunctions.IsValidColumn(dr, "UserDisplayName") Then .UserDisplayName = CStr(dr("UserDisplayName"))
                If FBFunctions.IsValidColumn(dr, "UserID") Then .UserID = CLng(dr("UserID"))
                If FBFunctions.IsValidColumn(dr, "CommentDate") Then .CommentDate = CDate(dr("CommentDate"))
                If FBFunctions.IsValidColumn(dr, "CommentText") Then .CommentText = CStr(dr("CommentText"))
                ' Loading went through the setters, which flag Edit; this reset makes loaded
                ' comments count as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function

    ''' <summary>
    ''' Returns the first comment with this ID, or Nothing.
    ''' </summary>
    Public Function FindFileComment(ByVal FileCommentID As Long) As FileComment
        For Each o As FileComment In Me
            If o.FileCommentID = FileCommentID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Under a File parent, the filter is limited to that file's m_ObjectID before the base Fill
    ''' runs; with ClearOnFill set, the filter is renewed afterwards.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is File Then
            m_Filter.FileID = CType(p, File).m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        If Filter.ClearOnFill Then Filter = New Filter.FileCommentFilter
        Return c
    End Function


    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FileCommentCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FileComment
    End Sub

End Class
