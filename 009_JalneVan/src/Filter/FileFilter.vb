' Carries the search criteria for file queries on top of the paging and caching options from
' BaseFilter: identifiers, text fragments, paired from/to date bounds, per-field value tables and
' several multi-value lists. Construction sizes the field type and mask arrays to
' FBFunctions.FieldCount and creates the multi-key list. Field initializers set up everything
' else, so the filter is usable with no further calls. Properties are plain storage, with no
' validation and no cross-checks between bounds. Dispose empties and releases the collections and
' arrays, after which those properties return Nothing, and all Dispose entry points funnel into
' the same guarded routine.
Imports System.Data.SqlClient
Imports Core.Data
Imports JalneVan.Data
Imports System.Collections
Imports Core.Models.Enums

Namespace Filter
    ''' <summary>
    ''' Every property declared here except ProjectLinkSearch is bound to IFileFilter or
    ''' ISkipFileDateConversion, so code holding only an interface reference cannot reach that flag.
    ''' </summary>
    <Serializable()>
    Public Class FileFilter
        Inherits BaseFilter
        Implements IFileFilter
        Implements IDisposable
        Implements ISkipFileDateConversion

        ''' <summary>
        ''' SetFieldSize runs first; m_FieldType and m_FieldMask have no initializer and are still
        ''' Nothing at this point, so both take the fresh ReDim branch. XmlSerializer also goes
        ''' through this constructor when Clone rebuilds a copy.
        ''' </summary>
        Public Sub New()
            SetFieldSize()
            ' m_MultiKeys is the only list here without an initializer, so this line is what keeps
            ' MultiKeys from starting as Nothing.
            m_MultiKeys = New ArrayList
        End Sub

        ''' <summary>
        ''' These IDs start at 0, while RemoteID below starts at -999.
        ''' </summary>
        Private m_ProjectID As Long = 0, m_FileID As Long = 0, m_AuditID As Long = 0
        Private m_UserID As Long = 0, m_Admin As Boolean = False, m_Clipboard As Boolean = False
        ''' <summary>
        ''' An untouched filter still carries a status value, FileStatus.Active, rather than an
        ''' empty one.
        ''' </summary>
        Private m_Status As FBEnumerations.FileStatus = FBEnumerations.FileStatus.Active
        ''' <summary>
        ''' m_FieldType and m_FieldMask are parallel arrays that SetFieldSize sizes together; they
        ''' have no initializer of their own.
        ''' </summary>
        Private m_BoxID As Long = 0, m_FieldType() As Long, m_FieldMask() As String
        Private m_Separator As String = String.Empty, m_Divider As String = String.Empty
        Private m_SubDivider As String = String.Empty
        Private m_Archive As String = String.Empty
        Private m_ArchiveID As Long = 0
        Private m_FullText As String = String.Empty
        Private m_FileNotes As String = String.Empty
        Private m_DocNotes As String = String.Empty, m_DocNames As String = String.Empty
        ''' <summary>
        ''' Every date bound in this class, from and to alike, starts at the same 1990/01/01 value,
        ''' which is converted implicitly from a string literal when the object is built. The
        ''' from/to pairs are never checked against each other, so a To earlier than its From is
        ''' kept as set.
        ''' </summary>
        Private m_DestructionDateFrom As DateTime = "1990/01/01", m_DestructionDateTo As DateTime = "1990/01/01"
        Private m_DateChangedFrom As DateTime = "1990/01/01", m_DateChangedTo As DateTime = "1990/01/01"
        Private m_DocDateCreatedFrom As DateTime = "1990/01/01", m_DocDateCreatedTo As DateTime = "1990/01/01"
        Private m_DocDateChangedFrom As DateTime = "1990/01/01", m_DocDateChangedTo As DateTime = "1990/01/01"
        Private m_LabelPrintedFrom As DateTime = "1990/01/01", m_LabelPrintedTo As DateTime = "1990/01/01"
        Private m_BatchFrom As DateTime = "1990/01/01", m_BatchTo As DateTime = "1990/01/01"
        ''' <summary>
        ''' RemoteID starts at -999 rather than 0, unlike FilePtr and the other numeric IDs.
        ''' </summary>
        Private m_FilePtr As Long = 0, m_RemoteID As Long = -999
        ''' <summary>
        ''' MultiKeyField starts at 1, not 0.
        ''' </summary>
        Private m_MultiKeyField As Long = 1
        Private m_MultiKeys As ArrayList
        Private m_DateCreatedFrom As DateTime = "1990/01/01", m_DateCreatedTo As DateTime = "1990/01/01"
        Private m_AnnotationText As String = String.Empty
        Private m_KeyValue As String = String.Empty, m_KeyVisualValue As String = String.Empty
        ''' <summary>
        ''' Each filter gets its own four empty FBHashTable instances. Field/FieldTo and
        ''' LIField/LIFieldTo are kept as separate tables, and Dispose clears and releases all four.
        ''' </summary>
        Private m_Field As New FBHashTable, m_FieldTo As New FBHashTable
        Private m_LIField As New FBHashTable, m_LIFieldTo As New FBHashTable
        ''' <summary>
        ''' Starts at DontCare rather than one of the yes/no states.
        ''' </summary>
        Private m_DocsChangedSinceLastArchive As FBEnumerations.TriState = FBEnumerations.TriState.DontCare
        ''' <summary>
        ''' NotRoutedBy and WithoutEFormID have no initializer, so they start at the Long default of
        ''' 0.
        ''' </summary>
        Private m_NotRoutedBy As Long
        Private m_WithoutEFormID As Long
        ''' <summary>
        ''' MultiStatusID and MultiUserID are created empty at declaration and stay non-Nothing
        ''' unless a setter assigns Nothing; Dispose leaves both untouched.
        ''' </summary>
        Private m_MultiStatusID As ArrayList = New ArrayList
        Private m_MultiUserID As ArrayList = New ArrayList
        Private m_LockedByUserID As Long = 0
        Private m_SearchMode As FBEnumerations.SearchMode = FBEnumerations.SearchMode.FileSearch
        Private m_DocDateFrom As DateTime = "1990/01/01", m_DocDateTo As DateTime = "1990/01/01"
        ''' <summary>
        ''' SubDividerID, IncludeEmptyFiles and SkipDateConversion rely on type defaults: 0 and
        ''' False.
        ''' </summary>
        Private m_SubDividerID As Long
        Private m_IncludeEmptyFiles As Boolean
        Private m_SkipDateConversion As Boolean
        Private m_ProjectLinkSearch As Boolean = False

        <System.ComponentModel.Description("Project id to filter on")>
        Public Property ProjectID() As Long Implements IFileFilter.ProjectID
            Get
                Return m_ProjectID
            End Get
            Set(ByVal value As Long)
                m_ProjectID = value
            End Set
        End Property

        <System.ComponentModel.Description("File id to filter on")>
        Public Property FileID() As Long Implements IFileFilter.FileID
            Get
                Return m_FileID
            End Get
            Set(ByVal value As Long)
                m_FileID = value
            End Set
        End Property

        <System.ComponentModel.Description("Audit id to filter on")>
        Public Property AuditID() As Long Implements IFileFilter.AuditID
            Get
                Return m_AuditID
            End Get
            Set(ByVal value As Long)
                m_AuditID = value
            End Set
        End Property

        <System.ComponentModel.Description("Box id to filter on")>
        Public Property BoxID() As Long Implements IFileFilter.BoxID
            Get
                Return m_BoxID
            End Get
            Set(ByVal value As Long)
                m_BoxID = value
            End Set
        End Property

        <System.ComponentModel.Description("User id to filter on")>
        Public Property UserID() As Long Implements IFileFilter.UserID
            Get
                Return m_UserID
            End Get
            Set(ByVal value As Long)
                m_UserID = value
            End Set
        End Property

        ''' <summary>
        ''' Admin and Clipboard are independent flags, both False until set.
        ''' </summary>
        <System.ComponentModel.Description("Flag for admin to filter on")>
        Public Property Admin() As Boolean Implements IFileFilter.Admin
            Get
                Return m_Admin
            End Get
            Set(ByVal value As Boolean)
                m_Admin = value
            End Set
        End Property

        <System.ComponentModel.Description("Flag for clipboard to filter on")>
        Public Property Clipboard() As Boolean Implements IFileFilter.Clipboard
            Get
                Return m_Clipboard
            End Get
            Set(ByVal value As Boolean)
                m_Clipboard = value
            End Set
        End Property

        <System.ComponentModel.Description("Status to filter on")>
        Public Property Status() As FBEnumerations.FileStatus Implements IFileFilter.Status
            Get
                Return m_Status
            End Get
            Set(ByVal value As FBEnumerations.FileStatus)
                m_Status = value
            End Set
        End Property

        ''' <summary>
        ''' KeyValue and KeyVisualValue are stored separately; setting one leaves the other as it
        ''' was.
        ''' </summary>
        <System.ComponentModel.Description("Key field value to filter on")>
        Public Property KeyValue() As String Implements IFileFilter.KeyValue
            Get
                Return m_KeyValue
            End Get
            Set(ByVal value As String)
                m_KeyValue = value
            End Set
        End Property

        <System.ComponentModel.Description("Key visual field value to filter on")>
        Public Property KeyVisualValue() As String Implements IFileFilter.KeyVisualValue
            Get
                Return m_KeyVisualValue
            End Get
            Set(ByVal value As String)
                m_KeyVisualValue = value
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out the live table rather than a copy, so entries added through it
        ''' change this filter directly; the same holds for FieldTo, LIField and LIFieldTo.
        ''' </summary>
        <System.ComponentModel.Description("Field to filter on")>
        Public Property Field() As FBHashTable Implements IFileFilter.Field
            Get
                Return m_Field
            End Get
            Set(ByVal value As FBHashTable)
                m_Field = value
            End Set
        End Property

        <System.ComponentModel.Description("Field to value to filter on")>
        Public Property FieldTo() As FBHashTable Implements IFileFilter.FieldTo
            Get
                Return m_FieldTo
            End Get
            Set(ByVal value As FBHashTable)
                m_FieldTo = value
            End Set
        End Property

        ''' <summary>
        ''' LIField and LIFieldTo are separate tables from Field and FieldTo, so entries placed in
        ''' one pair never show up in the other.
        ''' </summary>
        <System.ComponentModel.Description("Line item field value to filter on")>
        Public Property LIField() As FBHashTable Implements IFileFilter.LIField
            Get
                Return m_LIField
            End Get
            Set(ByVal value As FBHashTable)
                m_LIField = value
            End Set
        End Property

        <System.ComponentModel.Description("Line item field to value to filter on")>
        Public Property LIFieldTo() As FBHashTable Implements IFileFilter.LIFieldTo
            Get
                Return m_LIFieldTo
            End Get
            Set(ByVal value As FBHashTable)
                m_LIFieldTo = value
            End Set
        End Property

        ''' <summary>
        ''' Replacing the array through this setter bypasses SetFieldSize, so its length may then
        ''' differ from FBFunctions.FieldCount + 1 and from FieldMask.
        ''' </summary>
        <System.ComponentModel.Description("Type of the field to filter on")>
        Public Property FieldType() As Long() Implements IFileFilter.FieldType
            Get
                Return m_FieldType
            End Get
            Set(ByVal value As Long())
                m_FieldType = value
            End Set
        End Property

        ''' <summary>
        ''' FieldMask is sized alongside FieldType by the constructor; the two keep the same length
        ''' only as long as neither setter is given a differently sized array.
        ''' </summary>
        <System.ComponentModel.Description("Field mask to filter on")>
        Public Property FieldMask() As String() Implements IFileFilter.FieldMask
            Get
                Return m_FieldMask
            End Get
            Set(ByVal value As String())
                m_FieldMask = value
            End Set
        End Property

        ''' <summary>
        ''' Separator, Divider and SubDivider are independent text criteria, each starting as an
        ''' empty string.
        ''' </summary>
        <System.ComponentModel.Description("Separator in which document(s) for this file resides to filter on")>
        Public Property Separator() As String Implements IFileFilter.Separator
            Get
                Return m_Separator
            End Get
            Set(ByVal value As String)
                m_Separator = value
            End Set
        End Property

        <System.ComponentModel.Description("Divider in which document(s) for this file resides to filter on")>
        Public Property Divider() As String Implements IFileFilter.Divider
            Get
                Return m_Divider
            End Get
            Set(ByVal value As String)
                m_Divider = value
            End Set
        End Property

        <System.ComponentModel.Description("Filter files based on sub divider in which document(s) for this file resides")>
        Public Property SubDivider() As String Implements IFileFilter.SubDivider
            Get
                Return m_SubDivider
            End Get
            Set(ByVal value As String)
                m_SubDivider = value
            End Set
        End Property

        ''' <summary>
        ''' ArchiveID and Archive are stored independently; setting one does not update the other.
        ''' </summary>
        <System.ComponentModel.Description("Archive id to filter on")>
        Public Property ArchiveID() As Long Implements IFileFilter.ArchiveID
            Get
                Return m_ArchiveID
            End Get
            Set(ByVal value As Long)
                m_ArchiveID = value
            End Set
        End Property

        <System.ComponentModel.Description("Archive to filter on")>
        Public Property Archive() As String Implements IFileFilter.Archive
            Get
                Return m_Archive
            End Get
            Set(ByVal value As String)
                m_Archive = value
            End Set
        End Property

        ''' <summary>
        ''' FullText, FileNotes, DocNotes, DocNames and AnnotationText all start as empty strings
        ''' rather than Nothing, so they can be measured or compared without a null check until a
        ''' setter assigns Nothing.
        ''' </summary>
        <System.ComponentModel.Description("Full text content of the document(s) to filter on")>
        Public Property FullText() As String Implements IFileFilter.FullText
            Get
                Return m_FullText
            End Get
            Set(ByVal value As String)
                m_FullText = value
            End Set
        End Property

        <System.ComponentModel.Description("Notes on file to filter on")>
        Public Property FileNotes() As String Implements IFileFilter.FileNotes
            Get
                Return m_FileNotes
            End Get
            Set(ByVal value As String)
                m_FileNotes = value
            End Set
        End Property

        <System.ComponentModel.Description("Notes on document(s) contained in the file to filter on")>
        Public Property DocNotes() As String Implements IFileFilter.DocNotes
            Get
                Return m_DocNotes
            End Get
            Set(ByVal value As String)
                m_DocNotes = value
            End Set
        End Property

        <System.ComponentModel.Description("Name of document(s) contained in the file to filter on")>
        Public Property DocNames() As String Implements IFileFilter.DocNames
            Get
                Return m_DocNames
            End Get
            Set(ByVal value As String)
                m_DocNames = value
            End Set
        End Property

        ''' <summary>
        ''' Each from/to pair is two unrelated fields here; setting the From value never adjusts the
        ''' matching To value.
        ''' </summary>
        <System.ComponentModel.Description("Destruction from date  to filter on")>
        Public Property DestructionDateFrom() As DateTime Implements IFileFilter.DestructionDateFrom
            Get
                Return m_DestructionDateFrom
            End Get
            Set(ByVal value As DateTime)
                m_DestructionDateFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Destruction to date to filter on")>
        Public Property DestructionDateTo() As DateTime Implements IFileFilter.DestructionDateTo
            Get
                Return m_DestructionDateTo
            End Get
            Set(ByVal value As DateTime)
                m_DestructionDateTo = value
            End Set
        End Property

        <System.ComponentModel.Description("File changed from date to filter on")>
        Public Property DateChangedFrom() As DateTime Implements IFileFilter.DateChangedFrom
            Get
                Return m_DateChangedFrom
            End Get
            Set(ByVal value As DateTime)
                m_DateChangedFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("File changed to date to filter on")>
        Public Property DateChangedTo() As DateTime Implements IFileFilter.DateChangedTo
            Get
                Return m_DateChangedTo
            End Get
            Set(ByVal value As DateTime)
                m_DateChangedTo = value
            End Set
        End Property

        <System.ComponentModel.Description("Document created from date to filter on")>
        Public Property DocDateCreatedFrom() As DateTime Implements IFileFilter.DocDateCreatedFrom
            Get
                Return m_DocDateCreatedFrom
            End Get
            Set(ByVal value As DateTime)
                m_DocDateCreatedFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Document created to date to filter on")>
        Public Property DocDateCreatedTo() As DateTime Implements IFileFilter.DocDateCreatedTo
            Get
                Return m_DocDateCreatedTo
            End Get
            Set(ByVal value As DateTime)
                m_DocDateCreatedTo = value
            End Set
        End Property

        <System.ComponentModel.Description("Document changed from date to filter on")>
        Public Property DocDateChangedFrom() As DateTime Implements IFileFilter.DocDateChangedFrom
            Get
                Return m_DocDateChangedFrom
            End Get
            Set(ByVal value As DateTime)
                m_DocDateChangedFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Document changed to date to filter on")>
        Public Property DocDateChangedTo() As DateTime Implements IFileFilter.DocDateChangedTo
            Get
                Return m_DocDateChangedTo
            End Get
            Set(ByVal value As DateTime)
                m_DocDateChangedTo = value
            End Set
        End Property

        <System.ComponentModel.Description("Created from date to filter on")>
        Public Property DateCreatedFrom() As DateTime Implements IFileFilter.DateCreatedFrom
            Get
                Return m_DateCreatedFrom
            End Get
            Set(ByVal value As DateTime)
                m_DateCreatedFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Created to date to filter on")>
        Public Property DateCreatedTo() As DateTime Implements IFileFilter.DateCreatedTo
            Get
                Return m_DateCreatedTo
            End Get
            Set(ByVal value As DateTime)
                m_DateCreatedTo = value
            End Set
        End Property
        <System.ComponentModel.Description("Document from date to filter on")>
        Public Property DocDateFrom() As DateTime Implements IFileFilter.DocDateFrom
            Get
                Return m_DocDateFrom
            End Get
            Set(ByVal value As DateTime)
                m_DocDateFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Document to date to filter on")>
        Public Property DocDateTo() As DateTime Implements IFileFilter.DocDateTo
            Get
                Return m_DocDateTo
            End Get
            Set(ByVal value As DateTime)
                m_DocDateTo = value
            End Set
        End Property

        <System.ComponentModel.Description("Label printed from to filter on")>
        Public Property LabelPrintedFrom() As DateTime Implements IFileFilter.LabelPrintedFrom
            Get
                Return m_LabelPrintedFrom
            End Get
            Set(ByVal value As DateTime)
                m_LabelPrintedFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Label printed to to filter on")>
        Public Property LabelPrintedTo() As DateTime Implements IFileFilter.LabelPrintedTo
            Get
                Return m_LabelPrintedTo
            End Get
            Set(ByVal value As DateTime)
                m_LabelPrintedTo = value
            End Set
        End Property

        <System.ComponentModel.Description("Batch from to filter on")>
        Public Property BatchFrom() As DateTime Implements IFileFilter.BatchFrom
            Get
                Return m_BatchFrom
            End Get
            Set(ByVal value As DateTime)
                m_BatchFrom = value
            End Set
        End Property

        <System.ComponentModel.Description("Batch to to filter on")>
        Public Property BatchTo() As DateTime Implements IFileFilter.BatchTo
            Get
                Return m_BatchTo
            End Get
            Set(ByVal value As DateTime)
                m_BatchTo = value
            End Set
        End Property

        <System.ComponentModel.Description("File pointer to filter on")>
        Public Property FilePtr() As Long Implements IFileFilter.FilePtr
            Get
                Return m_FilePtr
            End Get
            Set(ByVal value As Long)
                m_FilePtr = value
            End Set
        End Property

        <System.ComponentModel.Description("Remote id to filter on")>
        Public Property RemoteID() As Long Implements IFileFilter.RemoteID
            Get
                Return m_RemoteID
            End Get
            Set(ByVal value As Long)
                m_RemoteID = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike MultiIDs inherited from BaseFilter, this list is created in the constructor, and
        ''' Dispose clears it and sets it to Nothing.
        ''' </summary>
        <System.ComponentModel.Description("Multiple key values to filter on")>
        Public Overloads Property MultiKeys() As ArrayList Implements IFileFilter.MultiKeys
            Get
                Return m_MultiKeys
            End Get
            Set(ByVal value As ArrayList)
                m_MultiKeys = value
            End Set
        End Property


        <System.ComponentModel.Description("Multi key field to filter on")>
        Public Overloads Property MultiKeyField() As Long Implements IFileFilter.MultiKeyField
            Get
                Return m_MultiKeyField
            End Get
            Set(ByVal value As Long)
                m_MultiKeyField = value
            End Set
        End Property

        ''' <summary>
        ''' Three-valued criterion; any TriState value is stored as given.
        ''' </summary>
        <System.ComponentModel.Description("Documents changed since last archive to filter on")>
        Public Property DocsChangedSinceLastArchive() As FBEnumerations.TriState Implements IFileFilter.DocsChangedSinceLastArchive
            Get
                Return m_DocsChangedSinceLastArchive
            End Get
            Set(ByVal value As FBEnumerations.TriState)
                m_DocsChangedSinceLastArchive = value
            End Set
        End Property

        <System.ComponentModel.Description("Not routed by filter for documentsto filter on")>
        Public Overloads Property NotRoutedBy() As Long Implements IFileFilter.NotRoutedBy
            Get
                Return m_NotRoutedBy
            End Get
            Set(ByVal value As Long)
                m_NotRoutedBy = value
            End Set
        End Property

        <System.ComponentModel.Description("Without eform id to filter on")>
        Public Property WithoutEFormID() As Long Implements IFileFilter.WithoutEFormID
            Get
                Return m_WithoutEFormID
            End Get
            Set(ByVal value As Long)
                m_WithoutEFormID = value
            End Set
        End Property

        ''' <summary>
        ''' Dispose leaves this list as it is, unlike MultiKeys.
        ''' </summary>
        <System.ComponentModel.Description("Multiple status id to filter on")>
        Public Overloads Property MultiStatusID() As ArrayList Implements IFileFilter.MultiStatusID
            Get
                Return m_MultiStatusID
            End Get
            Set(ByVal value As ArrayList)
                m_MultiStatusID = value
            End Set
        End Property

        <System.ComponentModel.Description("Locked by user id to filter on")>
        Public Property LockedByUserID() As Long Implements IFileFilter.LockedByUserID
            Get
                Return m_LockedByUserID
            End Get
            Set(ByVal value As Long)
                m_LockedByUserID = value
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any SearchMode value, and changing the mode resets none of the other
        ''' criteria.
        ''' </summary>
        <System.ComponentModel.Description("Search mode to filter on")>
        Public Overloads Property SearchMode() As FBEnumerations.SearchMode Implements IFileFilter.SearchMode
            Get
                Return m_SearchMode
            End Get
            Set(ByVal value As FBEnumerations.SearchMode)
                m_SearchMode = value
            End Set
        End Property

        ''' <summary>
        ''' SubDividerID and the SubDivider text are independent fields; nothing here keeps them in
        ''' agreement.
        ''' </summary>
        <System.ComponentModel.Description("Sub divider id to filter on")>
        Public Overloads Property SubDividerID As Long Implements IFileFilter.SubDividerID
            Get
                Return m_SubDividerID
            End Get
            Set(ByVal value As Long)
                m_SubDividerID = value
            End Set
        End Property

        <System.ComponentModel.Description("Annotation text content of documents to filter on")>
        Public Overloads Property AnnotationText As String Implements IFileFilter.AnnotationText
            Get
                Return m_AnnotationText
            End Get
            Set(ByVal value As String)
                m_AnnotationText = value
            End Set
        End Property

        <System.ComponentModel.Description("Include empty files flag to filter on")>
        Public Overloads Property IncludeEmptyFiles As Boolean Implements IFileFilter.IncludeEmptyFiles
            Get
                Return m_IncludeEmptyFiles
            End Get
            Set(ByVal value As Boolean)
                m_IncludeEmptyFiles = value
            End Set
        End Property

        ''' <summary>
        ''' This is the only member bound to ISkipFileDateConversion, and the class performs no date
        ''' conversion itself; the flag is only stored here.
        ''' </summary>
        <System.ComponentModel.Description("Skips date conversion for current locale")>
        Public Overloads Property SkipDateConversion As Boolean Implements ISkipFileDateConversion.SkipDateConversion
            Get
                Return m_SkipDateConversion
            End Get
            Set(ByVal value As Boolean)
                m_SkipDateConversion = value
            End Set
        End Property

        <System.ComponentModel.Description("Flag to indicate this is a ProjectLink Search")>
        Public Overloads Property ProjectLinkSearch As Boolean
            Get
                Return m_ProjectLinkSearch
            End Get
            Set(ByVal value As Boolean)
                m_ProjectLinkSearch = value
            End Set
        End Property

        <System.ComponentModel.Description("Prefer MultiUserID when searching recycle bin to filter by multiple users")>
        Public Overloads Property MultiUserID() As ArrayList Implements IFileFilter.MultiUserID
            Get
                Return m_MultiUserID
            End Get
            Set(ByVal value As ArrayList)
                m_MultiUserID = value
            End Set
        End Property

