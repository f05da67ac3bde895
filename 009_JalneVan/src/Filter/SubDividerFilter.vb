' Holds a large set of search values behind the IFileFilter interface and can turn them into a
' FileFilter through ToFileFilter, which assigns each property one by one. The constructor sizes
' the field-type and field-mask arrays from FBFunctions.FieldCount and creates the multi-key list,
' so those members exist before any caller writes to them. The hash tables and lists are exposed
' as live objects, so a caller that adds to Field or MultiStatusID changes this filter directly.
' Dispose empties and releases those collections, after which the collection and array properties
' return Nothing, so the filter should not be read once disposed.
Namespace Filter

	''' <summary>
	''' Every IFileFilter property here is a direct get/set over one private field; none of them
	''' validates input or derives a value from another.
	''' </summary>
	<Serializable()> _
	Public Class SubDividerFilter
		Inherits BaseFilter
		Implements IDisposable, IFileFilter

#Region "Public Member Declarations"

		Private m_ProjectID As Long = 0
		Private m_SubdividerID As Long = 0
		Private m_FileID As Long = 0
		Private m_AuditID As Long = 0
		Private m_UserID As Long = 0
		Private m_Admin As Boolean = False
		Private m_Clipboard As Boolean = False
		''' <summary>
		''' New filters carry FileStatus.Active unless a caller changes Status.
		''' </summary>
		Private m_Status As FBEnumerations.FileStatus = FBEnumerations.FileStatus.Active
		Private m_BoxID As Long = 0
		''' <summary>
		''' No initializer: this array and m_FieldMask stay Nothing until SetFieldSize runs from the
		''' constructor and gives them their slots.
		''' </summary>
		Private m_FieldType() As Long
		Private m_FieldMask() As String
		Private m_Separator As String = String.Empty
		Private m_Divider As String = String.Empty
		Private m_SubDivider As String = String.Empty
		Private m_Archive As String = String.Empty
		Private m_ArchiveID As Long = 0
		Private m_FullText As String = String.Empty
		Private m_FileNotes As String = String.Empty
		Private m_DocNotes As String = String.Empty
		Private m_DocNames As String = String.Empty
		''' <summary>
		''' Every date bound in this class starts at 1990/01/01, converted from a string literal at
		''' initialisation, so a From/To pair left untouched holds that same date at both ends.
		''' </summary>
		Private m_DestructionDateFrom As Date = "1990/01/01"
		Private m_DestructionDateTo As Date = "1990/01/01"
		Private m_DateChangedFrom As Date = "1990/01/01"
		Private m_DateChangedTo As Date = "1990/01/01"
		Private m_DocDateCreatedFrom As Date = "1990/01/01"
		Private m_DocDateCreatedTo As Date = "1990/01/01"
		Private m_DocDateChangedFrom As Date = "1990/01/01"
		Private m_DocDateChangedTo As Date = "1990/01/01"
		Private m_LabelPrintedFrom As Date = "1990/01/01"
		Private m_LabelPrintedTo As Date = "1990/01/01"
		Private m_BatchFrom As Date = "1990/01/01"
		Private m_BatchTo As Date = "1990/01/01"
		Private m_FilePtr As Long = 0
		''' <summary>
		''' Starts at -999 rather than 0, unlike most identifiers in this class.
		''' </summary>
		Private m_RemoteID As Long = -999
		''' <summary>
		''' Starts at 1, while the other numeric fields start at 0 or -999.
		''' </summary>
		Private m_MultiKeyField As Long = 1
		''' <summary>
		''' Created in the constructor rather than here, so it is a real list from construction
		''' until Dispose.
		''' </summary>
		Private m_MultiKeys As ArrayList
		Private m_DateCreatedFrom As Date = "1990/01/01"
		Private m_DateCreatedTo As Date = "1990/01/01"
		''' <summary>
		''' Left as Nothing by default; ToFileFilter checks for Nothing before copying it.
		''' </summary>
		Private m_AnnotationText As String
		Private m_KeyValue As String = String.Empty
		Private m_KeyVisualValue As String = String.Empty
		''' <summary>
		''' The four hash tables are created with the instance, so Field, FieldTo, LIField and
		''' LIFieldTo can be filled straight away through their getters.
		''' </summary>
		Private m_Field As FBHashTable = New FBHashTable
		Private m_FieldTo As FBHashTable = New FBHashTable
		Private m_LIField As FBHashTable = New FBHashTable
		Private m_LIFieldTo As FBHashTable = New FBHashTable
		''' <summary>
		''' Starts at TriState.DontCare, the third state beside the true and false choices.
		''' </summary>
		Private m_DocsChangedSinceLastArchive As FBEnumerations.TriState = FBEnumerations.TriState.DontCare
		''' <summary>
		''' No initializer, so this and m_WithoutEFormID start at 0.
		''' </summary>
		Private m_NotRoutedBy As Long
		Private m_WithoutEFormID As Long
		''' <summary>
		''' Both lists start empty with the instance, unlike m_MultiKeys, which the constructor
		''' creates.
		''' </summary>
		Private m_MultiStatusID As ArrayList = New ArrayList
		Private m_MultiUserID As ArrayList = New ArrayList
		Private m_LockedByUserID As Long = 0
		''' <summary>
		''' Stays FileSearch unless a caller picks another SearchMode.
		''' </summary>
		Private m_SearchMode As FBEnumerations.SearchMode = FBEnumerations.SearchMode.FileSearch
		Private m_DocDateFrom As Date = "1990/01/01"
		Private m_DocDateTo As Date = "1990/01/01"
        ''' <summary>
        ''' No initializer, so empty files are not included (False) unless a caller sets this.
        ''' </summary>
        Private m_IncludeEmptyFiles As Boolean

