' A typed collection of DocumentComment objects. It builds them from a DataSet, lets event
' subscribers veto additions, and narrows its data load with a document-comment filter. Add and
' AddNew both raise ItemAdded with a Cancel flag passed by reference, and a handler that sets it
' to True stops the item from being wired and stored. Fill first copies the id of a Document
' parent into the filter and then runs the base load. Populate creates one comment per row of the
' first table and resets each sync flag, so freshly loaded rows do not count as edits.
Option Explicit On

<Serializable()> Public Class DocumentCommentCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Cancel is ByRef so a handler can set it to True and block the item from entering the
    ''' collection.
    ''' </summary>
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.DocumentCommentFilter

    Public Shadows Property Filter() As Filter.DocumentCommentFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.DocumentCommentFilter)
            m_Filter = value
        End Set
    End Property

    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)

        Dim bCancel As Boolean = False
        ' Only DocumentComment instances are accepted, and any other type throws an FBException.
        If TypeOf NewItem Is DocumentComment Then
            RaiseEvent ItemAdded(CType(NewItem, DocumentComment), bCancel)
            If Not bCancel Then
                ' With Rewire False the item is stored without WireChild being called on it.
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check before using the result.
    ''' </summary>
    Public Function AddNew() As DocumentComment
        Dim bCancel As Boolean = False
        Dim new_file_comment As New DocumentComment
        RaiseEvent ItemAdded(new_file_comment, bCancel)
        If Not bCancel Then
            WireChild(new_file_comment)
            List.Add(new_file_comment)
            Return new_file_comment
        Else
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(index As Integer) As DocumentComment
        Get
            ' An index past the end returns Nothing instead of throwing, but a negative index is
            ' still passed to the underlying list.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), DocumentComment)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ds As DataSet) As Long

        ' A missing DataSet returns -1, unlike an empty table, which returns 0.
        If ds Is Nothing Then
            Return -1
        End If
        Dim iCount As Long = 0

        Dim row As DataRow
        For Each row In ds.Tables(0).Rows
            ' Every row read is counted, including rows whose comment an ItemAdded handler
            ' declined.
            iCount = iCount + 1

            Dim newComment As New DocumentComment
            ' The comment is added before its fields are filled, so ItemAdded handlers see an
            ' object with default values.
            Add(newComment)
            With newComment

                ' A column is copied only when IsValidColumn accepts it, and the rest keep their
                ' defaults (0, "" or today's date).
                If FBFunctions.IsValidColumn(row, "DocumentID") Then .DocumentID = CType(row("DocumentID"), Int64)
                If FBFunctions.IsValidColumn(row, "DocumentCommentID") Then .DocumentCommentID = CType(row("DocumentCommentID"), Int64)
                If FBFunctions.IsValidColumn(row, "UserID") Then .UserID = CType(row("UserID"), Int64)
                If FBFunctions.IsValidColumn(row, "UserDisplayName") Then .UserDisplayName = CType(row("UserDisplayName"), String)
                If FBFunctions.IsValidColumn(row, "CommentDate") Then .CommentDate = CType(row("CommentDate"), Date)
                If FBFunctions.IsValidColumn(row, "CommentText") Then .CommentText = CType(row("CommentText"), String)

                ' The setters above flipped the flag to Edit, so it is reset here to mark the
                ' loaded values as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With
        Next row

        MyBase.Populate(ds)
        Return iCount

    End Function

    Public Function FindDocumentComment(DocumentCommentID As Int64) As DocumentComment
        Dim TheObject As DocumentComment = Nothing

        For Each ChildObject As DocumentComment In Me
            ' The ids are compared as trimmed, upper-cased strings, which for two Int64 values
            ' matches numeric equality, and the first match or Nothing is returned.
            If UCase(Trim(CStr(ChildObject.DocumentCommentID))) = UCase(Trim(CStr(DocumentCommentID))) Then
                TheObject = ChildObject
                Exit For
            End If
        Next ChildObject

        Return TheObject
    End Function

    Public Overloads Sub Sort()
        ' Passes the property name to the base Sort, so the plain overload orders comments by
        ' date.
        Sort("CommentDate")
    End Sub

    Public Overrides Function Fill() As Long
        ' The filter's DocumentID is set only when the parent is a Document; with any other
        ' parent, the existing filter value drives the load.
        Dim ParentObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf ParentObject Is Document Then
            Dim FBDocument As Document = CType(ParentObject, Document)
            m_Filter.DocumentID = FBDocument.OriginID
        End If

        Dim records As Long = MyBase.Fill
        ' With ClearOnFill set, a fresh filter replaces the used one, so the next Fill starts
        ' without these criteria.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New Filter.DocumentCommentFilter
        End If
        Return records
    End Function

    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.DocumentCommentCollection
        m_ChildObjectType = FBEnumerations.ObjectType.DocumentComment
        m_IsData = True
        m_IsTransactional = False
    End Sub
End Class