#Region "Protected methods "

        ''' <summary>
        ''' Sizes both arrays with upper bound FBFunctions.FieldCount, so they hold FieldCount + 1
        ''' elements: with FieldCount = 10, each array gets indices 0 through 10. Within this class
        ''' only the constructor calls it.
        ''' </summary>
        Private Sub SetFieldSize()

            If m_FieldType Is Nothing Then
                ReDim m_FieldType(FBFunctions.FieldCount)
            Else
                ' ReDim Preserve keeps existing entries up to the new bound and drops any beyond
                ' it if FieldCount has shrunk; new slots get the element default, which is 0 here.
                ReDim Preserve m_FieldType(FBFunctions.FieldCount)
            End If

            If m_FieldMask Is Nothing Then
                ' A fresh String array holds Nothing in every slot, not empty strings.
                ReDim m_FieldMask(FBFunctions.FieldCount)
            Else
                ReDim Preserve m_FieldMask(FBFunctions.FieldCount)
            End If
        End Sub

#End Region



#Region "IDisposable Support"
        ''' <summary>
        ''' Set once any Dispose path has run, so later calls do nothing.
        ''' </summary>
        Private disposedValue As Boolean = False ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The guard makes repeated Dispose calls no-ops; without it, a second call would call
            ' Clear on collections already set to Nothing.
            If Not Me.disposedValue Then
                ' Managed collections are touched only when disposing is True. The finalizer path
                ' passes False and skips them, since those objects may already have been
                ' finalized.
                If disposing Then
                    ' Clear empties the list object itself, so a caller still holding the instance
                    ' returned by MultiKeys or by a table property sees it emptied, not just
                    ' detached. If a setter had assigned Nothing to one of these, this Clear call
                    ' throws a NullReferenceException.
                    Me.m_MultiKeys.Clear()
                    Me.m_MultiKeys = Nothing
                    Me.m_Field.Clear()
                    Me.m_Field = Nothing
                    Me.m_FieldTo.Clear()
                    Me.m_FieldTo = Nothing
                    Me.m_LIField.Clear()
                    Me.m_LIFieldTo.Clear()
                    Me.m_LIField = Nothing
                    Me.m_LIFieldTo = Nothing
                    ' The arrays are only released, not cleared; after Dispose, FieldType and
                    ' FieldMask return Nothing.
                    Me.m_FieldType = Nothing
                    Me.m_FieldMask = Nothing
                End If
            End If
            ' The flag is set even on the finalizer path, where nothing was released.
            Me.disposedValue = True
        End Sub

        ''' <summary>
        ''' Public entry point; the two explicit interface implementations below route here too, so
        ''' every route runs the same guarded Dispose(True) followed by SuppressFinalize.
        ''' </summary>
        Public Sub Dispose()
            Dispose(True)
            ' Suppressing finalization after a full dispose keeps Finalize from running
            ' Dispose(False) later.
            GC.SuppressFinalize(Me)
        End Sub

        Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose()
        End Sub

        ''' <summary>
        ''' IFileFilter declares its own Dispose, so a caller holding only that interface disposes
        ''' through this path with the same effect as IDisposable.Dispose.
        ''' </summary>
        Private Sub IFileFilter_Dispose() Implements IFileFilter.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose()
        End Sub


        ''' <summary>
        ''' Runs only if Dispose was never called. With disposing False it just marks the filter as
        ''' disposed, and then the base finalizer runs.
        ''' </summary>
        Protected Overrides Sub Finalize()
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(False)
            MyBase.Finalize()
        End Sub
#End Region
    End Class
End Namespace
