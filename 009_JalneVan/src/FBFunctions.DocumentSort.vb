' Orders a list of documents by their divider name and, when separators are supplied, their
' separator name, using the sort orders from the active divider and separator collections, then
' returns a 1-based slice of the result. Each document is wrapped in a DocumentSortItem that
' records whether its name matched a defined entry (Defined), did not match but is non-empty
' (Adhoc), or is empty, together with the matched sort order. LINQ ordering then groups items by
' that classification and orders each group by sort order and then name. With separators, a second
' pass re-sorts by separator group, so the divider order survives only as a tie-breaker.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports JalneVan.FBEnumerations
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Models
Imports System.Security.Cryptography
Imports System.Web
Imports System.Drawing.Printing
Imports System.DirectoryServices
Imports System.Management.Automation
Imports System.Management
Imports Core.Extensions

Partial Public Class FBFunctions


#Region "Public Functions"

#Region "Document Management"

    ''' <summary>
    ''' The two SortOrder arguments pick ascending or descending independently for dividers and
    ''' separators, and rangeBegin and rangeLength choose the slice that is returned.
    ''' </summary>
    Private Shared Function SortDocuments(
        documents As List(Of Document),
        dividers As DividerCollection,
        sortDividers As FBEnumerations.SortOrder, rangeBegin As Long, rangeLength As Long,
        Optional separators As SeparatorCollection = Nothing,
        Optional sortSeparators As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending) As List(Of Document)

        Dim sortedDocs = New List(Of Document)
        Dim sortItems = New List(Of DocumentSortItem)
        Dim sortDividers1 = New List(Of Divider)
        Dim sortSeparators1 = New List(Of Separator)
        Dim sortSeparatorMode As Boolean

        ' Only the first CountActive entries are read, so entries beyond that count never affect
        ' the order.
        For i As Integer = 0 To dividers.CountActive - 1
            sortDividers1.Add(dividers(i))
        Next

        ' Distinct removes repeats using Divider's own equality; if two remaining entries share a
        ' name, FirstOrDefault below uses the one listed first.
        sortDividers1 = sortDividers1.Distinct.ToList

        ' Passing Nothing for separators switches the whole method to divider-only sorting, and
        ' sortSeparators is then ignored.
        sortSeparatorMode = Not IsNothing(separators)

        If (sortSeparatorMode) Then

            For i As Integer = 0 To separators.CountActive - 1
                sortSeparators1.Add(separators(i))
            Next

            sortSeparators1 = sortSeparators1.Distinct.ToList

        End If


        'Assign sort orders from dividers and separators collection
        For i = 0 To documents.Count - 1

            ' An item that neither matches nor has a name keeps the default DividerGroup and
            ' DividerSortOrder, so it forms its own group.
            Dim document = New DocumentSortItem With {.Document = documents(i)}

            'Dividers
            Dim divider = sortDividers1.FirstOrDefault(Function(x) x.Name.Equals(document.Document.Divider))

            ' Name matching uses String.Equals, so it is exact and case-sensitive.
            If Not IsNothing(divider) Then
                document.DividerSortOrder = divider.SortOrder
                document.DividerGroup = DocumentSortItemGroup.Defined
            ElseIf Not String.IsNullOrEmpty(document.Document.Divider) Then
                document.DividerGroup = DocumentSortItemGroup.Adhoc
            End If

            'Separators
            If (sortSeparatorMode) Then

                Dim separator = sortSeparators1.FirstOrDefault(Function(x) x.Name.Equals(document.Document.Separator))

                If Not IsNothing(separator) Then
                    document.SeparatorSortOrder = separator.SortOrder
                    document.SeparatorGroup = DocumentSortItemGroup.Defined
                ElseIf Not String.IsNullOrEmpty(document.Document.Separator) Then
                    document.SeparatorGroup = DocumentSortItemGroup.Adhoc
                End If

            End If

            sortItems.Add(document)
        Next


        'Sort Documents by Separator and then Divider
        If (sortSeparatorMode) Then

            If (sortSeparators = FBEnumerations.SortOrder.Ascending) Then

                If (sortDividers = FBEnumerations.SortOrder.Ascending) Then

                    ' Stage one orders items by DividerGroup, then by DividerSortOrder and divider
                    ' name inside each group. Stage two regroups by SeparatorGroup and sorts by
                    ' separator order and name. Because LINQ OrderBy is stable and GroupBy keeps
                    ' element order, items that tie on separator order and name stay in their
                    ' stage-one divider order. For example, two documents under one separator with
                    ' divider orders 2 and 1 come out as 1, then 2.
                    sortItems = sortItems.OrderBy(Function(x) x.DividerGroup) _
                        .GroupBy(Function(x) x.DividerGroup) _
                        .SelectMany(Function(gr) gr.OrderBy(Function(x) x.DividerSortOrder).ThenBy(Function(x) x.Document.Divider)) _
                        .OrderBy(Function(x) x.SeparatorGroup) _
                        .GroupBy(Function(x) x.SeparatorGroup) _
                        .SelectMany(Function(gr) gr.OrderBy(Function(x) x.SeparatorSortOrder).ThenBy(Function(x) x.Document.Separator)).ToList

                Else

                    'bring docs with no divider to the end of the list
                    For Each document In sortItems.Where(Function(x) x.Document.Divider.Equals(""))
                        ' This overwrites any order taken from a matching divider, so all
                        ' empty-divider items tie on DividerSortOrder and name and keep their
                        ' relative input order.
                        document.DividerSortOrder = Long.MaxValue
                    Next

                    ' Orders descend only inside each divider group; the groups themselves stay in
                    ' ascending DividerGroup order, and the separator stage here is still
                    ' ascending.
                    sortItems = sortItems.OrderBy(Function(x) x.DividerGroup) _
                        .GroupBy(Function(x) x.DividerGroup) _
                        .SelectMany(Function(gr) gr.OrderByDescending(Function(x) x.DividerSortOrder).ThenByDescending(Function(x) x.Document.Divider)) _
                        .OrderBy(Function(x) x.SeparatorGroup) _
                        .GroupBy(Function(x) x.SeparatorGroup) _
                        .SelectMany(Function(gr) gr.OrderBy(Function(x) x.SeparatorSortOrder).ThenBy(Function(x) x.Document.Separator)).ToList

                End If

            Else
                ' Separators descending: from here on the separator stage uses OrderByDescending,
                ' while groups are still taken in ascending SeparatorGroup order.
                If (sortDividers = FBEnumerations.SortOrder.Ascending) Then

                    'bring docs with no separator to the end of the list
                    For Each document In sortItems.Where(Function(x) x.Document.Separator.Equals(""))
                        ' All empty-separator items now tie on SeparatorSortOrder and name, so
                        ' they keep their divider-stage order relative to each other.
                        document.SeparatorSortOrder = Long.MaxValue
                    Next

                    sortItems = sortItems.OrderBy(Function(x) x.DividerGroup) _
                        .GroupBy(Function(x) x.DividerGroup) _
                        .SelectMany(Function(gr) gr.OrderBy(Function(x) x.DividerSortOrder).ThenBy(Function(x) x.Document.Divider)) _
                        .OrderBy(Function(x) x.SeparatorGroup) _
                        .GroupBy(Function(x) x.SeparatorGroup) _
                        .SelectMany(Function(gr) gr.OrderByDescending(Function(x) x.SeparatorSortOrder).ThenByDescending(Function(x) x.Document.Separator)).ToList

                Else

                    'bring docs with no divider to the end of the list
                    For Each document In sortItems.Where(Function(x) x.Document.Divider.Equals(""))
                        ' When both directions are descending, both overrides apply before
                        ' sorting.
                        document.DividerSortOrder = Long.MaxValue
                    Next

                    'bring docs with no separator to the end of the list
                    For Each document In sortItems.Where(Function(x) x.Document.Separator.Equals(""))
                        document.SeparatorSortOrder = Long.MaxValue
                    Next

                    sortItems = sortItems.OrderBy(Function(x) x.DividerGroup) _
                        .GroupBy(Function(x) x.DividerGroup) _
                        .SelectMany(Function(gr) gr.OrderByDescending(Function(x) x.DividerSortOrder).ThenByDescending(Function(x) x.Document.Divider)) _
                        .OrderBy(Function(x) x.SeparatorGroup) _
                        .GroupBy(Function(x) x.SeparatorGroup) _
                        .SelectMany(Function(gr) gr.OrderByDescending(Function(x) x.SeparatorSortOrder).ThenByDescending(Function(x) x.Document.Separator)).ToList

                End If
            End If

        Else 'Sort Documents by Divider only


            If (sortDividers = FBEnumerations.SortOrder.Ascending) Then

                ' Without separators, this single stage decides the final order.
                sortItems = sortItems.OrderBy(Function(x) x.DividerGroup) _
                    .GroupBy(Function(x) x.DividerGroup) _
                    .SelectMany(Function(gr) gr.OrderBy(Function(x) x.DividerSortOrder).ThenBy(Function(x) x.Document.Divider)).ToList

            Else

                'bring docs with no divider to the end of the list
                For Each document In sortItems.Where(Function(x) x.Document.Divider.Equals(""))
                    document.DividerSortOrder = Long.MaxValue
                Next

                sortItems = sortItems.OrderBy(Function(x) x.DividerGroup) _
                    .GroupBy(Function(x) x.DividerGroup) _
                    .SelectMany(Function(gr) gr.OrderByDescending(Function(x) x.DividerSortOrder).ThenByDescending(Function(x) x.Document.Divider)).ToList

            End If

        End If

        'Now can filter the list using rangeBegin and rangeLength
        Dim rangeSortItems = New List(Of DocumentSortItem)()

        ' A rangeLength of zero or less returns the whole sorted list.
        If (rangeLength > 0) Then

            ' rangeBegin is 1-based. For example, rangeBegin 3 and rangeLength 2 on ten items
            ' yields items 3 and 4. Skip treats a count at or below zero as zero, so rangeBegin 0
            ' and 1 both start at the first item, and a rangeBegin past the end yields an empty
            ' list.
            rangeSortItems = (sortItems.Skip(rangeBegin - 1).Take(rangeLength)).ToList

        Else
            rangeSortItems = sortItems
        End If

        ' The sorted items are unwrapped back into their Document objects, keeping the sorted
        ' order.
        For i = 0 To rangeSortItems.Count - 1

            sortedDocs.Add(rangeSortItems(i).Document)

        Next

        ' The result is a new list; the input documents list is never reordered, though it holds
        ' the same Document objects.
        Return sortedDocs

    End Function

#End Region

#End Region

End Class
