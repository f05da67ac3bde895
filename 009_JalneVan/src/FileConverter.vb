''' <summary>
''' Maps file records and file search filters between the JalneVan objects and the Core models, with
''' one shared function per direction or type. The file conversions copy properties, translate
''' between ChangedBy, DateChanged and DateStarted and the model's audit fields, and carry a single
''' notes string to or from the model's note list. The filter conversion copies scalar criteria
''' directly and copies only the numerically keyed entries of the four field hash tables. It also
''' copies the type and mask arrays and parses MultiIDs from strings.
''' </summary>
Public Class FileConverter

    ''' <summary>
    ''' FileNotes must be non-null, since its Count is read. Only the first note's Value becomes
    ''' Notes, and any further notes are not carried over.
    ''' </summary>
    Public Shared Function ConvertFileModelToFBOM(ByVal file As Core.Models.File) As JalneVan.File
        Dim model As New JalneVan.File
        model.BoxID = file.BoxId
        model.ChangedBy = file.ModifiedByID
        model.DateChanged = file.ModifiedDate
        model.DateStarted = file.CreatedDate
        model.Destruction = file.Destruction
        model.FileCreatedOverride = file.FileCreatedOverride
        model.Field = file.Field
        model.FormattedField = file.FormattedField
        model.FileID = file.FileID
        model.FilePtr = file.FilePtr
        model.FileVerifyLevels = file.FileVerifyLevels
        ' ID and FileID both receive the model's FileID.
        model.ID = file.FileID
        model.LabelPrinted = file.LabelPrinted
        model.LockedBy = file.LockedBy
        model.ProjectID = file.ProjectId
        model.RemoteID = file.RemoteId
        model.SaveNotesOnly = file.SaveNotesOnly
        model.SaveStyle = file.SaveStyle
        model.Status = file.Status

        If file.FileNotes.Count > 0 Then model.Notes = file.FileNotes.Item(0).Value

        Return model

    End Function


    ''' <summary>
    ''' Copies the JalneVan file into a new model, including SyncFlag, KeyValue and KeyVisualValue,
    ''' which the opposite conversion does not write back.
    ''' </summary>
    Public Shared Function ConvertFBOMToFileModel(ByVal file As JalneVan.File) As Core.Models.File
        Dim model As New Core.Models.File
        model.BoxId = file.BoxID
        model.ModifiedByID = file.ChangedBy
        model.CustomSort = file.CustomSort
        model.DateChanged = file.DateChanged
        model.CreatedDate = file.DateStarted
        model.Destruction = file.Destruction
        model.FileCreatedOverride = file.FileCreatedOverride
        model.FileID = file.FileID
        model.FilePtr = file.FilePtr
        model.FileVerifyLevels = file.FileVerifyLevels
        model.FileID = file.FileID
        model.KeyValue = file.KeyValue
        model.KeyVisualValue = file.KeyVisualValue
        model.LabelPrinted = file.LabelPrinted
        model.LockedBy = file.LockedBy
        model.ProjectId = file.ProjectID
        model.RemoteId = file.RemoteID
        model.SaveNotesOnly = file.SaveNotesOnly
        model.SaveStyle = file.SaveStyle
        model.Status = file.Status
        model.SyncFlag = file.SyncFlag
        ' FileID decides which audit field ChangedBy also fills. An existing file, for example
        ' FileID 15, gets ModifiedByID. FileID 0 or below gets CreatedByID, so both IDs then equal
        ' ChangedBy, because ModifiedByID was already assigned above.
        If model.FileID > 0 Then
            model.ModifiedByID = file.ChangedBy
        Else
            model.CreatedByID = file.ChangedBy
        End If

        model.Field = file.Field
        model.FormattedField = file.FormattedField
        ' A non-empty Notes string becomes one FileNote tied to the same FileID; an empty or
        ' Nothing string adds no note.
        If Not String.IsNullOrEmpty(file.Notes) Then
            model.FileNotes.Add(New Core.Models.FileNote With {.FileID = file.FileID, .Value = file.Notes})
        End If

        Return model

    End Function

    ''' <summary>
    ''' Builds a Core file filter from a JalneVan one; scalar criteria are copied as they are, and
    ''' the collections are rebuilt below.
    ''' </summary>
    Public Shared Function Convert_FBOMFilter_To_ModelsFilter(ByVal fbomFilter As JalneVan.Filter.FileFilter) As Core.Models.Filters.FileFilter
        Dim filter As New Core.Models.Filters.FileFilter

        filter.Admin = fbomFilter.Admin
        filter.Archive = fbomFilter.Archive
        filter.AuditID = fbomFilter.AuditID
        filter.AnnotationText = fbomFilter.AnnotationText
        filter.ArchiveID = fbomFilter.ArchiveID
        filter.BatchFrom = fbomFilter.BatchFrom
        filter.BatchTo = fbomFilter.BatchTo
        filter.BoxID = fbomFilter.BoxID
        filter.Clipboard = fbomFilter.Clipboard
        filter.DateChangedFrom = fbomFilter.DateChangedFrom
        filter.DateChangedTo = fbomFilter.DateChangedTo
        filter.DateCreatedFrom = fbomFilter.DateCreatedFrom
        filter.DateCreatedTo = fbomFilter.DateCreatedTo
        filter.DestructionDateFrom = fbomFilter.DestructionDateFrom
        filter.DestructionDateTo = fbomFilter.DestructionDateTo
        filter.Divider = fbomFilter.Divider
        filter.DocDateChangedFrom = fbomFilter.DocDateChangedFrom
        filter.DocDateChangedTo = fbomFilter.DocDateChangedTo
        filter.DocDateCreatedFrom = fbomFilter.DocDateCreatedFrom
        filter.DocDateCreatedTo = fbomFilter.DocDateCreatedTo
        filter.DocDateFrom = fbomFilter.DocDateFrom
        filter.DocDateTo = fbomFilter.DocDateTo
        filter.DocNames = fbomFilter.DocNames
        filter.DocNotes = fbomFilter.DocNotes
        filter.DocsChangedSinceLastArchive = fbomFilter.DocsChangedSinceLastArchive
        filter.FileID = fbomFilter.FileID
        filter.FileNotes = fbomFilter.FileNotes
        filter.FilePtr = fbomFilter.FilePtr
        filter.FullText = fbomFilter.FullText
        filter.IncludeEmptyFiles = fbomFilter.IncludeEmptyFiles
        filter.KeyValue = fbomFilter.KeyValue
        filter.KeyVisualValue = fbomFilter.KeyVisualValue
        filter.LabelPrintedFrom = fbomFilter.LabelPrintedFrom
        filter.LabelPrintedTo = fbomFilter.LabelPrintedTo
        filter.LockedByUserID = fbomFilter.LockedByUserID
        filter.MultiKeyField = fbomFilter.MultiKeyField
        filter.MultiKeys = fbomFilter.MultiKeys
        filter.MultiStatusID = fbomFilter.MultiStatusID
        filter.MultiUserID = fbomFilter.MultiUserID
        filter.NotRoutedBy = fbomFilter.NotRoutedBy
        filter.ProjectID = fbomFilter.ProjectID
        filter.ProjectLinkSearch = fbomFilter.ProjectLinkSearch
        filter.RangeBegin = fbomFilter.RangeBegin
        filter.RangeLength = fbomFilter.RangeLength
        filter.RemoteID = fbomFilter.RemoteID
        filter.SearchMode = fbomFilter.SearchMode
        filter.Separator = fbomFilter.Separator
        filter.SkipDateConversion = fbomFilter.SkipDateConversion
        filter.Sort = fbomFilter.Sort
        filter.Status = fbomFilter.Status
        filter.SubDivider = fbomFilter.SubDivider
        filter.SubDividerID = fbomFilter.SubDividerID
        filter.UserID = fbomFilter.UserID
        filter.WithoutEFormID = fbomFilter.WithoutEFormID

        ' Only keys that parse as integers are copied, and each is looked up again by that
        ' integer. For example, key "5" copies Item(5), while a key such as "abc" is skipped.
        ' FieldTo, LIField and LIFieldTo below follow the same rule and reuse fldNum.
        filter.Field = New Core.Models.Shared.FBHashTable()
        Dim fldNum As Integer
        For Each strKey As String In fbomFilter.Field.HashTable.Keys
            If Integer.TryParse(strKey, fldNum) Then
                filter.Field.Item(fldNum) = fbomFilter.Field.Item(fldNum)
            End If
        Next

        filter.FieldTo = New Core.Models.Shared.FBHashTable()
        For Each strKey As String In fbomFilter.FieldTo.HashTable.Keys
            If Integer.TryParse(strKey, fldNum) Then
                filter.FieldTo.Item(fldNum) = fbomFilter.FieldTo.Item(fldNum)
            End If
        Next

        filter.LIField = New Core.Models.Shared.FBHashTable()
        For Each strKey As String In fbomFilter.LIField.HashTable.Keys
            If Integer.TryParse(strKey, fldNum) Then
                filter.LIField.Item(fldNum) = fbomFilter.LIField.Item(fldNum)
            End If
        Next

        filter.LIFieldTo = New Core.Models.Shared.FBHashTable()
        For Each strKey As String In fbomFilter.LIFieldTo.HashTable.Keys
            If Integer.TryParse(strKey, fldNum) Then
                filter.LIFieldTo.Item(fldNum) = fbomFilter.LIFieldTo.Item(fldNum)
            End If
        Next

        ' FieldType is copied element by element for indexes 0 through Length-1; FieldMask below
        ' is copied the same way.
        ReDim filter.FieldType(0 To fbomFilter.FieldType.Length)
        For sNdx As Int64 = 0 To fbomFilter.FieldType.Length - 1
            filter.FieldType(sNdx) = fbomFilter.FieldType(sNdx)
        Next

        ReDim filter.FieldMask(0 To fbomFilter.FieldMask.Length)
        For sNdx As Int64 = 0 To fbomFilter.FieldMask.Length - 1
            filter.FieldMask(sNdx) = fbomFilter.FieldMask(sNdx)
        Next

        filter.MultiIDs = New List(Of Integer)
        Dim i As Integer
        ' Entries that fail to parse are dropped, so {"7", "x", "12"} yields [7, 12].
        For Each strID As String In fbomFilter.MultiIDs
            If Integer.TryParse(strID, i) Then filter.MultiIDs.Add(i)
        Next

        Return filter


    End Function


End Class