#End Region

#Region "Public Properties"

		Public Property ProjectID() As Long Implements IFileFilter.ProjectID
			Get
				ProjectID = m_ProjectID
			End Get
			Set(ByVal Value As Long)
				m_ProjectID = Value
			End Set
		End Property

		Public Property SubDividerID() As Long Implements IFileFilter.SubDividerID
			Get
				SubDividerID = m_SubdividerID
			End Get
			Set(ByVal Value As Long)
				m_SubdividerID = Value
			End Set
		End Property

		Public Property FileID() As Long Implements IFileFilter.FileID
			Get
				FileID = m_FileID
			End Get
			Set(ByVal Value As Long)
				m_FileID = Value
			End Set
		End Property

		Public Property AuditID() As Long Implements IFileFilter.AuditID
			Get
				AuditID = m_AuditID
			End Get
			Set(ByVal Value As Long)
				m_AuditID = Value
			End Set
		End Property

		Public Property BoxID() As Long Implements IFileFilter.BoxID
			Get
				BoxID = m_BoxID
			End Get
			Set(ByVal Value As Long)
				m_BoxID = Value
			End Set
		End Property

		Public Property UserID() As Long Implements IFileFilter.UserID
			Get
				UserID = m_UserID
			End Get
			Set(ByVal Value As Long)
				m_UserID = Value
			End Set
		End Property

		Public Property Admin() As Boolean Implements IFileFilter.Admin
			Get
				Admin = m_Admin
			End Get
			Set(ByVal Value As Boolean)
				m_Admin = Value
			End Set
		End Property

		Public Property Clipboard() As Boolean Implements IFileFilter.Clipboard
			Get
				Clipboard = m_Clipboard
			End Get
			Set(ByVal Value As Boolean)
				m_Clipboard = Value
			End Set
		End Property

		Public Property Status() As FBEnumerations.FileStatus Implements IFileFilter.Status
			Get
				Status = m_Status
			End Get
			Set(ByVal Value As FBEnumerations.FileStatus)
				m_Status = Value
			End Set
		End Property

		Public Property KeyValue() As String Implements IFileFilter.KeyValue
			Get
				KeyValue = m_KeyValue
			End Get
			Set(ByVal Value As String)
				m_KeyValue = Value
			End Set
		End Property

		Public Property KeyVisualValue() As String Implements IFileFilter.KeyVisualValue
			Get
				KeyVisualValue = m_KeyVisualValue
			End Get
			Set(ByVal Value As String)
				m_KeyVisualValue = Value
			End Set
		End Property

		''' <summary>
		''' Returns the stored table itself, not a copy, so entries added through the getter land in
		''' this filter. The setter swaps in the caller's table, and Dispose later clears whichever
		''' table is held at that time.
		''' </summary>
		Public Property Field() As FBHashTable Implements IFileFilter.Field
			Get
				Field = m_Field
			End Get
			Set(ByVal Value As FBHashTable)
				m_Field = Value
			End Set
		End Property

		Public Property FieldTo() As FBHashTable Implements IFileFilter.FieldTo
			Get
				FieldTo = m_FieldTo
			End Get
			Set(ByVal Value As FBHashTable)
				m_FieldTo = Value
			End Set
		End Property

		Public Property LIField() As FBHashTable Implements IFileFilter.LIField
			Get
				LIField = m_LIField
			End Get
			Set(ByVal Value As FBHashTable)
				m_LIField = Value
			End Set
		End Property

		Public Property LIFieldTo() As FBHashTable Implements IFileFilter.LIFieldTo
			Get
				LIFieldTo = m_LIFieldTo
			End Get
			Set(ByVal Value As FBHashTable)
				m_LIFieldTo = Value
			End Set
		End Property

		''' <summary>
		''' The setter replaces the array sized by SetFieldSize with the caller's array, whatever
		''' its length.
		''' </summary>
		Public Property FieldType() As Long() Implements IFileFilter.FieldType
			Get
				FieldType = m_FieldType
			End Get
			Set(ByVal Value() As Long)
				m_FieldType = Value
			End Set
		End Property

		Public Property FieldMask() As String() Implements IFileFilter.FieldMask
			Get
				FieldMask = m_FieldMask
			End Get
			Set(ByVal Value() As String)
				m_FieldMask = Value
			End Set
		End Property

		Public Property Separator() As String Implements IFileFilter.Separator
			Get
				Separator = m_Separator
			End Get
			Set(ByVal Value As String)
				m_Separator = Value
			End Set
		End Property

		Public Property Divider() As String Implements IFileFilter.Divider
			Get
				Divider = m_Divider
			End Get
			Set(ByVal Value As String)
				m_Divider = Value
			End Set
		End Property

		Public Property ArchiveID() As Long Implements IFileFilter.ArchiveID
			Get
				ArchiveID = m_ArchiveID
			End Get
			Set(ByVal Value As Long)
				m_ArchiveID = Value
			End Set
		End Property

		Public Property Archive() As String Implements IFileFilter.Archive
			Get
				Archive = m_Archive
			End Get
			Set(ByVal Value As String)
				m_Archive = Value
			End Set
		End Property

		Public Property FullText() As String Implements IFileFilter.FullText
			Get
				FullText = m_FullText
			End Get
			Set(ByVal Value As String)
				m_FullText = Value
			End Set
		End Property

		Public Property FileNotes() As String Implements IFileFilter.FileNotes
			Get
				FileNotes = m_FileNotes
			End Get
			Set(ByVal Value As String)
				m_FileNotes = Value
			End Set
		End Property

		Public Property DocNotes() As String Implements IFileFilter.DocNotes
			Get
				DocNotes = m_DocNotes
			End Get
			Set(ByVal Value As String)
				m_DocNotes = Value
			End Set
		End Property

		Public Property DocNames() As String Implements IFileFilter.DocNames
			Get
				DocNames = m_DocNames
			End Get
			Set(ByVal Value As String)
				m_DocNames = Value
			End Set
		End Property

		Public Property DestructionDateFrom() As Date Implements IFileFilter.DestructionDateFrom
			Get
				DestructionDateFrom = m_DestructionDateFrom
			End Get
			Set(ByVal Value As Date)
				m_DestructionDateFrom = Value
			End Set
		End Property

		Public Property DestructionDateTo() As Date Implements IFileFilter.DestructionDateTo
			Get
				DestructionDateTo = m_DestructionDateTo
			End Get
			Set(ByVal Value As Date)
				m_DestructionDateTo = Value
			End Set
		End Property

		Public Property DateChangedFrom() As Date Implements IFileFilter.DateChangedFrom
			Get
				DateChangedFrom = m_DateChangedFrom
			End Get
			Set(ByVal Value As Date)
				m_DateChangedFrom = Value
			End Set
		End Property

		Public Property DateChangedTo() As Date Implements IFileFilter.DateChangedTo
			Get
				DateChangedTo = m_DateChangedTo
			End Get
			Set(ByVal Value As Date)
				m_DateChangedTo = Value
			End Set
		End Property

		Public Property DocDateCreatedFrom() As Date Implements IFileFilter.DocDateCreatedFrom
			Get
				DocDateCreatedFrom = m_DocDateCreatedFrom
			End Get
			Set(ByVal Value As Date)
				m_DocDateCreatedFrom = Value
			End Set
		End Property

		Public Property DocDateCreatedTo() As Date Implements IFileFilter.DocDateCreatedTo
			Get
				DocDateCreatedTo = m_DocDateCreatedTo
			End Get
			Set(ByVal Value As Date)
				m_DocDateCreatedTo = Value
			End Set
		End Property

		Public Property DocDateChangedFrom() As Date Implements IFileFilter.DocDateChangedFrom
			Get
				DocDateChangedFrom = m_DocDateChangedFrom
			End Get
			Set(ByVal Value As Date)
				m_DocDateChangedFrom = Value
			End Set
		End Property

		Public Property DocDateChangedTo() As Date Implements IFileFilter.DocDateChangedTo
			Get
				DocDateChangedTo = m_DocDateChangedTo
			End Get
			Set(ByVal Value As Date)
				m_DocDateChangedTo = Value
			End Set
		End Property

		Public Property DateCreatedFrom() As Date Implements IFileFilter.DateCreatedFrom
			Get
				DateCreatedFrom = m_DateCreatedFrom
			End Get
			Set(ByVal Value As Date)
				m_DateCreatedFrom = Value
			End Set
		End Property

		Public Property DateCreatedTo() As Date Implements IFileFilter.DateCreatedTo
			Get
				DateCreatedTo = m_DateCreatedTo
			End Get
			Set(ByVal Value As Date)
				m_DateCreatedTo = Value
			End Set
		End Property

		Public Property DocDateFrom() As Date Implements IFileFilter.DocDateFrom
			Get
				DocDateFrom = m_DocDateFrom
			End Get
			Set(ByVal value As Date)
				m_DocDateFrom = value
			End Set
		End Property

		Public Property DocDateTo() As Date Implements IFileFilter.DocDateTo
			Get
				DocDateTo = m_DocDateTo
			End Get
			Set(ByVal value As Date)
				m_DocDateTo = value
			End Set
		End Property

		Public Property LabelPrintedFrom() As Date Implements IFileFilter.LabelPrintedFrom
			Get
				LabelPrintedFrom = m_LabelPrintedFrom
			End Get
			Set(ByVal Value As Date)
				m_LabelPrintedFrom = Value
			End Set
		End Property

		Public Property LabelPrintedTo() As Date Implements IFileFilter.LabelPrintedTo
			Get
				LabelPrintedTo = m_LabelPrintedTo
			End Get
			Set(ByVal Value As Date)
				m_LabelPrintedTo = Value
			End Set
		End Property

		Public Property BatchFrom() As Date Implements IFileFilter.BatchFrom
			Get
				BatchFrom = m_BatchFrom
			End Get
			Set(ByVal Value As Date)
				m_BatchFrom = Value
			End Set
		End Property

		Public Property BatchTo() As Date Implements IFileFilter.BatchTo
			Get
				BatchTo = m_BatchTo
			End Get
			Set(ByVal Value As Date)
				m_BatchTo = Value
			End Set
		End Property

		Public Property FilePtr() As Long Implements IFileFilter.FilePtr
			Get
				FilePtr = m_FilePtr
			End Get
			Set(ByVal Value As Long)
				m_FilePtr = Value
			End Set
		End Property

		Public Property RemoteID() As Long Implements IFileFilter.RemoteID
			Get
				RemoteID = m_RemoteID
			End Get
			Set(ByVal Value As Long)
				m_RemoteID = Value
			End Set
		End Property

		''' <summary>
		''' Like the other collection properties, the getter and setter pass the ArrayList reference
		''' straight through.
		''' </summary>
		Public Property MultiKeys() As ArrayList Implements IFileFilter.MultiKeys
			Get
				MultiKeys = m_MultiKeys
			End Get
			Set(ByVal Value As ArrayList)
				m_MultiKeys = Value
			End Set
		End Property

		Public Property MultiKeyField() As Long Implements IFileFilter.MultiKeyField
			Get
				MultiKeyField = m_MultiKeyField
			End Get
			Set(ByVal Value As Long)
				m_MultiKeyField = Value
			End Set
		End Property

		Public Property DocsChangedSinceLastArchive() As FBEnumerations.TriState Implements IFileFilter.DocsChangedSinceLastArchive
			Get
				DocsChangedSinceLastArchive = m_DocsChangedSinceLastArchive
			End Get
			Set(ByVal Value As FBEnumerations.TriState)
				m_DocsChangedSinceLastArchive = Value
			End Set
		End Property

		Public Property NotRoutedBy() As Long Implements IFileFilter.NotRoutedBy
			Get
				NotRoutedBy = m_NotRoutedBy
			End Get
			Set(ByVal Value As Long)
				m_NotRoutedBy = Value
			End Set
		End Property

		Public Property WithoutEFormID() As Long Implements IFileFilter.WithoutEFormID
			Get
				WithoutEFormID = m_WithoutEFormID
			End Get
			Set(ByVal Value As Long)
				m_WithoutEFormID = Value
			End Set
		End Property

		Public Property MultiStatusID() As ArrayList Implements IFileFilter.MultiStatusID
			Get
				MultiStatusID = m_MultiStatusID
			End Get
			Set(ByVal Value As ArrayList)
				m_MultiStatusID = Value
			End Set
		End Property

		Public Property LockedByUserID() As Long Implements IFileFilter.LockedByUserID
			Get
				LockedByUserID = m_LockedByUserID
			End Get
			Set(ByVal Value As Long)
				m_LockedByUserID = Value
			End Set
		End Property

		Public Property SearchMode() As FBEnumerations.SearchMode Implements IFileFilter.SearchMode
			Get
				SearchMode = m_SearchMode
			End Get
			Set(ByVal Value As FBEnumerations.SearchMode)
				m_SearchMode = Value
			End Set
		End Property

		Public Property SubDivider() As String Implements IFileFilter.SubDivider
			Get
				SubDivider = m_SubDivider
			End Get
			Set(ByVal Value As String)
				m_SubDivider = Value
			End Set
		End Property

		''' <summary>
		''' Returns Nothing until set, because the backing field has no initializer.
		''' </summary>
		Public Property AnnotationText() As String Implements IFileFilter.AnnotationText
			Get
				Return m_AnnotationText
			End Get
			Set(ByVal Value As String)
				m_AnnotationText = Value
			End Set
		End Property

		Public Property IncludeEmptyFiles() As Boolean Implements IFileFilter.IncludeEmptyFiles
			Get
				Return m_IncludeEmptyFiles
			End Get
			Set(ByVal Value As Boolean)
				m_IncludeEmptyFiles = Value
			End Set
		End Property

		Public Property MultiUserID() As ArrayList Implements IFileFilter.MultiUserID
			Get
				Return m_MultiUserID
			End Get
			Set(ByVal value As ArrayList)
				m_MultiUserID = value
			End Set
		End Property

