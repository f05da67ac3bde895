' Declares the criteria a file search filter carries, layered on IBaseFilter: IDs, text terms,
' From/To date bounds, field-value tables, multi-value lists, and enumerated mode and status, plus
' a Dispose member. ISkipFileDateConversion stands apart, so an implementation opts into it
' separately, and a caller can test an object with TypeOf ... Is before reading
' SkipDateConversion.
#Region ".NET imports"

Imports System.Collections

#End Region

Namespace Filter
Public Interface IFileFilter
    Inherits Filter.IBaseFilter
    Property Admin() As Boolean
    Property Archive() As String
    Property ArchiveID() As Long
    Property AuditID() As Long
    ''' <summary>
    ''' Date and Long are value types, so a bound or ID that was never assigned reads as its default
    ''' (Date.MinValue or 0), never as Nothing; nothing in this interface flags a criterion as
    ''' unset.
    ''' </summary>
    Property BatchFrom() As Date
    Property BatchTo() As Date
    Property BoxID() As Long
    Property Clipboard() As Boolean
    Property DateChangedFrom() As Date
    Property DateChangedTo() As Date
    Property DateCreatedFrom() As Date
    Property DateCreatedTo() As Date
    Property DestructionDateFrom() As Date
    Property DestructionDateTo() As Date
    Property Divider() As String
    Property DocDateChangedFrom() As Date
    Property DocDateChangedTo() As Date
    Property DocDateCreatedFrom() As Date
    Property DocDateCreatedTo() As Date
    Property DocDateFrom() As Date
    Property DocDateTo() As Date
    Property DocNames() As String
    Property DocNotes() As String
    Property DocsChangedSinceLastArchive() As FBEnumerations.TriState
    Property Field() As FBHashTable
    Property FieldMask() As String()
    Property FieldTo() As FBHashTable
    Property FieldType() As Long()
    Property FileID() As Long
    Property FileNotes() As String
    Property FilePtr() As Long
    Property FullText() As String
    Property KeyValue() As String
    Property KeyVisualValue() As String
    Property LabelPrintedFrom() As Date 'Prints
    Property LabelPrintedTo() As Date 'Prints
    Property LIField() As FBHashTable
    Property LIFieldTo() As FBHashTable
    Property LockedByUserID() As Long
    Property MultiKeyField() As Long
    ''' <summary>
    ''' MultiKeys, MultiStatusID and MultiUserID are untyped ArrayLists, so element types are not
    ''' checked at compile time and each consumer casts what it reads.
    ''' </summary>
    Property MultiKeys() As ArrayList
    Property MultiStatusID() As ArrayList
    Property NotRoutedBy() As Long
    Property ProjectID() As Long
    Property RemoteID() As Long
    Property SearchMode() As FBEnumerations.SearchMode
    Property Separator() As String
    Property Status() As FBEnumerations.FileStatus
    Property SubDivider() As String
    Property UserID() As Long
    Property WithoutEFormID() As Long
    Property SubDividerID() As Long
    Property AnnotationText() As String
    ''' <summary>
    ''' Dispose belongs to this interface itself, so a caller holding only an IFileFilter can call
    ''' it without a cast.
    ''' </summary>
    Sub Dispose()
    Property IncludeEmptyFiles() As Boolean
    Property MultiUserID() As ArrayList
End Interface

Public Interface ISkipFileDateConversion

    Property SkipDateConversion As Boolean
End Interface
End Namespace
