' Holder classes here carry a node's display text, its File and related names, and NodeSorter
' orders tree nodes by them. NodeSorter reads the Tag of each TreeNode and sorts only pairs of the
' same kind, separators or dividers, in the direction the Project sets for that kind.
Namespace Viewers

    Friend Class Separator_Int
        Public Text As String = String.Empty
        Public File As File

    End Class

    Friend Class Divider_Int

        Public Text As String = String.Empty
        Public Separator As String = String.Empty
        Public File As File
        Public IsMasterSheet As Boolean

    End Class

    ''' <summary>
    ''' Separator and Divider are names kept as strings, not references to Separator_Int or
    ''' Divider_Int objects.
    ''' </summary>
    Friend Class Subdivider_Int

        Public subDivider As SubDivider
        Public Text As String = String.Empty
        Public Separator As String = String.Empty
        Public Divider As String = String.Empty
        Public File As File

    End Class

    Friend Class MasterSheet_Int

        Public Text As String = String.Empty
        Public File As File

    End Class

    Public Class NodeSorter
        Implements IComparer
        Dim thisProject As Project = Nothing
        Sub New(ByVal m_Project As Project)
            thisProject = m_Project
        End Sub
        ''' <summary>
        ''' Uses culture-aware, case-sensitive String.Compare, and descending swaps the arguments,
        ''' so "a" against "b" gives a negative result ascending and a positive one descending.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim tx As TreeNode = CType(x, TreeNode)
            Dim ty As TreeNode = CType(y, TreeNode)
            'since you want to sort by name here, compare the names
            'as with any comparer, return -1 to sort x lower than y
            'return 1 to sort x higher than y
            'return 0 to leave them at the same level
            If TypeOf (tx.Tag) Is Separator_Int AndAlso TypeOf (ty.Tag) Is Separator_Int Then
                If thisProject.SortSeparators = FBEnumerations.SortOrder.Ascending Then
                    Return String.Compare(tx.Text, ty.Text)
                ElseIf thisProject.SortSeparators = FBEnumerations.SortOrder.Descending Then
                    Return String.Compare(ty.Text, tx.Text)
                Else
                    Return 0
                End If
            ElseIf TypeOf (tx.Tag) Is Divider_Int AndAlso TypeOf (ty.Tag) Is Divider_Int Then
                If thisProject.SortDividers = FBEnumerations.SortOrder.Ascending Then
                    Return String.Compare(tx.Text, ty.Text)
                ElseIf thisProject.SortDividers = FBEnumerations.SortOrder.Descending Then
                    Return String.Compare(ty.Text, tx.Text)
                Else
                    Return 0
                End If
            End If
            ' Mixed pairs, such as a separator against a divider, and any other tags compare as
            ' equal, so their relative order is not set here.
            Return 0
        End Function
    End Class

End Namespace