#End Region

#Region "Constructors/Destructors"

		''' <summary>
		''' Field initializers have already run when this body starts, so the hash tables and the
		''' status and user lists exist; this body adds the two arrays and the multi-key list.
		''' </summary>
		Public Sub New()
			SetFieldSize()

			m_MultiKeys = New ArrayList
		End Sub

#End Region

#Region "Private Methods"

		''' <summary>
		''' Gives the field-type and field-mask arrays one slot per index from 0 to
		''' FBFunctions.FieldCount, keeping any values already in them.
		''' </summary>
		Private Sub SetFieldSize()
			' FieldCount is the upper bound, not the length: with FieldCount = 10 each array gets
			' 11 elements. ReDim Preserve on an array that is still Nothing simply allocates it.
			ReDim Preserve m_FieldType(FBFunctions.FieldCount)
			ReDim Preserve m_FieldMask(FBFunctions.FieldCount)
		End Sub

#End Region

#Region "Public Methods"

		''' <summary>
		''' Builds a fresh FileFilter and assigns every property of this class to it in turn.
		''' Numbers, dates, enums and strings carry over as values, while the arrays, hash tables
		''' and ArrayLists are handed to the FileFilter setters as the same object references.
		''' </summary>
		Public Function ToFileFilter() As JalneVan.Filter.FileFilter
			Dim newFileFilter As New JalneVan.Filter.FileFilter
			newFileFilter.ProjectID = Me.ProjectID
			newFileFilter.FileID = Me.FileID
			newFileFilter.AuditID = Me.AuditID
			newFileFilter.UserID = Me.UserID
			newFileFilter.Admin = Me.Admin
			newFileFilter.Clipboard = Me.Clipboard
			newFileFilter.Status = Me.Status
			newFileFilter.BoxID = Me.BoxID
			newFileFilter.FieldType = Me.FieldType
			newFileFilter.FieldMask = Me.FieldMask
			newFileFilter.Separator = Me.Separator
			newFileFilter.Divider = Me.Divider
			newFileFilter.SubDivider = Me.SubDivider
			newFileFilter.Archive = Me.Archive
			newFileFilter.ArchiveID = Me.ArchiveID
			newFileFilter.FullText = Me.FullText
			newFileFilter.FileNotes = Me.FileNotes
			newFileFilter.DocNotes = Me.DocNotes
			newFileFilter.DocNames = Me.DocNames
			newFileFilter.DestructionDateFrom = Me.DestructionDateFrom
			newFileFilter.DestructionDateTo = Me.DestructionDateTo
			newFileFilter.DateChangedFrom = Me.DateChangedFrom
			newFileFilter.DateChangedTo = Me.DateChangedTo
			newFileFilter.DocDateCreatedFrom = Me.DocDateCreatedFrom
			newFileFilter.DocDateCreatedTo = Me.DocDateCreatedTo
			newFileFilter.DocDateChangedFrom = Me.DocDateChangedFrom
			newFileFilter.DocDateChangedTo = Me.DocDateChangedTo
			newFileFilter.LabelPrintedFrom = Me.LabelPrintedFrom
			newFileFilter.LabelPrintedTo = Me.LabelPrintedTo
			newFileFilter.BatchFrom = Me.BatchFrom
			newFileFilter.BatchTo = Me.BatchTo
			newFileFilter.FilePtr = Me.FilePtr
			newFileFilter.RemoteID = Me.RemoteID
			newFileFilter.MultiKeyField = Me.MultiKeyField
			newFileFilter.MultiKeys = Me.MultiKeys
			newFileFilter.DateCreatedFrom = Me.DateCreatedFrom
			newFileFilter.DateCreatedTo = Me.DateCreatedTo
			newFileFilter.KeyValue = Me.KeyValue
			newFileFilter.KeyVisualValue = Me.KeyVisualValue
			newFileFilter.Field = Me.Field
			newFileFilter.FieldTo = Me.FieldTo
			newFileFilter.LIField = Me.LIField
			newFileFilter.LIFieldTo = Me.LIFieldTo
			newFileFilter.DocsChangedSinceLastArchive = Me.DocsChangedSinceLastArchive
			newFileFilter.NotRoutedBy = Me.NotRoutedBy
			newFileFilter.WithoutEFormID = Me.WithoutEFormID
			newFileFilter.MultiStatusID = Me.MultiStatusID
			newFileFilter.LockedByUserID = Me.LockedByUserID
			newFileFilter.SearchMode = Me.SearchMode
			newFileFilter.DocDateFrom = Me.DocDateFrom
			newFileFilter.DocDateTo = Me.DocDateTo
			newFileFilter.SubDividerID = Me.SubDividerID
			newFileFilter.MultiUserID = Me.MultiUserID
			newFileFilter.IncludeEmptyFiles = Me.IncludeEmptyFiles
			' Copied only when set, so a Nothing here leaves the FileFilter's own AnnotationText
			' in place instead of overwriting it with Nothing.
			If Me.AnnotationText IsNot Nothing Then newFileFilter.AnnotationText = Me.AnnotationText
			' A property added to this class must also be assigned above, or the returned
			' FileFilter keeps its own default for it.
			Return newFileFilter
		End Function

#End Region

#Region " IDisposable Support "

		''' <summary>
		''' Set by the first Dispose call, whether it comes from Dispose() or the finalizer, and
		''' checked so that a repeat call does nothing.
		''' </summary>
		Private disposedValue As Boolean = False

		' IDisposable
		Protected Overridable Sub Dispose(ByVal disposing As Boolean)
			' The cleanup branch runs only when disposing is True, which happens through the
			' public Dispose. From the finalizer only the flag is set, because the collections are
			' managed objects that the garbage collector reclaims itself.
			If Not Me.disposedValue Then
				If disposing Then
					' Each collection is emptied in place before its reference is dropped, so any
					' other object still holding the same table or list sees it empty afterwards.
					m_MultiKeys.Clear()
					m_MultiKeys = Nothing
					m_Field.Clear()
					m_Field = Nothing
					m_FieldTo.Clear()
					m_FieldTo = Nothing
					m_LIField.Clear()
					m_LIFieldTo.Clear()
					m_LIField = Nothing
					m_LIFieldTo = Nothing
					m_FieldType = Nothing
					m_FieldMask = Nothing
				End If
			End If
			' Set outside both If blocks, so it becomes True even when nothing was cleaned up.
			Me.disposedValue = True
		End Sub

#Region " IDisposable Support "
		''' <summary>
		''' One method implements both IDisposable.Dispose and IFileFilter.Dispose, so callers using
		''' either interface reach the same cleanup.
		''' </summary>
		Public Sub Dispose() Implements IDisposable.Dispose, IFileFilter.Dispose
			Dispose(True)
			' Tells the runtime to skip Finalize for this object, since cleanup has already run.
			GC.SuppressFinalize(Me)
		End Sub

		Protected Overrides Sub Finalize()
			' Passes False so the collections are left alone during finalization, then lets the
			' base class finish its own finalization.
			Dispose(False)
			MyBase.Finalize()
		End Sub
#End Region
#End Region
	End Class

End Namespace
