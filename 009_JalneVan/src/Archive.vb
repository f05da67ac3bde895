' Archive groups the documents of a project and can write them out as a standalone archive at a
' chosen location. Every property setter marks the object as edited through the shared m_SyncFlag.
' The Documents collection is wired so that each document added to it receives this archive's ID.
' Create finds the owning Project, narrows the project's Files to those used by the archive's
' documents, attaches each document to its file, and hands the project to an ArchiveCreation
' instance. While that call runs, the instance's progress and per-stage Before/After events are
' passed on to listeners on this archive through the *_Int methods.
Imports JalneVan.ImportExport
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization

<Serializable> _
Public Class Archive
    Inherits Base

#Region "Constructor"
    ''' <summary>
    ''' Field initializers, including the one that creates the Documents collection, run only after
    ''' MyBase.New returns. Setting the object type and wiring the collections must therefore come
    ''' after that call, or m_Documents would not exist yet.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Archive
        WireCollections()
    End Sub
#End Region

#Region "Properties"
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    ''' <summary>
    ''' Every date field starts at 1990/01/01 as parsed by CDate, so a date that was never assigned
    ''' reads as that day rather than as DateTime.MinValue.
    ''' </summary>
    Private m_ArchiveDate As DateTime = CDate("1990/01/01")
    Private m_ArchiveUser As String = String.Empty
    Private m_OfflineDate As DateTime = CDate("1990/01/01")
    Private m_OfflineUser As String = String.Empty
    ''' <summary>
    ''' NumDocs starts at -1, a value no count of documents can take, so an unset count can be told
    ''' apart from an empty archive.
    ''' </summary>
    Private m_NumDocs As Long = -1
    Private m_LastUpdate As DateTime = CDate("1990/01/01")
    Private m_SyncDate As DateTime = CDate("1990/01/01")
    Private m_OfflineLocation As String = String.Empty

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal value As Long)
            ' Each setter moves the sync flag from NoChange to Edit before it stores the value,
            ' and leaves any other flag value as it is. The flag is set even when the new value
            ' equals the old one.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProjectID = value
        End Set
    End Property

    ''' <summary>
    ''' ArchiveID reads and writes the base class's m_ObjectID, so it is the same value that
    ''' Items_ItemAdded stamps on newly added documents.
    ''' </summary>
    Public Property ArchiveID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = value
        End Set
    End Property

    Public Property ArchiveDate() As DateTime
        Get
            Return m_ArchiveDate
        End Get
        Set(ByVal value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ArchiveDate = value
        End Set
    End Property

    Public Property ArchiveUser() As String
        Get
            Return m_ArchiveUser
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ArchiveUser = value
        End Set
    End Property

    Public Property OfflineDate() As DateTime
        Get
            Return m_OfflineDate
        End Get
        Set(ByVal value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_OfflineDate = value
        End Set
    End Property

    Public Property OfflineUser() As String
        Get
            Return m_OfflineUser
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_OfflineUser = value
        End Set
    End Property

    Public Property NumDocs() As Long
        Get
            Return m_NumDocs
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_NumDocs = value
        End Set
    End Property

    Public Property LastUpdate() As DateTime
        Get
            Return m_LastUpdate
        End Get
        Set(ByVal value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_LastUpdate = value
        End Set
    End Property

    Public Property SyncDate() As DateTime
        Get
            Return m_SyncDate
        End Get
        Set(ByVal value As DateTime)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SyncDate = value
        End Set
    End Property

    Public Property OfflineLocation() As String
        Get
            Return m_OfflineLocation
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_OfflineLocation = value
        End Set
    End Property

    ' Related Collections
    <NonSerialized(), XmlIgnore()> Private m_Documents As New DocumentCollection
    ''' <summary>
    ''' m_Documents is excluded from both binary and XML serialization. Binary deserialization runs
    ''' neither the constructor nor the field initializer, so after it this field is Nothing until
    ''' something assigns it. Assigning a new collection through this setter does not move the
    ''' ItemAdded and BatchCommand handlers onto it; WireCollections must run again for documents
    ''' added later to get this archive's ID.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Documents() As DocumentCollection
        Get
            Return m_Documents
        End Get
        Set(ByVal value As DocumentCollection)
            m_Documents = value
        End Set
    End Property

    ''' <summary>
    ''' Each handler is removed before it is added, so calling this method again does not attach a
    ''' second copy. RemoveHandler on a handler that is not attached does nothing. The base class's
    ''' wiring runs for the collection first and for itself last.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(Documents)
        RemoveHandler Documents.ItemAdded, AddressOf Me.Items_ItemAdded
        RemoveHandler Documents.BatchCommand, AddressOf BatchCommand
        AddHandler Documents.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Documents.BatchCommand, AddressOf BatchCommand
        MyBase.WireCollections()
    End Sub

#End Region

#Region "BaseOverrides"
    ' The ToString function gets called implicitly when this object is drawn in a listbox
    Public Overrides Function ToString() As String
        ' The name is used as list display text, so an archive with an empty Name shows as a blank
        ' entry.
        Return m_Name
    End Function
#End Region

    ''' <summary>
    ''' Pushes this archive's ID into every document currently in the collection. The setter is
    ''' called only where the IDs differ, so documents that already carry the ID are left untouched.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        For Each Doc As Document In Documents
            If Doc.ArchiveID <> ID Then
                Doc.ArchiveID = ID
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the distinct file IDs of the archive's documents, in order of first appearance, and
    ''' fills Documents first if it is not yet filled. For example, documents with FileIDs 5, 7, 5,
    ''' 9 give {5, 7, 9}. Each new ID is found by a linear IndexOf scan, so the work grows with the
    ''' square of the number of distinct files.
    ''' </summary>
    Public Function GetFileIDs() As Long()
        ' An upper bound of -1 declares an array with zero elements, so Length starts at 0 and an
        ' archive with no documents returns an empty array.
        Dim tmpFileIDs(-1) As Long
        If Not Documents.Filled Then Documents.Fill()
        For Each Doc As JalneVan.Document In Documents
            If Array.IndexOf(tmpFileIDs, Doc.FileID) = -1 Then
                ' ReDim Preserve to an upper bound equal to the old Length adds exactly one slot.
                ' For example, length 2 becomes upper bound 2, which is length 3, and the new ID
                ' goes into index 2.
                ReDim Preserve tmpFileIDs(tmpFileIDs.Length)
                tmpFileIDs(tmpFileIDs.Length - 1) = Doc.FileID
            End If
        Next
        Return tmpFileIDs
    End Function

    ''' <summary>
    ''' Results come back through the ByRef arguments. Files is the distinct file count from
    ''' GetFileIDs, which also fills Documents, so the count read afterwards covers the filled
    ''' collection. The Documents parameter hides the property of the same name, which is why the
    ''' collection is reached through Me.Documents.
    ''' </summary>
    Public Function EstimateUsage(ByRef Files As Long, ByRef Documents As Long, ByRef StorageSizeInKB As Long) As Boolean
        StorageSizeInKB = 0
        Files = GetFileIDs.Length
        RaiseEvent CreateStatus("Computing Archive Size")
        Documents = Me.Documents.Count
        For Each doc As Document In Me.Documents
            ' Each document's size is integer-divided by 1024 before summing, so each remainder is
            ' dropped. Two documents of 1,500 bytes give 1 + 1 = 2, and any document under 1,024
            ' bytes adds 0.
            StorageSizeInKB += (doc.DocumentSize \ 1024)
        Next
    End Function

#Region "Creation"

    Public Function Create(ByVal ArchiveLocation As String) As Boolean
        ' Calls the full Create with merging and with annotation, eform and CAR data all turned
        ' on.
        Create(ArchiveLocation, True, True, True, True)
    End Function

#Region "Creation Events"

    ''' <summary>
    ''' These events are raised by this archive during Create. CreateStatus is also raised directly
    ''' by Create and EstimateUsage.
    ''' </summary>
    Public Event CreateStatus(ByVal InText As String)
    Public Event CreateProgress(ByVal Percent As Integer)
    Public Event CreateComplete(ByVal ArchiveLocation As String)

    ''' <summary>
    ''' The *_Int methods below are attached to the matching events of the ArchiveCreation object
    ''' inside Create, and they only re-raise them here. The same File, Document and collection
    ''' objects are passed through unchanged, so callers subscribe to the Archive rather than to the
    ''' internal creation object.
    ''' </summary>
    Private Sub CreateStatus_Int(ByVal InText As String)
        RaiseEvent CreateStatus(InText)
    End Sub

    Private Sub CreateProgress_Int(ByVal Percent As Integer)
        RaiseEvent CreateProgress(Percent)
    End Sub


    Public Event AddFields_Before(ByVal Fields As FieldCollection)
    Public Event AddFields_After(ByVal Fields As FieldCollection)

    Public Sub AddFields_Before_Int(ByVal Fields As FieldCollection)
        RaiseEvent AddFields_Before(Fields)
    End Sub

    Public Sub AddFields_After_Int(ByVal Fields As FieldCollection)
        RaiseEvent AddFields_After(Fields)
    End Sub


    Public Event AddSeparators_Before(ByVal Separators As SeparatorCollection)
    Public Event AddSeparators_After(ByVal Separators As SeparatorCollection)

    Public Sub AddSeparators_Before_Int(ByVal Separators As SeparatorCollection)
        RaiseEvent AddSeparators_Before(Separators)
    End Sub

    Public Sub AddSeparators_After_Int(ByVal Separators As SeparatorCollection)
        RaiseEvent AddSeparators_After(Separators)
    End Sub


    Public Event AddDividers_Before(ByVal Dividers As DividerCollection)
    Public Event AddDividers_After(ByVal Dividers As DividerCollection)
    Public Sub AddDividers_Before_Int(ByVal Dividers As DividerCollection)
        RaiseEvent AddDividers_Before(Dividers)
    End Sub
    Public Sub AddDividers_After_Int(ByVal Dividers As DividerCollection)
        RaiseEvent AddDividers_After(Dividers)
    End Sub


    Public Event AddOverlays_Before(ByVal Overlays As OverlayCollection)
    Public Event AddOverlays_After(ByVal Overlays As OverlayCollection)
    Public Sub AddOverlays_Before_Int(ByVal Overlays As OverlayCollection)
        RaiseEvent AddOverlays_Before(Overlays)
    End Sub
    Public Sub AddOverlays_After_Int(ByVal Overlays As OverlayCollection)
        RaiseEvent AddOverlays_After(Overlays)
    End Sub


    Public Event AddEforms_Before(ByVal Eforms As EformCollection)
    Public Event AddEforms_After(ByVal Eforms As EformCollection)
    Public Sub AddEforms_Before_Int(ByVal Eforms As EformCollection)
        RaiseEvent AddEforms_Before(Eforms)
    End Sub
    Public Sub AddEforms_After_Int(ByVal Eforms As EformCollection)
        RaiseEvent AddEforms_After(Eforms)
    End Sub


    Public Event AddFile(ByVal File As File)
    Public Sub AddFile_Int(ByVal File As File)
        RaiseEvent AddFile(File)
    End Sub


    ''' <summary>
    ''' From here on the events also carry the File being processed, and the annotation and eform
    ''' ones add the Document, so a listener can tell which file and document a collection belongs
    ''' to.
    ''' </summary>
    Public Event AddCars_Before(ByVal File As File, ByVal CARs As CARCollection)
    Public Event AddCars_After(ByVal File As File, ByVal CARs As CARCollection)

    Public Sub AddCars_Before_Int(ByVal File As File, ByVal CARs As CARCollection)
        RaiseEvent AddCars_Before(File, CARs)
    End Sub

    Public Sub AddCars_After_Int(ByVal File As File, ByVal CARs As CARCollection)
        RaiseEvent AddCars_After(File, CARs)
    End Sub


    Public Event AddExtraData_Before(ByVal File As File, ByVal ExtraData As ExtraDataCollection)
    Public Event AddExtraData_After(ByVal File As File, ByVal ExtraData As ExtraDataCollection)

    Public Sub AddExtraData_Before_Int(ByVal File As File, ByVal ExtraData As ExtraDataCollection)
        RaiseEvent AddExtraData_Before(File, ExtraData)
    End Sub

    Public Sub AddExtraData_After_Int(ByVal File As File, ByVal ExtraData As ExtraDataCollection)
        RaiseEvent AddExtraData_After(File, ExtraData)
    End Sub


    Public Event AddDocuments_Before(ByVal File As File, ByVal Documents As DocumentCollection)
    Public Event AddDocuments_After(ByVal File As File, ByVal Documents As DocumentCollection)

    Public Sub AddDocuments_Before_Int(ByVal File As File, ByVal Documents As DocumentCollection)
        RaiseEvent AddDocuments_Before(File, Documents)
    End Sub

    Public Sub AddDocuments_After_Int(ByVal File As File, ByVal Documents As DocumentCollection)
        RaiseEvent AddDocuments_After(File, Documents)
    End Sub


    Public Event AddDocument_Before(ByVal File As File, ByVal Document As Document)
    Public Event AddDocument_After(ByVal File As File, ByVal Document As Document)

    Public Sub AddDocument_Before_Int(ByVal File As File, ByVal Document As Document)
        RaiseEvent AddDocument_Before(File, Document)
    End Sub

    Public Sub AddDocument_After_Int(ByVal File As File, ByVal Document As Document)
        RaiseEvent AddDocument_After(File, Document)
    End Sub


    Public Event AddAnnotations_Before(ByVal File As File, ByVal Document As Document, ByVal Annotations As AnnotationCollection)
    Public Event AddAnnotations_After(ByVal File As File, ByVal Document As Document, ByVal Annotations As AnnotationCollection)

    Public Sub AddAnnotations_Before_Int(ByVal File As File, ByVal Document As Document, ByVal Annotations As AnnotationCollection)
        RaiseEvent AddAnnotations_Before(File, Document, Annotations)
    End Sub

    Public Sub AddAnnotations_After_Int(ByVal File As File, ByVal Document As Document, ByVal Annotations As AnnotationCollection)
        RaiseEvent AddAnnotations_After(File, Document, Annotations)
    End Sub


    Public Event AddEformData_Before(ByVal File As File, ByVal Document As Document, ByVal EformData As EformDataCollection)
    Public Event AddEformData_After(ByVal File As File, ByVal Document As Document, ByVal EformData As EformDataCollection)

    Public Sub AddEformData_Before_Int(ByVal File As File, ByVal Document As Document, ByVal EformData As EformDataCollection)
        RaiseEvent AddEformData_Before(File, Document, EformData)
    End Sub

    Public Sub AddEformData_After_Int(ByVal File As File, ByVal Document As Document, ByVal EformData As EformDataCollection)
        RaiseEvent AddEformData_After(File, Document, EformData)
    End Sub


    Public Event AddEformDetail_Before(ByVal File As File, ByVal Document As Document, ByVal EformDetail As EformDetailCollection)
    Public Event AddEformDetail_After(ByVal File As File, ByVal Document As Document, ByVal EformDetail As EformDetailCollection)

    Public Sub AddEformDetail_Before_Int(ByVal File As File, ByVal Document As Document, ByVal EformDetail As EformDetailCollection)
        RaiseEvent AddEformDetail_Before(File, Document, EformDetail)
    End Sub

    Public Sub AddEformDetail_After_Int(ByVal File As File, ByVal Document As Document, ByVal EformDetail As EformDetailCollection)
        RaiseEvent AddEformDetail_After(File, Document, EformDetail)
    End Sub

#End Region

    ''' <summary>
    ''' Throws FBException when no project can be found. Returns False after showing a message box
    ''' when no file IDs are gathered or no matching files load. Otherwise it runs ArchiveCreation
    ''' and raises CreateComplete with the location it was given.
    ''' </summary>
    Public Function Create(ByVal ArchiveLocation As String, _
                   ByVal EnableMerge As Boolean, _
                   ByVal IncludeAnnotationData As Boolean, _
                   ByVal IncludeEformData As Boolean, _
                   ByVal IncludeCARData As Boolean) As Boolean

        RaiseEvent CreateStatus("Retrieving Project reference")
        Dim Project As Project = Nothing
        ' The parent chain is tried first. ProjectID is used for a lookup only when it is
        ' non-zero, and zero is its initial value.
        Project = FindParent(FBEnumerations.ObjectType.Project)
        If Project Is Nothing Then
            If ProjectID <> 0 Then
                Project = Me.GetObject(FBEnumerations.ObjectType.Project, ProjectID)
            End If
        End If
        If Project Is Nothing Then
            ' The error code passed is Error_None, and the explanatory text travels in the inner
            ' exception.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Project cannot be determined.  Archive object must be in context."), Nothing)
        End If

        RaiseEvent CreateStatus("Computing File list")
        ' GetFileIDs fills Documents if needed, so the loop below that attaches documents to files
        ' sees the filled collection.
        Dim tmpFileIDs() As Long = GetFileIDs()

        ' An empty list means the archive holds no documents. The dialog blocks until the user
        ' closes it.
        If tmpFileIDs.Length = 0 Then
            MessageBox.Show("No files present in archive or document collection not filled", "Create Archive", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        RaiseEvent CreateStatus("Retrieving File list")
        ' Replaces the project's Files filter with one limited to the archive's file IDs and
        ' refills the collection. Afterwards the project's Files holds only these files, and the
        ' filter stays in place after Create returns.
        Project.Files.Filter = New Filter.FileFilter
        For Each FileID As Long In tmpFileIDs
            Project.Files.Filter.MultiIDs.Add(FileID)
        Next
        Project.Files.Fill()
        ' A count of zero here means none of the gathered IDs matched a file the fill could load,
        ' so there is nothing to attach documents to.
        If Project.Files.Count = 0 Then
            MessageBox.Show("No files present in archive or document collection not filled", "Create Archive", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        RaiseEvent CreateStatus("Associating Archived Documents with Files")
        ' A document whose FileID is not among the loaded files is skipped, so it reaches the
        ' creation step through no file.
        For Each Doc As Document In Documents
            Dim tmpFile As File = Project.Files.FindFile(Doc.FileID)
            If Not tmpFile Is Nothing Then
                tmpFile.Documents.Add(Doc)
            End If
        Next

        RaiseEvent CreateStatus("Initializing Archive Creation System")
        ' A fresh ArchiveCreation is used for each call. Its handlers are attached before
        ' CreateArchive runs, so every event raised during the run reaches this archive's
        ' listeners.
        Dim tmpArchive As New ArchiveCreation
        AddHandler tmpArchive.CreateProgress, AddressOf CreateProgress_Int
        AddHandler tmpArchive.CreateStatus, AddressOf CreateStatus_Int

        AddHandler tmpArchive.AddFields_Before, AddressOf AddFields_Before_Int
        AddHandler tmpArchive.AddFields_After, AddressOf AddFields_After_Int
        AddHandler tmpArchive.AddSeparators_Before, AddressOf AddSeparators_Before_Int
        AddHandler tmpArchive.AddSeparators_After, AddressOf AddSeparators_After_Int
        AddHandler tmpArchive.AddDividers_Before, AddressOf AddDividers_Before_Int
        AddHandler tmpArchive.AddDividers_After, AddressOf AddDividers_After_Int
        AddHandler tmpArchive.AddOverlays_Before, AddressOf AddOverlays_Before_Int
        AddHandler tmpArchive.AddOverlays_After, AddressOf AddOverlays_After_Int
        AddHandler tmpArchive.AddEforms_Before, AddressOf AddEforms_Before_Int
        AddHandler tmpArchive.AddEforms_After, AddressOf AddEforms_After_Int
        AddHandler tmpArchive.AddFile, AddressOf AddFile_Int
        AddHandler tmpArchive.AddCars_Before, AddressOf AddCars_Before_Int
        AddHandler tmpArchive.AddCars_After, AddressOf AddCars_After_Int
        AddHandler tmpArchive.AddExtraData_Before, AddressOf AddExtraData_Before_Int
        AddHandler tmpArchive.AddExtraData_After, AddressOf AddExtraData_After_Int
        AddHandler tmpArchive.AddDocuments_Before, AddressOf AddDocuments_Before_Int
        AddHandler tmpArchive.AddDocuments_After, AddressOf AddDocuments_After_Int
        AddHandler tmpArchive.AddDocument_Before, AddressOf AddDocument_Before_Int
        AddHandler tmpArchive.AddDocument_After, AddressOf AddDocument_After_Int
        AddHandler tmpArchive.AddAnnotations_Before, AddressOf AddAnnotations_Before_Int
        AddHandler tmpArchive.AddAnnotations_After, AddressOf AddAnnotations_After_Int
        AddHandler tmpArchive.AddEformData_Before, AddressOf AddEformData_Before_Int
        AddHandler tmpArchive.AddEformData_After, AddressOf AddEformData_After_Int
        AddHandler tmpArchive.AddEformDetail_Before, AddressOf AddEformDetail_Before_Int
        AddHandler tmpArchive.AddEformDetail_After, AddressOf AddEformDetail_After_Int

        ' The four options are passed straight through. If CreateArchive throws, the exception
        ' leaves Create before the handlers below are removed and before CreateComplete is raised.
        tmpArchive.CreateArchive(ArchiveLocation, Project, EnableMerge, IncludeAnnotationData, IncludeEformData, IncludeCARData)

        ' This list of RemoveHandler calls must stay in step with the AddHandler list above. Any
        ' event added there without a matching removal here keeps the creation object holding a
        ' reference to this archive.
        RemoveHandler tmpArchive.CreateProgress, AddressOf CreateProgress_Int
        RemoveHandler tmpArchive.CreateStatus, AddressOf CreateStatus_Int

        RemoveHandler tmpArchive.AddFields_Before, AddressOf AddFields_Before_Int
        RemoveHandler tmpArchive.AddFields_After, AddressOf AddFields_After_Int
        RemoveHandler tmpArchive.AddSeparators_Before, AddressOf AddSeparators_Before_Int
        RemoveHandler tmpArchive.AddSeparators_After, AddressOf AddSeparators_After_Int
        RemoveHandler tmpArchive.AddDividers_Before, AddressOf AddDividers_Before_Int
        RemoveHandler tmpArchive.AddDividers_After, AddressOf AddDividers_After_Int
        RemoveHandler tmpArchive.AddOverlays_Before, AddressOf AddOverlays_Before_Int
        RemoveHandler tmpArchive.AddOverlays_After, AddressOf AddOverlays_After_Int
        RemoveHandler tmpArchive.AddEforms_Before, AddressOf AddEforms_Before_Int
        RemoveHandler tmpArchive.AddEforms_After, AddressOf AddEforms_After_Int
        RemoveHandler tmpArchive.AddFile, AddressOf AddFile_Int
        RemoveHandler tmpArchive.AddCars_Before, AddressOf AddCars_Before_Int
        RemoveHandler tmpArchive.AddCars_After, AddressOf AddCars_After_Int
        RemoveHandler tmpArchive.AddExtraData_Before, AddressOf AddExtraData_Before_Int
        RemoveHandler tmpArchive.AddExtraData_After, AddressOf AddExtraData_After_Int
        RemoveHandler tmpArchive.AddDocuments_Before, AddressOf AddDocuments_Before_Int
        RemoveHandler tmpArchive.AddDocuments_After, AddressOf AddDocuments_After_Int
        RemoveHandler tmpArchive.AddDocument_Before, AddressOf AddDocument_Before_Int
        RemoveHandler tmpArchive.AddDocument_After, AddressOf AddDocument_After_Int
        RemoveHandler tmpArchive.AddAnnotations_Before, AddressOf AddAnnotations_Before_Int
        RemoveHandler tmpArchive.AddAnnotations_After, AddressOf AddAnnotations_After_Int
        RemoveHandler tmpArchive.AddEformData_Before, AddressOf AddEformData_Before_Int
        RemoveHandler tmpArchive.AddEformData_After, AddressOf AddEformData_After_Int
        RemoveHandler tmpArchive.AddEformDetail_Before, AddressOf AddEformDetail_Before_Int
        RemoveHandler tmpArchive.AddEformDetail_After, AddressOf AddEformDetail_After_Int

        tmpArchive = Nothing

        ' Both completion events fire only after CreateArchive has returned normally.
        RaiseEvent CreateStatus("Archive Creation Complete")
        RaiseEvent CreateComplete(ArchiveLocation)

    End Function

#End Region

#Region "Items events"
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        ' Runs for each item added to Documents once the collection is wired, and stamps it with
        ' this archive's m_ObjectID. Cancel is never set, so the addition always goes ahead. An
        ' item that is not a Document makes the CType throw InvalidCastException.
        CType(NewObject, Document).ArchiveID = m_ObjectID
    End Sub
#End Region

End Class
