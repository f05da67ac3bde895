Imports JalneVan.Models
Imports JalneVan.Business
Imports System.Runtime.Serialization

Namespace Data
    ''' <summary>
    ''' This is a data provider over a local archive folder. Supported record types are loaded into
    ''' memory by OpenConnection from XML files in the folder and written back by CloseConnection
    ''' when the archive is read-write. Binaries sit in subfolders per type. Every other record type
    ''' reports its passed collection, False or 0.
    ''' </summary>
    <Serializable()>
    Public Class DataArchive
        Inherits BaseData
        Implements ISerializable

#Region "Constructors"

        ''' <summary>
        ''' When True, TickCount-stamped begin and end lines are appended to c:\archive.log around
        ''' slow steps. It is ReadOnly and set to False here, so these lines are only written if
        ''' this initializer changes.
        ''' </summary>
        Private ReadOnly LogMore As Boolean = False

        ''' <summary>
        ''' No connection is assigned here, so Connection must be set before OpenConnection; every
        ''' loader, saver and file-name getter builds its path by appending a name to it, and an
        ''' empty value would point them at the current directory.
        ''' </summary>
        Public Sub New()
            InitVariables()
        End Sub

        ''' <summary>
        ''' The Connection setter appends the trailing backslash; unlike the named overload, this
        ''' does not check that the folder exists.
        ''' </summary>
        Public Sub New(ByVal InConnection As String)
            ' Connection is assigned before InitVariables in this overload. The setter has already
            ' added the backslash by the time InitVariables checks it, so that check changes
            ' nothing here, and the only effect of InitVariables is to make the new instance
            ' read-only.
            Connection = InConnection
            InitVariables()
        End Sub

        ''' <summary>
        ''' InitVariables runs before Connection is assigned; the Connection setter applies the same
        ''' trailing-backslash rule. The folder must already exist.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal InConnection As String)
            InitVariables()
            ' MName is only stored here; GetObjectData writes it out under the key Name and the
            ' serialization constructor reads it back.
            Me.MName = Name
            Me.Connection = InConnection
            ' MLocal is set here and in the serialization constructor; the other two constructors
            ' leave it at whatever value the base class gives it.
            Me.MLocal = True
            ' The test runs on the path after the setter added the backslash. When the folder is
            ' missing, the exception leaves a half-built object that the caller never receives.
            If Not My.Computer.FileSystem.DirectoryExists(Me.Connection) Then Throw New Exception("Directory does not exist")
        End Sub

        'MUST be done for serialization to happen properly
        Private Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            ' These key names must match those written in GetObjectData. Local and Encryption_Type
            ' are written as Boolean and Integer but read back as strings and converted with CBool
            ' and CInt.
            With info
                ' SerializationInfo.GetString throws when its key is absent, so every key read
                ' here must have been written into the stream, or the whole restore fails.
                Me.MName = .GetString("Name")
                ' Assigning through the property rather than MyBase applies the trailing-backslash
                ' rule to the restored path as well.
                Me.Connection = .GetString("Connection")
                Me.MLocal = CBool(.GetString("Local"))
                Me.MSessionId = .GetString("SessionID")
                ' LogFile belongs to the base class, so it is restored through MyBase, matching
                ' the MyBase.LogFile value that GetObjectData writes.
                MyBase.LogFile = .GetString("LogFile")
                Me.MEncType = CType(CInt(.GetString("Encryption_Type")), FBEnumerations.EncryptionType)
                ' The key and IV come back as the same strings that were written. Nothing here
                ' checks them against the restored encryption type.
                Me.MKey = .GetString("Encryption_Key")
                Me.MIv = .GetString("Encryption_IV")
            End With

            ' This also resets MIsReadOnly to True, so a restored instance starts read-only
            ' whatever the original was. Only GetCollection_Projects switches it back.
            InitVariables()

        End Sub

        ''' <summary>
        ''' Every constructor calls this. It only resets the read-only state and normalizes
        ''' Connection. The loaded collections are not touched, so calling it on an open instance
        ''' neither reloads nor clears any data.
        ''' </summary>
        Private Sub InitVariables()

            ' A new or restored instance starts read-only. Until this flag is cleared,
            ' CloseConnection and every Save helper write nothing to the archive folder.
            Me.MIsReadOnly = True

            ' An empty connection stays empty rather than becoming "\", which would point at the
            ' drive root.
            If Me.Connection <> "" Then
                If Me.Connection.EndsWith("\") = False Then
                    ' This assignment goes through the Connection setter, which checks the ending
                    ' again. The value already ends in "\" by then, so the suffix is added only
                    ' once.
                    Me.Connection = Me.Connection & "\"
                End If
            End If

        End Sub

#End Region

#Region "Archive Structure"

        ''' <summary>
        ''' IsOpen and m_Opened are separate. IsOpen says whether data has been loaded, while
        ''' m_Opened says whether a close is still pending.
        ''' </summary>
        Public Overrides ReadOnly Property IsOpen() As Boolean
            Get
                ' This is True once m_Files is loaded. CloseConnection never clears it, so it
                ' stays True after a close.
                Return Me.m_Files IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Documents are stored in one XML file per file record. Example: FileID 42 gives
        ''' "&lt;Connection&gt;Data\Documents-42.xml".
        ''' </summary>
        Private Function GetDocumentsXMLFileName(ByVal FileID As Long) As String
            ' The XML files for documents sit directly in Data, next to the Data\Documents tree
            ' that holds the document binaries. Both are built from the same Connection root.
            Return MyBase.Connection & "Data\Documents-" & FileID.ToString() & ".xml"
        End Function

        ''' <summary>
        ''' Fills every supported collection from its XML file on the first call, then marks the
        ''' archive opened so that CloseConnection knows a write-back is owed. Each loader replaces
        ''' its field with a new empty collection before it reads.
        ''' </summary>
        Public Overrides Function OpenConnection() As Boolean

            ' Collections are read only on the first open. A later open of the same instance keeps
            ' the data already in memory.
            If Me.m_Files Is Nothing Then
                Try
                    ' Only GetDocLinks lets a read error through. The other loaders swallow errors
                    ' and leave an empty collection, so a corrupt XML file other than DocLinks.xml
                    ' opens as empty, and a read-write close then writes the empty set back.
                    Me.GetAnnotations()
                    Me.GetCARs()
                    Me.GetDividers()
                    Me.GetDocLinks()
                    Me.GetExtraData()
                    Me.GetEformData()
                    Me.GetEformDetail()
                    Me.GetEforms()
                    Me.GetFields()
                    ' m_Files also serves as the loaded marker for this method and for IsOpen.
                    ' GetFiles runs after GetDocLinks, so when DocLinks.xml fails to read, m_Files
                    ' stays Nothing and the next OpenConnection runs every loader again.
                    Me.GetFiles()
                    Me.GetOverlays()
                    Me.GetSeparators()
                Catch ex As Exception
                    ' Load failures are wrapped as Data_Conn_Failed, logged, and then rethrown to
                    ' the caller.
                    Dim FBException = New FBException(FBEnumerations.ErrorCodes.Data_Conn_Failed, ex, Nothing)
                    Me.WriteLog(FBException)
                    Throw FBException
                End Try
            End If

            ' This is set even when the collections were already in memory, so each OpenConnection
            ' is matched by one CloseConnection that writes the data back.
            Me.m_Opened = True

            ' Failures reach the caller only as the rethrown exception. A call that completes
            ' reports True.
            Return True

        End Function

        ''' <summary>
        ''' Only the base class disposal runs. This class adds no cleanup of its own for the loaded
        ''' collections.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Writes every loaded collection back to its XML file when the archive is read-write, then
        ''' clears m_Opened. The collections stay in memory, so a later OpenConnection reuses them
        ''' without reading the disk again.
        ''' </summary>
        Public Overrides Function CloseConnection() As Boolean

            ' Closing an archive that was never opened does nothing and still reports success.
            If Me.m_Opened = False Then Return True

            Try

                ' Nothing is written while read-only. Each Save method checks IsReadOnly again on
                ' its own.
                If Me.MIsReadOnly = False Then

                    Me.SaveAnnotations(Me.m_Annotations)
                    Me.SaveCARs(Me.m_CARs)
                    Me.SaveDividers(Me.m_Dividers)
                    ' DocLinks is written with the other collections because FindDocument reaches
                    ' documents outside the loaded file only through these links. If links were
                    ' lost, documents in other files' XML could no longer be found.
                    Me.SaveDocLinks(Me.m_DocLinks)
                    ' m_Documents exists only after some file's documents were loaded.
                    If Me.m_Documents IsNot Nothing Then
                        ' Only the set in memory is written here, under the name held in
                        ' m_LastFileID. Sets of files loaded earlier were already written by
                        ' GetDocuments when they were swapped out.
                        Me.SaveDocuments(Me.m_Documents)
                    End If
                    Me.SaveExtraData(Me.m_ExtraData)
                    Me.SaveEformData(Me.m_EformData)
                    Me.SaveEformDetail(Me.m_EformDetail)
                    Me.SaveEforms(Me.m_Eforms)
                    Me.SaveFields(Me.m_Fields)
                    ' Every file is written back as Active, except one that DeleteObjectItem_File
                    ' marked Deleted, which stays hidden when the archive is opened again.
                    For Each Fil As File In Me.m_Files
                        If Fil.Status <> FBEnumerations.FileStatus.Deleted Then Fil.Status = FBEnumerations.FileStatus.Active
                    Next
                    ' The whole collection is written after the status loop, so Files.xml holds
                    ' the adjusted statuses, including the records still marked Deleted.
                    Me.SaveFiles(Me.m_Files)
                    Me.SaveOverlays(Me.m_Overlays)
                    Me.SaveSeparators(Me.m_Separators)

                End If

            Catch ex As Exception
                Dim FBException = New FBException(FBEnumerations.ErrorCodes.Data_Conn_Failed, ex, Nothing)
                Me.WriteLog(FBException)
                Throw FBException
            End Try

            ' A full garbage collection is forced after the write, as the loaders also do before
            ' each read. It affects only memory and has no effect on the archive data.
            GC.Collect()

            Dim LoadingIni As String = MyBase.Connection & "archive.fba"

            If System.IO.File.Exists(LoadingIni) Then
                Dim Lines As String() = System.IO.File.ReadAllLines(LoadingIni)
                Dim NewLines(3) As String
                If Lines.Length >= 1 Then NewLines(0) = Lines(0)
                NewLines(1) = Date.Now()
                If Lines.Length >= 3 Then
                    NewLines(2) = Lines(2)
                Else
                    NewLines(2) = ""
                End If
            End If

            ' This is cleared only after the write has succeeded. A save that throws leaves
            ' m_Opened True, so the caller can call CloseConnection again and retry the write.
            Me.m_Opened = False

            Return True

        End Function

        ''' <summary>
        ''' Overriding the base property routes every assignment through this setter, including
        ''' those from the constructors and the serialization constructor.
        ''' </summary>
        Public Overrides Property Connection() As String
            Get
                Return MyBase.Connection
            End Get
            Set(ByVal Value As String)
                ' All paths in this class are built by concatenation onto Connection, so it must
                ' end in "\". Example: "C:\Arch" becomes "C:\Arch\".
                MyBase.Connection = Value
                ' Visual Basic treats Nothing as equal to "" in string comparison, so a Nothing
                ' value skips the suffix and stays Nothing instead of becoming "\". Any other
                ' error is swallowed, and the unsuffixed value stays assigned.
                Try
                    If MyBase.Connection <> "" Then
                        If MyBase.Connection.EndsWith("\") = False Then
                            MyBase.Connection = MyBase.Connection & "\"
                        End If
                    End If
                Catch ex As Exception
                End Try

            End Set
        End Property

        Public Overridable Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData

            ' Only the settings needed to reconnect are written. The loaded collections and
            ' m_Opened are not, so a restored instance must call OpenConnection again.
            With info
                ' FullTypeName takes the runtime type, so an instance of a derived class is
                ' restored as that derived class, which then needs a serialization constructor of
                ' its own.
                .FullTypeName = Me.GetType().ToString()
                .AddValue("Name", Me.MName)
                .AddValue("Connection", MyBase.Connection)
                .AddValue("Local", Me.MLocal)
                .AddValue("SessionID", Me.MSessionId)
                .AddValue("LogFile", MyBase.LogFile)
                .AddValue("Encryption_Type", CInt(Me.MEncType))
                .AddValue("Encryption_Key", Me.MKey)
                .AddValue("Encryption_IV", Me.MIv)
            End With

        End Sub

#End Region

#Region "Archive Data"

        ''' <summary>
        ''' Each collection mirrors one XML file in the connection folder. m_Documents holds the
        ''' documents of only one file at a time, the one in m_LastFileID.
        ''' </summary>
        Private m_Annotations As AnnotationCollection
        Private m_CARs As CARCollection
        Private m_Dividers As DividerCollection
        Private m_DocLinks As DocLinks
        Private m_Documents As DocumentCollection
        Private m_ExtraData As ExtraDataCollection
        Private m_EformData As EformDataCollection
        Private m_EformDetail As EformDetailCollection
        Private m_Eforms As EformCollection
        Private m_Fields As FieldCollection
        ''' <summary>
        ''' Stays Nothing until OpenConnection has loaded Files.xml. Code that reads it before then
        ''' throws, and the query methods turn that into returning the caller's dataset.
        ''' </summary>
        Private m_Files As FileCollection
        ''' <summary>
        ''' Set by OpenConnection and cleared by a successful CloseConnection, whatever the state of
        ''' the collections. CloseConnection uses it to tell whether a write-back is owed.
        ''' </summary>
        Private m_Opened As Boolean = False
        Private m_Overlays As OverlayCollection
        Private m_Separators As SeparatorCollection

#End Region

#Region "Deletes"

        ''' <summary>
        ''' Removal happens only in the in-memory collection. Annotations.xml changes at the next
        ''' read-write CloseConnection, and it does not change at all if the archive is read-only.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Annotation(Annotation As Annotation) As Boolean

            Dim Ret As Boolean

            ' AnnotationID 0 marks a record never saved; nothing is removed and False is returned.
            If Annotation.AnnotationID <> 0 Then
                Dim AnnoFound As Annotation = Nothing
                ' The scan stops at the first record whose ID matches, so when two stored
                ' annotations share an ID, each call removes only one of them.
                For Each Anno As Annotation In Me.m_Annotations
                    If Anno.ID = Annotation.ID Then
                        AnnoFound = Anno
                        Exit For
                    End If
                Next
                If AnnoFound IsNot Nothing Then
                    Me.m_Annotations.Remove(AnnoFound)
                    Ret = True
                Else
                End If
            Else

            End If

            ' Ret starts as False, so both a zero ID and an ID with no stored record report False.
            Return Ret

        End Function

        ''' <summary>
        ''' Record types with no archive file are not stored, so deletes of them report False and
        ''' change nothing.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_AnonVisit(AnonVisit As AnonVisit) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Anonymous visit status, form history and the related records below follow the same rule:
        ''' no collection exists for them, so the argument is not read and False comes back.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_AnonVisitStatus(AnonVisitStatus As AnonVisitStatus) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_AnonFormHist(AnonFormHist As AnonFormHist) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_AnonFormHistStatus(AnonFormHistStatus As AnonFormHistStatus) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_AnonFormData(AnonFormData As AnonFormData) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_AnonResetPasswordToken(AnonResetPasswordToken As AnonResetPasswordToken) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Archive records are not held by this provider. Deleting one here removes neither the
        ''' archive folder nor any of its XML files.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Archive(ByVal Archive As Archive) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_AutomationEvent(ByVal AutomationEvent As AutomationEvent) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_Batch(ByVal Batch As Batch) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_Box(ByVal Box As Box) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Same pattern as annotations, except that the lookup goes through the collection's
        ''' FindCAR by ID. The CAR is gone from CARs.xml only after a read-write close.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_CAR(ByVal CAR As CAR) As Boolean

            Dim Ret As Boolean

            If CAR.CARID <> 0 Then
                Dim OBJ As CAR = Me.m_CARs.FindCAR(CAR.ID)
                If OBJ IsNot Nothing Then
                    Me.m_CARs.Remove(OBJ)
                    Ret = True
                Else
                End If
            Else

            End If

            Return Ret

        End Function

        Public Overrides Function DeleteObjectItem_ChecklistDef(ByVal ChecklistDef As ChecklistDef) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_ChecklistItem(ByVal ChecklistItem As ChecklistItem) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Only the divider record is removed. Documents and overlays that name it keep their
        ''' stored Divider text, and the Divider filters in GetCollection_Documents and
        ''' GetCollection_Files still match that text.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Divider(ByVal Divider As Divider) As Boolean

            Dim Ret As Boolean

            If Divider.DividerID <> 0 Then
                Dim OBJ As Divider = Me.m_Dividers.FindDivider(Divider.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Dividers.Remove(OBJ)
                    Ret = True
                Else
                End If
            Else

            End If

            Return Ret

        End Function

        ''' <summary>
        ''' The one location that GetCollection_DocLocations reports is rebuilt on each call and
        ''' cannot be deleted, so False is returned and nothing changes.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_DocLocation(ByVal DocLocation As DocLocation) As Boolean
            Return False
        End Function

#End Region

#Region "Document Handling"
        ''' <summary>
        ''' Looks a document up by ID, first in the loaded set and then through DocLinks, which may
        ''' load another file's documents. With FindBase True, it returns the base document at the
        ''' end of the DocPtr chain.
        ''' </summary>
        Private Function FindDocument(DocumentID As Long, FindBase As Boolean) As Document

            ' Base holds the local hit. It is kept as the fallback result when DocLinks has no
            ' entry for the ID.
            Dim Base As Document = Nothing

            ' ID 0 marks an unsaved document, which has no link to follow.
            If DocumentID = 0 Then Throw New Exception("Document MUST have an ID")

            ' Before any file's documents have been loaded, m_Documents is Nothing. The local
            ' check is then skipped, and only DocLinks can find the document.
            If Me.m_Documents IsNot Nothing Then
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Find Document - Begin" & vbNewLine)
                Base = Me.m_Documents.FindDocument(DocumentID)
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Find Document - End" & vbNewLine)
                ' With FindBase True, a local hit is not returned, since it may point on to
                ' another document.
                If Base IsNot Nothing AndAlso FindBase = False Then
                    Return Base
                End If
            End If

            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Find DocLink - Begin" & vbNewLine)
            ' Every lookup that misses locally, and every FindBase lookup, goes through DocLinks.
            ' A document with no link can therefore be found only while its own file is the loaded
            ' one.
            Dim DocLink As DocLink = Me.m_DocLinks.Find(DocumentID)
            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Find DocLink - End" & vbNewLine)

            If FindBase = True Then
                ' This follows the DocPtr chain to the base document, whose link has DocPtr 0.
                ' Example: link 30 has DocPtr 20 and link 20 has DocPtr 0, so the loop stops on
                ' link 20. If a pointer names an ID with no link, DocLink becomes Nothing and Base
                ' is returned instead. A chain that loops back on itself never reaches 0, and this
                ' loop does not end.
                Do While If(DocLink Is Nothing, True, DocLink.DocPtr = 0) = False
                    DocLink = Me.m_DocLinks.Find(DocLink.DocPtr)
                Loop
            End If

            If DocLink IsNot Nothing Then
                ' This replaces m_Documents with the documents of the file that holds the link's
                ' document, and m_LastFileID then names that file.
                Me.GetDocuments(Me.GetDocumentsXMLFileName(DocLink.FileID))
                Me.m_LastFileID = DocLink.FileID
                ' The lookup uses the link's DocumentID, which after a FindBase walk is the base
                ' document and not the one asked for. Example: asking for 30 with FindBase True
                ' returns document 20. If that file's XML does not hold the ID, Nothing is
                ' returned.
                Return Me.m_Documents.FindDocument(DocLink.DocumentID)
            Else
                ' Reached when no link was found. The result is the local hit, or Nothing when
                ' neither the loaded set nor DocLinks knows the ID.
                Return Base
            End If

        End Function

        ''' <summary>
        ''' Names the file whose documents are in m_Documents. It is the only record of which
        ''' Documents-N.xml that set belongs to, so it must move together with every swap of the
        ''' set.
        ''' </summary>
        Private m_LastFileID As Long = 0
        ''' <summary>
        ''' FileID 0 empties the loaded set, and m_Documents must already exist for that.
        ''' </summary>
        Private Sub LoadDocuments(ByVal FileID As Long)

            If FileID <> 0 Then
                ' When the requested file is already loaded, GetDocuments is skipped, so the set
                ' in memory is kept as it is, unsaved changes included, and is not read again from
                ' disk.
                If Not Me.m_LastFileID = FileID Then
                    Me.GetDocuments(Me.GetDocumentsXMLFileName(FileID))
                End If
                ' This must be set after GetDocuments and not before. GetDocuments first saves the
                ' outgoing set through SaveDocuments, which names its target file from
                ' m_LastFileID. Updating it earlier would write one file's documents over another
                ' file's XML.
                Me.m_LastFileID = FileID
            Else
                ' m_LastFileID is left unchanged here, so the next save of the set still targets
                ' the XML of the last loaded file.
                Me.m_Documents.Clear()
                GC.Collect()
            End If

        End Sub

        ''' <summary>
        ''' The dashboard, data type and key monitoring deletes below do nothing and report False,
        ''' because the archive folder keeps no records of those kinds.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Dashboard(ByVal Dashboard As Dashboard) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_DataType(ByVal DataType As DataType) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_DevKeyMonitoring(ByVal DevKeyMonitoring As DevKeyMonitoring) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Marks the record Deleted in the loaded set and drops its link. The change reaches disk
        ''' only when that set is saved, either when another file's documents are swapped in or at a
        ''' read-write close.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Document(ByVal Document As Document) As Boolean

            Dim Ret As Boolean
            Dim OBJ As Document

            If Document.DocumentID <> 0 Then
                ' FindDocument may swap m_Documents to the document's own file, and GetDocuments
                ' saves the outgoing set before the swap.
                OBJ = Me.FindDocument(Document.ID, False)
                If OBJ IsNot Nothing Then
                    ' Documents are kept and only marked Deleted, which GetCollection_Documents
                    ' filters out. DateFiled records when the deletion happened.
                    OBJ.Status = FBEnumerations.DocumentStatus.Deleted
                    OBJ.DateFiled = Date.Now
                End If
                ' Removing the link stops FindDocument from reaching the document through
                ' DocLinks; the record itself stays in its file's XML.
                Dim Link As DocLink = Me.m_DocLinks.Find(Document.ID)
                If Link IsNot Nothing Then Me.m_DocLinks.Remove(Link)
                ' This reports True for any nonzero ID, even when no document was found.
                Ret = True
            Else

            End If

            Return Ret

        End Function

        ''' <summary>
        ''' A document marked Deleted stays Deleted. Restore reports False, the status set by
        ''' DeleteObjectItem_Document is not reversed, and the link removed at delete time is not
        ''' added back.
        ''' </summary>
        Public Overrides Function RestoreObjectItem_Document(ByVal Document As Document) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_DocumentComment(ByVal DocumentComment As DocumentComment) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_DocumentRel(ByVal DocumentRel As DocumentRel) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_DocumentSec(ByVal DocumentSec As DocumentSec) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_SubDivider(ByVal SubDivider As SubDivider) As Boolean
            Return False
        End Function
        Public Overrides Function DeleteObjectItem_DocumentSig(ByVal DocumentSig As DocumentSig) As Boolean
            Return False
        End Function

#End Region

#Region "Form Handling"

        ''' <summary>
        ''' Only the record is removed. Unlike an overlay delete, this leaves the form's binary in
        ''' the Eforms folder on disk.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Eform(ByVal EForm As Eform) As Boolean

            Dim Ret As Boolean

            If EForm.EformID <> 0 Then
                Dim OBJ As Eform = Me.m_Eforms.FindEform(EForm.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Eforms.Remove(OBJ)
                    Ret = True
                Else
                End If
            Else

            End If

            Return Ret

        End Function

        ''' <summary>
        ''' Eform data rows change only through SyncCollection_EformData. This single delete reports
        ''' False and leaves m_EformData as it is.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_EformData(ByVal EFormData As EformData) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_EformProcess(ByVal EFormProcess As EformProcess) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_EformProcessStep(ByVal EFormProcessStep As EformProcessStep) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FormCategory(ByVal FormCategory As FormCategory) As Boolean
            Return False
        End Function

#End Region

#Region "Field Handling"

        ''' <summary>
        ''' Extended properties are not stored, in line with SyncCollection_ExtendedProperties,
        ''' which accepts a collection without keeping it.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_ExtendedProperty(ByVal ExtendedProperty As ExtendedProperty) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_ExternalDocument(ByVal externalDocument As ExternalDocument) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' ExtraData records are loaded and saved, but a single delete is not carried out here.
        ''' False is returned, and the record stays in ExtraData.xml.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_ExtraData(ByVal ExtraData As ExtraData) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FBSamlConfiguration(FBSamlConfig As FBSamlConfiguration) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Removing a field definition changes how GetCollection_Files compares that field number:
        ''' with no definition, it falls back to an exact text match that ignores case.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Field(ByVal Field As Field) As Boolean

            Dim Ret As Boolean

            If Field.FieldID <> 0 Then
                Dim OBJ As Field = Nothing
                ' As in the annotation delete, the scan stops at the first record whose ID
                ' matches, so duplicates sharing an ID are removed one per call.
                For Each Fld As Field In Me.m_Fields
                    If Fld.ID = Field.ID Then
                        OBJ = Fld
                        Exit For
                    End If
                Next
                If OBJ IsNot Nothing Then
                    Me.m_Fields.Remove(OBJ)
                    Ret = True
                Else
                End If
            Else

            End If

            Return Ret

        End Function

        Public Overrides Function DeleteObjectItem_FieldSecurity(ByVal FieldSecurity As FieldSecurity) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The record stays in m_Files. SaveObjectItem_File therefore still counts it when it seeds
        ''' its ID counter, so a new file never receives the ID of a deleted one through that
        ''' method.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_File(ByVal File As File) As Boolean

            Dim Ret As Boolean
            Dim OBJ As File

            If File.FileID <> 0 Then
                ' Documents of the file are not touched. Each keeps its own status, and its own
                ' record in the file's Documents-N.xml.
                OBJ = Me.m_Files.FindFile(File.ID)
                If OBJ IsNot Nothing Then
                    ' Files are only marked Deleted here, which GetCollection_Files filters out.
                    OBJ.Status = FBEnumerations.FileStatus.Deleted
                    ' DateChanged takes the time of the deletion and is written to Files.xml at a
                    ' read-write close, together with the Deleted status.
                    OBJ.DateChanged = Date.Now
                    Ret = True
                Else
                End If
            Else

            End If

            Return Ret

        End Function

        ''' <summary>
        ''' A file marked Deleted cannot be brought back through this provider. Restore reports
        ''' False and the status stays Deleted.
        ''' </summary>
        Public Overrides Function RestoreObjectItem_File(ByVal File As File) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FileComment(ByVal FileComment As FileComment) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FileRelation(ByVal FileRelation As FileRelation) As Boolean
            Return False
        End Function


        Public Overrides Function DeleteObjectItem_FileSecurity(ByVal FileSecurity As FileSecurity) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FormToken(ByVal FormToken As FormToken) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_SecurityHeader(securityHeader As SecurityHeader) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FormsReportStructure(ByVal FormsReportStructure As FormsReportStructure) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FormsReportStructureItem(ByVal FormsReportStructureItem As FormsReportStructureItem) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_FormsReportStructureConfig(ByVal FormsReportStructureConfig As FormsReportStructureConfig) As Boolean
            Return False
        End Function

#End Region

#Region "Group Handling"

        ''' <summary>
        ''' The only group is the synthetic one that GetCollection_Groups builds on each call, so
        ''' there is no stored group to delete, and False comes back.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Group(ByVal Group As Group) As Boolean
            Return False
        End Function

#End Region

#Region "Integration Handling"

        Public Overrides Function DeleteObjectItem_Integration(ByVal Integration As Integration.Integration) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_IntegrationParam(ByVal IntegrationParam As Integration.IntegrationParam) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_IntegrationResource(ByVal IntegrationResource As Integration.IntegrationResource) As Boolean
            Return False
        End Function

#End Region

#Region "Misc Handling"

        Public Overrides Function DeleteObjectItem_Label(ByVal Label As ProjectLabel) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_Monitor(ByVal Monitor As Monitor) As Boolean
            Return False
        End Function

#End Region

#Region "Overlay Handling"

        Public Overrides Function DeleteObjectItem_Overlay(ByVal Overlay As Overlay) As Boolean

            Dim Ret As Boolean

            If Overlay.OverlayID <> 0 Then
                Dim OBJ As Overlay = Me.m_Overlays.FindOverlay(Overlay.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Overlays.Remove(OBJ)
                End If
                Dim AltLoc As String = ""
                ' The overlay's binary file is removed as well, even if no record was in the
                ' collection.
                Dim FileName As String = Me.GetOverlayFileName(Overlay, AltLoc)
                ' GetOverlayFileName only builds a path. The existence check is there because
                ' My.Computer.FileSystem.DeleteFile throws on a missing file.
                If My.Computer.FileSystem.FileExists(FileName) Then
                    My.Computer.FileSystem.DeleteFile(FileName)
                End If
                ' Any nonzero OverlayID reports True, whether or not a record or a file was found.
                Ret = True
            Else

            End If

            Return Ret

        End Function

#End Region

#Region "Page Handling"

        Public Overrides Function DeleteObjectItem_Page(ByVal Page As Page) As Boolean
            Return False
        End Function

#End Region

#Region "Plugin Handling"

        ''' <summary>
        ''' Deletes plugin
        ''' </summary>
        ''' <param name="Plugin">Plugin to delete</param>
        ''' <returns>Boolean value indication whether deletion was successful or not</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeleteObjectItem_Plugin(Plugin As Plugin) As Boolean
            ' No plugins are stored by this provider, so the result is False for every call.
            Return False
        End Function

#End Region

#Region "Process Route Handling"

        Public Overrides Function DeleteObjectItem_ProcessRouteRevision(ByVal ProcessRouteRevision As ProcessRouteRevision) As Boolean
            Return False
        End Function

#End Region

#Region "Project Handling"

        ''' <summary>
        ''' The single project lives in the fba file. It cannot be deleted here, and the fba file is
        ''' left untouched.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Project(ByVal Project As Project) As Boolean
            Return False
        End Function

#End Region

#Region "Policy Handling"

        Public Overrides Function DeleteObjectItem_Policy(ByVal Policy As Policy) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_PolicyRule(ByVal PolicyRule As PolicyRule) As Boolean
            Return False
        End Function

#End Region

#Region "Record Handling"

        Public Overrides Function DeleteObjectItem_Record(ByVal Record As Record) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_RecordNotification(ByVal RecordNotification As RecordNotification) As Boolean
            Return False
        End Function

#End Region

#Region "Reason Handling"

        Public Overrides Function DeleteObjectItem_Reason(ByVal Reason As Reason) As Boolean
            Return False
        End Function

#End Region

#Region "Report Handling"

        ''' <summary>
        ''' Reports are not stored, which matches RunReport returning an empty DataSet.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Report(ByVal Report As Report) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_ReportParm(ByVal ReportParm As ReportParm) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_ReportSort(ByVal ReportSort As ReportSort) As Boolean
            Return False
        End Function

#End Region

#Region "Request Handling"

        Public Overrides Function DeleteObjectItem_Request(ByVal Request As Request) As Boolean
            Return False
        End Function

#End Region

#Region "Route/Path Handling"

        ''' <summary>
        ''' Routing records are not stored. Each delete for routes, routed items, steps, checklists
        ''' and tasks in this region reports False.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Route(ByVal Route As Route) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_RoutedItem(ByVal RoutedItem As RoutedItem) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_RouteStep(ByVal RouteStep As RouteStep) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_RouteStepChecklist(ByVal RouteStepChecklist As RouteStepChecklist) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_RouteStepTask(ByVal RouteStepTask As RouteStepTask) As Boolean
            Return False
        End Function

#End Region

#Region "Scope Handling"

        Public Overrides Function DeleteObjectItem_Scope(ByVal Scope As Scope) As Boolean
            Return False
        End Function

#End Region

#Region "SearchPortal Handling"

        Public Overrides Function DeleteObjectItem_SearchPortalField(ByVal SearchPortalField As SearchPortalField) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_SearchPortalAccessCode(ByVal SearchPortalAccessCode As SearchPortalAccessCode) As Boolean
            Return False
        End Function

#End Region

#Region "Separator Handling"

        Public Overrides Function DeleteObjectItem_Separator(ByVal Separator As Separator) As Boolean

            Dim Ret As Boolean

            If Separator.SeparatorID <> 0 Then
                Dim OBJ As Separator = Me.m_Separators.FindSeparator(Separator.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Separators.Remove(OBJ)
                    Ret = True
                Else
                End If
            Else

            End If

            Return Ret

        End Function

#End Region

#Region "Server Handling"

        Public Overrides Function DeleteObjectItem_Server(ByVal Server As Server) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_ServerGroup(ByVal ServerGroup As ServerGroup) As Boolean
            Return False
        End Function

#End Region

#Region "Stamp Handling"

        ''' <summary>
        ''' GetStampFileName builds stamp paths, but no stamp collection exists. Deleting reports
        ''' False, and any bitmap in the Stamps folder stays on disk.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Stamp(ByVal Stamp As Stamp) As Boolean
            Return False
        End Function

#End Region

#Region "User Handling"

        ''' <summary>
        ''' The single user is rebuilt by every GetCollection_Users call from fixed values, so there
        ''' is nothing stored to delete.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_User(ByVal User As User) As Boolean
            Return False
        End Function

#End Region

#Region "Vendor Handling"

        Public Overrides Function DeleteObjectItem_Vendor(ByVal Vendor As Vendor) As Boolean
            Return False
        End Function

#End Region

#Region "Visual Reports"

        Public Overrides Function DeleteObjectItem_VisualReport(ByVal VisualReport As VisualReport) As Boolean
            Return False
        End Function

#End Region

#Region "Widgets"

        Public Overrides Function DeleteObjectItem_Widget(ByVal Widget As Widget) As Boolean
            Return False
        End Function

#End Region

#Region "Words"

        ''' <summary>
        ''' Words are not kept. SyncCollection_Words likewise reports True without storing anything.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Word(ByVal Word As Word) As Boolean
            Return False
        End Function

#End Region

#Region "Workflow Handling"

        Public Overrides Function DeleteObjectItem_RouteStepFieldUpdate(ByVal RouteStepFieldUpdate As RouteStepFieldUpdate) As Boolean
            Return False
        End Function

#End Region

#Region "Scheduled Job Handling"

        Public Overrides Function DeleteObjectItem_ScheduledJob(ByVal ScheduledJob As ScheduledJob) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_ScheduledJobExec(ByVal ScheduledJobExec As ScheduledJobExec) As Boolean
            Return False
        End Function

#End Region

#Region "Report Handling"

        ''' <summary>
        ''' GetTemplateFileName builds template paths, but no template records exist. Delete reports
        ''' False and leaves the Templates folder alone.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Template(ByVal Template As Template) As Boolean
            Return False
        End Function

#End Region

#Region "RegexPattern Handling"

        Public Overrides Function DeleteObjectItem_FBRegexPattern(ByVal RegexPattern As FBRegexPattern) As Boolean
            Return False
        End Function

#End Region

#Region "UserSettings Handling"

        Public Overrides Function DeleteObjectItem_UserGridSetting(oUserGridSetting As UserGridSetting) As Boolean
            Return False
        End Function

        Public Overrides Function DeleteObjectItem_UserSetting(oUserSetting As UserSetting) As Boolean
            Return False
        End Function

#End Region

#Region "Binary Data"

        Public Overrides Function GetBinaryData(ByVal Document As Document, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Long

            ' ByteOffset and ByteCount are not used; the whole file is read. A document that
            ' already holds bytes has them released and gets 0 back. Only an empty document is
            ' read from disk.
            If Document.BinaryData IsNot Nothing AndAlso Document.BinaryData.Length > 0 Then
                Document.BinaryData = Nothing
                Return 0
            End If

            Dim AltLoc As String = ""

            ' GetDocumentFileName also loads the document's file set and follows DocPtr. Reading a
            ' binary can therefore swap m_Documents, and the outgoing set is saved first when the
            ' archive is read-write.
            Dim FileName As String = Me.GetDocumentFileName(Document, AltLoc)
            If My.Computer.FileSystem.FileExists(FileName) Then
                ' GetDocumentFileName returns the same path it writes to docLocAlt, so both
                ' existence checks here test one path.
                Document.LoadFromDisk(FileName, True)
                Return Document.BinaryData.Length
            Else
                If My.Computer.FileSystem.FileExists(AltLoc) Then
                    Document.LoadFromDisk(AltLoc, True)
                    Return Document.BinaryData.Length
                End If
            End If

            'No binary Found
            Return 0

        End Function

        ''' <summary>
        ''' Unlike the document overload, bytes already held are not released first. The file is
        ''' read again on every call, and ByteOffset and ByteCount are not used.
        ''' </summary>
        Public Overrides Function GetBinaryData(ByVal Eform As Eform, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Long

            Dim AltLoc As String = ""

            ' The path is Eforms\<EformID>.<Extension>, the same one SaveObjectItem_Eform writes,
            ' so a saved form's bytes are found here.
            Dim FileName As String = Me.GetEformFileName(Eform, AltLoc)
            If My.Computer.FileSystem.FileExists(FileName) Then
                Eform.LoadFromDisk(FileName)
                Return Eform.BinaryData.Length
            Else
                If My.Computer.FileSystem.FileExists(AltLoc) Then
                    Eform.LoadFromDisk(AltLoc)
                    Return Eform.BinaryData.Length
                End If
            End If

            'No binary Found
            Return 0

        End Function

        ''' <summary>
        ''' Reads Overlays\&lt;OverlayID&gt;.&lt;Extension&gt;. A missing file returns 0 and leaves
        ''' the overlay's BinaryData as it was.
        ''' </summary>
        Public Overrides Function GetBinaryData(ByVal Overlay As Overlay, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Long

            Dim AltLoc As String = ""

            Dim FileName As String = Me.GetOverlayFileName(Overlay, AltLoc)
            If My.Computer.FileSystem.FileExists(FileName) Then
                Overlay.LoadFromDisk(FileName)
                Return Overlay.BinaryData.Length
            Else
                If My.Computer.FileSystem.FileExists(AltLoc) Then
                    Overlay.LoadFromDisk(AltLoc)
                    Return Overlay.BinaryData.Length
                End If
            End If

            'No binary Found
            Return 0

        End Function

        ''' <summary>
        ''' Stamps have no stored records here, so 0 is returned and no bytes are read, even though
        ''' GetStampFileName can build a path.
        ''' </summary>
        Public Overrides Function GetBinaryData(ByVal Stamp As Stamp, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Long

            Return 0

        End Function

        ''' <summary>
        ''' Templates are handled the same way as stamps: no read is attempted and 0 is returned.
        ''' </summary>
        Public Overrides Function GetBinaryData(ByVal Template As Template, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Long

            Return 0

        End Function

        ''' <summary>
        ''' Returns the binary path for a document and, as a side effect, loads its file set and
        ''' creates the numbered folder. The return value and docLocAlt hold the same string.
        ''' </summary>
        Public Overrides Function GetDocumentFileName(ByVal Document As Document, ByRef docLocAlt As String) As String

            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Get Document FileName - Begin" & vbNewLine)

            ' The document's file must be loaded before FindDocument can see it. Comparing with
            ' m_LastFileID skips a reload of the set already in memory.
            If Me.m_Documents Is Nothing OrElse Document.FileID <> Me.m_LastFileID Then
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Loading Documents - Begin" & vbNewLine)
                ' LoadDocuments saves the current set before replacing it. On a read-write
                ' archive, merely asking for a file name can therefore write Documents-N.xml for
                ' the previous file.
                Me.LoadDocuments(Document.FileID)
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Loading Documents - End" & vbNewLine)
            End If

            ' True follows DocPtr to the base document. If neither the loaded set nor the links
            ' hold the ID, Doc is Nothing and the next line raises.
            Dim Doc As Document = Me.FindDocument(Document.ID, True)

            Dim DirName As String = MyBase.Connection & "Data\Documents\"

            ' When the found document points to another through DocPtr, the binary is named after
            ' that target, so the two share one file.
            If Doc.DocPtr <> 0 Then
                ' Binaries are grouped into folders of 1000 by ID. The ID is left-padded to eight
                ' digits, and the first five digits plus "000" name the folder. Example: 1234567
                ' pads to "01234567", so the file goes to 01234000\1234567.<Extension>. An ID
                ' longer than eight digits loses its leading digits: 123456789 goes to 23456000\.
                DirName = DirName & Left(Right("00000000" & Trim(Doc.DocPtr.ToString()), 8), 5) & "000\"
                docLocAlt = DirName & Doc.DocPtr.ToString & "." & Doc.Extension
            Else
                ' A document with DocPtr 0 is named after its own ID. Example: ID 42 pads to
                ' "00000042", giving folder 00000000\ and file 42.<Extension>.
                DirName = DirName & Left(Right("00000000" & Trim(Doc.ID.ToString()), 8), 5) & "000\"
                ' The extension comes from the found record, not from the Document argument. A
                ' caller's unsaved change of extension therefore does not alter the path until the
                ' record itself is saved.
                docLocAlt = DirName & Doc.ID.ToString & "." & Doc.Extension
            End If

            'Make sure that the Directory is there for easy saving
            If Not IO.Directory.Exists(DirName) Then
                ' A failure to create the folder is ignored here; the later write to it fails
                ' instead.
                Try
                    IO.Directory.CreateDirectory(DirName)
                Catch ex As Exception

                End Try
            End If

            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Get Document FileName - End" & vbNewLine)

            ' The path is returned and also left in docLocAlt. Callers such as GetBinaryData and
            ' SaveBinaryData may use either one.
            Return docLocAlt

        End Function

        Public Overrides Function GetDocumentSigFileName(ByVal DocumentSig As DocumentSig, ByRef AltLoc As String) As String

            ' Signatures are kept as <DocumentSigID>.bmp in a Signatures folder. The extension is
            ' fixed and not taken from the record, and the folder is not created here.
            AltLoc = MyBase.Connection & "Signatures\" & DocumentSig.DocumentSigID.ToString() & ".bmp"
            Return AltLoc

        End Function

        Public Overrides Function GetEformFileName(ByVal Eform As Eform, ByRef AltLoc As String) As String

            ' The name uses EformID, the same value SaveObjectItem_Eform uses when it writes the
            ' binary.
            AltLoc = MyBase.Connection & "Eforms\" & Eform.EformID.ToString() & "." & Eform.Extension
            Return AltLoc

        End Function

        Public Overrides Function GetPageFileName(ByVal Page As Page, ByRef AltLoc As String) As String

            ' Pages are named Pages\<PageID>.<Extension>. Unlike the document path, no folder is
            ' created here, so a caller writing to this path needs the Pages folder to exist.
            AltLoc = MyBase.Connection & "Pages\" & Page.PageID.ToString() & "." & Page.Extension
            Return AltLoc

        End Function

        Public Overrides Function GetOverlayFileName(ByVal Overlay As Overlay, ByRef AltLoc As String) As String

            AltLoc = MyBase.Connection & "Overlays\" & Overlay.OverlayID.ToString() & "." & Overlay.Extension
            Return AltLoc

        End Function

        Public Overrides Function GetStampFileName(ByVal Stamp As Stamp, ByRef AltLoc As String) As String

            ' Stamps use a fixed .bmp extension, as signatures do, so a stamp record's own
            ' extension plays no part in its path.
            AltLoc = MyBase.Connection & "Stamps\" & Stamp.StampID.ToString() & ".bmp"
            Return AltLoc

        End Function

        Public Overrides Function GetTemplateFileName(ByVal Template As Template, ByRef AltLoc As String) As String

            ' Extension is appended with no dot, unlike the other getters, so it must carry its
            ' own.
            AltLoc = MyBase.Connection & "Templates\" & Template.TemplateID.ToString() & Template.Extension
            Return AltLoc

        End Function

        Public Overrides Function GetBinaryData(ByVal DocumentSig As DocumentSig, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Long

            Return 0

        End Function

#End Region

#Region "Get Collections"

        ''' <summary>
        ''' For every filter, 0, an empty string or -999 means "no condition". The results are
        ''' clones, so callers cannot change the cached records. On any failure the caller's own
        ''' dataset is returned unfiltered.
        ''' </summary>
        Public Overrides Function GetCollection_Annotations(ByVal Annotations As AnnotationCollection) As System.Data.DataSet

            Dim Coll As New AnnotationCollection()

            Try

                ' The filter runs over the cached collection only and does not read anything from
                ' disk, so it sees the unsaved changes of the current session.
                For Each Annotation As Annotation In Me.m_Annotations

                    Dim Add As Boolean = True

                    'Filter the new collection by the passed filter'Determine how the file should be added
                    If Annotations.Filter.AnnotationID <> 0 AndAlso Annotation.AnnotationID <> Annotations.Filter.AnnotationID Then Add = False
                    If Annotations.Filter.DocumentID <> 0 AndAlso Annotations.Filter.DocumentID <> -999 AndAlso Annotation.DocumentID <> Annotations.Filter.DocumentID Then Add = False
                    ' MultiIDs narrows the result to the listed IDs on top of every other
                    ' condition. An empty list adds no condition.
                    If Annotations.Filter.MultiIDs.Count > 0 AndAlso Annotations.Filter.MultiIDs.Contains(Annotation.ID) = False Then Add = False
                    ' -999 means any page, since 0 is a page a caller may ask for.
                    If Annotations.Filter.Page <> -999 AndAlso Annotation.Page <> Annotations.Filter.Page Then Add = False
                    ' Both -999 and 0 mean no user filter.
                    If Annotations.Filter.UserID <> -999 And Annotations.Filter.UserID <> 0 AndAlso Annotation.UserID <> Annotations.Filter.UserID Then Add = False
                    If Add Then Coll.Add(CType(Annotation.Clone(), Annotation))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            ' Reached when the loop throws, for example when m_Annotations is still Nothing
            ' because OpenConnection has not run. The caller then gets its own dataset back,
            ' unfiltered.
            Return Annotations.Dataset

        End Function

        ''' <summary>
        ''' Types with no archive file return the dataset of the passed collection, so callers get
        ''' back exactly the rows they sent in.
        ''' </summary>
        Public Overrides Function GetCollection_AnonVisits(AnonVisits As AnonVisitCollection) As DataSet
            Return AnonVisits.Dataset
        End Function

        Public Overrides Function GetCollection_AnonVisitStatus(AnonVisitStatus As AnonVisitStatusCollection) As DataSet
            Return AnonVisitStatus.Dataset
        End Function

        Public Overrides Function GetCollection_AnonFormHist(AnonFormHist As AnonFormHistCollection) As DataSet
            Return AnonFormHist.Dataset
        End Function

        Public Overrides Function GetCollection_AnonFormHistStatus(AnonFormHistStatus As AnonFormHistStatusCollection) As DataSet
            Return AnonFormHistStatus.Dataset
        End Function

        Public Overrides Function GetCollection_AnonFormData(AnonFormData As AnonFormDataCollection) As DataSet
            Return AnonFormData.Dataset
        End Function

        Public Overrides Function GetCollection_AnonResetPasswordToken(AnonResetPasswordToken As AnonResetPasswordTokenCollection) As DataSet
            Return AnonResetPasswordToken.Dataset
        End Function

        ''' <summary>
        ''' The archive does not list archives, including itself. The caller's own dataset comes
        ''' back unchanged.
        ''' </summary>
        Public Overrides Function GetCollection_Archives(ByVal Archives As ArchiveCollection) As System.Data.DataSet
            Return Archives.Dataset
        End Function

        ''' <summary>
        ''' Nothing is audited here, since LogObjectChange records nothing, so audit queries return
        ''' the caller's dataset.
        ''' </summary>
        Public Overrides Function GetCollection_Audits(ByVal Audits As AuditCollection) As System.Data.DataSet
            Return Audits.Dataset
        End Function

        Public Overrides Function GetCollection_AutomationEvents(ByVal AutomationEvents As AutomationEventCollection) As System.Data.DataSet
            Return AutomationEvents.Dataset
        End Function

        Public Overrides Function GetCollection_Batches(ByVal Batches As BatchCollection) As System.Data.DataSet
            Return Batches.Dataset
        End Function

        Public Overrides Function GetCollection_Boxes(ByVal Boxes As BoxCollection) As System.Data.DataSet
            Return Boxes.Dataset
        End Function

        Public Overrides Function GetCollection_CARs(ByVal cars As CARCollection) As System.Data.DataSet

            Dim Coll As New CARCollection()

            Try

                For Each Car As CAR In Me.m_CARs

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If cars.Filter.CARID <> 0 AndAlso Car.CARID <> cars.Filter.CARID Then Add = False
                    ' FileID ties a CAR to a file. The value 0 returns the CARs of every file.
                    If cars.Filter.FileID <> 0 AndAlso Car.FileID <> cars.Filter.FileID Then Add = False
                    If cars.Filter.MultiIDs.Count > 0 AndAlso cars.Filter.MultiIDs.Contains(Car.ID) = False Then Add = False
                    If Add Then Coll.Add(CType(Car.Clone(), CAR))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return cars.Dataset

        End Function

        Public Overrides Function GetCollection_ChecklistDefs(ByVal checklistDef As ChecklistDefCollection) As System.Data.DataSet
            Return checklistDef.Dataset
        End Function

        Public Overrides Function GetCollection_ChecklistItems(ByVal Checklists As ChecklistItemCollection) As System.Data.DataSet
            Return Checklists.Dataset
        End Function

        Public Overrides Function GetCollection_Checkouts(ByVal Checkouts As CheckoutCollection) As System.Data.DataSet
            Return Checkouts.Dataset
        End Function

        Public Overrides Function GetCollection_Dashboards(ByVal Dashboards As DashboardCollection) As System.Data.DataSet
            Return Dashboards.Dataset
        End Function

        Public Overrides Function GetCollection_DataTypes(ByVal DataTypes As DataTypeCollection) As System.Data.DataSet
            Return DataTypes.Dataset
        End Function

        Public Overrides Function GetCollection_DevKeyMonitoring(ByVal DevKeyMonitoring As DevKeyMonitoringCollection) As System.Data.DataSet
            Return DevKeyMonitoring.Dataset
        End Function

        Public Overrides Function GetCollection_ExternalDocuments(ByVal ExternalDocuments As ExternalDocumentsCollection) As System.Data.DataSet
            Return ExternalDocuments.Dataset
        End Function

        Public Overrides Function GetCollection_DevKeys(ByVal DevKeys As DevKeyCollection) As System.Data.DataSet
            Return DevKeys.Dataset
        End Function

        Public Overrides Function GetCollection_Dividers(ByVal Dividers As DividerCollection) As System.Data.DataSet

            Dim Coll As New DividerCollection()

            Try

                For Each Divider As Divider In Me.m_Dividers

                    Dim Add As Boolean = True

                    'Filter the new collection by the passed filter'Determine how the file should be added
                    If Dividers.Filter.AliasName <> "" AndAlso Divider.AliasName.ToUpper <> Dividers.Filter.AliasName.ToUpper Then Add = False
                    If Dividers.Filter.DividerID <> 0 AndAlso Divider.DividerID <> Dividers.Filter.DividerID Then Add = False
                    If Dividers.Filter.MultiIDs.Count > 0 AndAlso Dividers.Filter.MultiIDs.Contains(Divider.ID) = False Then Add = False
                    If Dividers.Filter.Name <> "" AndAlso Divider.Name.ToUpper <> Dividers.Filter.Name.ToUpper Then Add = False
                    If Dividers.Filter.ProjectID <> 0 AndAlso Divider.ProjectID <> Dividers.Filter.ProjectID Then Add = False
                    If Add Then Coll.Add(CType(Divider.Clone(), Divider))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return Dividers.Dataset

        End Function

        ''' <summary>
        ''' There is always exactly one location, ID 1, at the archive folder, whatever the filter
        ''' holds.
        ''' </summary>
        Public Overrides Function GetCollection_DocLocations(ByVal DocLocations As DocLocationCollection) As System.Data.DataSet
            Dim loc As New DocLocation()
            ' DocLoc is the connection path with its trailing backslash. Because Connection
            ' carries the suffix, callers can append a relative name directly.
            loc.DocLoc = MyBase.Connection
            loc.DocLocAlt = ""
            loc.DocLocationID = 1
            loc.FirstDocID = 0
            Dim locs As New DocLocationCollection()
            locs.Add(loc)
            Return locs.Dataset
        End Function

        Public Overrides Function GetCollection_DocumentComments(ByVal DocumentComments As DocumentCommentCollection) As System.Data.DataSet
            Return DocumentComments.Dataset
        End Function

        Public Overrides Function GetCollection_DocumentRels(ByVal DocumentRels As DocumentRelCollection) As System.Data.DataSet
            Return DocumentRels.Dataset
        End Function

        ''' <summary>
        ''' Returns the non-deleted documents of one file after filtering. The file is chosen by
        ''' DocumentID, through its link, or by FileID, and m_Documents is swapped to that file as a
        ''' side effect.
        ''' </summary>
        Public Overrides Function GetCollection_Documents(ByVal Documents As DocumentCollection) As System.Data.DataSet

            Dim Coll As New DocumentCollection()
            Dim DocumentName As String = ""

            ' DocumentID takes precedence over FileID. FindDocument is called only to load the
            ' file that holds the document; its result is not used, and the loop below has no
            ' DocumentID check, so the other documents of that file pass unless other filters drop
            ' them.
            If Documents.Filter.DocumentID > 0 Then
                Dim Doc As Document = Me.FindDocument(Documents.Filter.DocumentID, False)
            ElseIf Documents.Filter.FileID <> 0 Then
                ' LoadDocuments keeps the set in memory when that file is already loaded.
                ' Otherwise it saves the outgoing set and reads the new file's XML.
                LoadDocuments(Documents.Filter.FileID)
            Else
                ' One of DocumentID or FileID must be set; documents are only ever loaded for one
                ' file at a time.
                Throw New Exception("Only allowed to search by FileID or DocumentID")
            End If

            Try

                ' After a DocumentID lookup that finds no link and no local hit, m_Documents can
                ' still be Nothing. The loop then throws, and the caller's dataset comes back.
                For Each Document As Document In Me.m_Documents
                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If Document.Status = FBEnumerations.DocumentStatus.Deleted Then Add = False
                    If Documents.Filter.ArchiveID <> 0 AndAlso Document.ArchiveID <> Documents.Filter.ArchiveID Then Add = False
                    ' 1990/01/01 is the unset value for every date filter. Here From and To are
                    ' inclusive: a document filed exactly on DateFiledFrom is kept.
                    If Documents.Filter.BatchDate <> "1990/01/01" AndAlso Document.BatchDate <> Documents.Filter.BatchDate Then Add = False
                    If Documents.Filter.DateFiledFrom <> "1990/01/01" AndAlso Document.DateFiled < Documents.Filter.DateFiledFrom Then Add = False
                    If Documents.Filter.DateFiledTo <> "1990/01/01" AndAlso Document.DateFiled > Documents.Filter.DateFiledTo Then Add = False
                    ' Divider and Separator names match exactly and ignore case. A partial name
                    ' does not match.
                    If Documents.Filter.Divider <> "" AndAlso Document.Divider.ToUpper() <> Documents.Filter.Divider.ToUpper Then Add = False
                    ' DocumentRevID is compared with DocumentID.
                    If Documents.Filter.DocumentRevID <> 0 AndAlso Document.DocumentID <> Documents.Filter.DocumentRevID Then Add = False
                    If Documents.Filter.FileID <> 0 AndAlso Document.FileID <> Documents.Filter.FileID Then Add = False
                    ' Only master sheets are ever dropped here. A master sheet is kept only when
                    ' the filter is TriState.True, and the second clause adds no case the first
                    ' misses. Non-master documents pass whatever this filter holds.
                    If Documents.Filter.IsMasterSheet <> -999 AndAlso ((Document.IsMasterSheet = True And Documents.Filter.IsMasterSheet <> Core.Models.Enums.TriState.True) Or (Document.IsMasterSheet = True And Documents.Filter.IsMasterSheet = Core.Models.Enums.TriState.False)) Then Add = False
                    If Documents.Filter.LastViewFrom <> "1990/01/01" AndAlso Document.LastView < Documents.Filter.LastViewFrom Then Add = False
                    If Documents.Filter.LastViewTo <> "1990/01/01" AndAlso Document.LastView > Documents.Filter.LastViewTo Then Add = False
                    If Documents.Filter.MultiIDs.Count > 0 AndAlso Documents.Filter.MultiIDs.Contains(Document.ID) = False Then Add = False
                    If Documents.Filter.Separator <> "" AndAlso Document.Separator.ToUpper() <> Documents.Filter.Separator.ToUpper Then Add = False
                    ' Unknown and ActiveOrArchived both mean no status filter.
                    If Documents.Filter.Status <> FBEnumerations.DocumentStatus.Unknown AndAlso Documents.Filter.Status <> FBEnumerations.DocumentStatus.ActiveOrArchived AndAlso Document.Status <> Documents.Filter.Status Then Add = False
                    If Add Then Coll.Add(CType(Document.Clone(), Document))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return Documents.Dataset

        End Function

        Public Overrides Function GetCollection_DocumentSecs(ByVal DocumentSecs As DocumentSecCollection) As System.Data.DataSet
            Return DocumentSecs.Dataset
        End Function

        Public Overrides Function GetCollection_SubDividers(ByVal SubDividers As SubDividerCollection) As System.Data.DataSet
            Return SubDividers.Dataset
        End Function

        Public Overrides Function GetCollection_DocumentSigs(ByVal DocumentSigs As DocumentSigCollection) As System.Data.DataSet
            Return DocumentSigs.Dataset
        End Function


#Region "Form Handling"

        Public Overrides Function GetCollection_EformData(ByVal EformData As EformDataCollection) As System.Data.DataSet

            Dim Coll As New EformDataCollection
            Try

                For Each EformDat As EformData In Me.m_EformData

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If EformData.Filter.DocumentID <> 0 AndAlso EformDat.DocumentID <> EformData.Filter.DocumentID Then Add = False
                    ' EformDataID is compared with the row's ID, while the DocumentID filter picks
                    ' every row stored for one document.
                    If EformData.Filter.EformDataID <> 0 AndAlso EformDat.ID <> EformData.Filter.EformDataID Then Add = False
                    ' Field name and value must match exactly, including case.
                    If EformData.Filter.FieldName <> "" AndAlso EformDat.FieldName <> EformData.Filter.FieldName Then Add = False
                    If EformData.Filter.FieldValue <> "" AndAlso EformDat.FieldValue <> EformData.Filter.FieldValue Then Add = False
                    If EformData.Filter.MultiIDs.Count > 0 AndAlso EformData.Filter.MultiIDs.Contains(EformDat.ID) = False Then Add = False
                    If Add Then Coll.Add(CType(EformDat.Clone(), EformData))
                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return EformData.Dataset

        End Function

        Public Overrides Function GetCollection_EformDetails(ByVal EFormDetails As EformDetailCollection) As System.Data.DataSet

            Dim Coll As New EformDetailCollection

            Try

                For Each EformDetail As EformDetail In Me.m_EformDetail

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If EFormDetails.Filter.DocumentID <> 0 AndAlso EformDetail.DocumentID <> EFormDetails.Filter.DocumentID Then Add = False
                    If EFormDetails.Filter.EformDetailID <> 0 AndAlso EformDetail.ID <> EFormDetails.Filter.EformDetailID Then Add = False
                    If EFormDetails.Filter.FieldName <> "" AndAlso EformDetail.FieldName <> EFormDetails.Filter.FieldName Then Add = False
                    If EFormDetails.Filter.FieldValue <> "" AndAlso EformDetail.FieldValue <> EFormDetails.Filter.FieldValue Then Add = False
                    ' Row 0 means any row.
                    If EFormDetails.Filter.Row <> 0 AndAlso EformDetail.Row <> EFormDetails.Filter.Row Then Add = False
                    If EFormDetails.Filter.MultiIDs.Count > 0 AndAlso EFormDetails.Filter.MultiIDs.Contains(EformDetail.ID) = False Then Add = False
                    If Add Then Coll.Add(CType(EformDetail.Clone(), EformDetail))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return EFormDetails.Dataset

        End Function

        Public Overrides Function GetCollection_EformGroups(ByVal EformGroups As EFormGroupCollection) As System.Data.DataSet
            Return EformGroups.Dataset
        End Function

        Public Overrides Function GetCollection_FormCategories(ByVal FormCategories As FormCategoryCollection) As System.Data.DataSet
            Return FormCategories.Dataset
        End Function

        Public Overrides Function GetCollection_EformProcesses(ByVal EformProcesses As EformProcessCollection) As System.Data.DataSet
            Return EformProcesses.Dataset
        End Function

        Public Overrides Function GetCollection_EformProcessSteps(ByVal EformProcessSteps As EformProcessStepCollection) As System.Data.DataSet
            Return EformProcessSteps.Dataset
        End Function

        Public Overrides Function GetCollection_Eforms(ByVal Eforms As EformCollection) As System.Data.DataSet

            Dim Coll As EformCollection = New EformCollection()

            Try

                For Each EForm As EForm In Me.m_Eforms

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If Eforms.Filter.EformID <> 0 AndAlso EForm.EformID <> Eforms.Filter.EformID Then Add = False
                    ' The extension matches regardless of case. Example: the filter "pdf" finds
                    ' forms stored with extension "PDF".
                    If Eforms.Filter.Extension <> "" AndAlso EForm.Extension.ToUpper <> Eforms.Filter.Extension.ToUpper Then Add = False
                    If Eforms.Filter.ProjectID <> 0 AndAlso EForm.ProjectID <> Eforms.Filter.ProjectID Then Add = False
                    If Eforms.Filter.MultiIDs.Count > 0 AndAlso Eforms.Filter.MultiIDs.Contains(EForm.ID) = False Then Add = False
                    If Add Then Coll.Add(CType(EForm.Clone(), EForm))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return Eforms.Dataset

        End Function

#End Region

        Public Overrides Function GetCollection_ExtendedProperties(ByVal ExtendedProperties As ExtendedPropertyCollection) As System.Data.DataSet
            Return ExtendedProperties.Dataset
        End Function

        Public Overrides Function GetCollection_ExtraDatas(ByVal ExtraDatas As ExtraDataCollection) As System.Data.DataSet
            Dim Coll As ExtraDataCollection = New ExtraDataCollection()

            Try

                For Each ExtraData As ExtraData In Me.m_ExtraData

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If ExtraDatas.Filter.FileID <> 0 AndAlso ExtraData.FileID <> ExtraDatas.Filter.FileID Then Add = False
                    If ExtraDatas.Filter.ExtraDataID <> 0 AndAlso ExtraData.ID <> ExtraDatas.Filter.ExtraDataID Then Add = False
                    If ExtraDatas.Filter.MultiIDs.Count > 0 AndAlso ExtraDatas.Filter.MultiIDs.Contains(ExtraData.ID) = False Then Add = False
                    If Add Then Coll.Add(CType(ExtraData.Clone(), ExtraData))

                Next

                Return Coll.Dataset
            Catch ex As Exception

            End Try

            Return ExtraDatas.Dataset

        End Function

        Public Overrides Function GetCollection_FBSamlConfigurationCollection(FBSamlConfig As FBSamlConfigurationCollection) As DataSet
            Return FBSamlConfig.Dataset
        End Function

        Public Overrides Function GetCollection_Fields(ByVal Fields As FieldCollection) As System.Data.DataSet

            Dim Coll As New FieldCollection()

            Try

                For Each Field As Field In Me.m_Fields

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If Fields.Filter.FieldID <> 0 AndAlso Field.FieldID <> Fields.Filter.FieldID Then Add = False
                    If Fields.Filter.MultiIDs.Count > 0 AndAlso Fields.Filter.MultiIDs.Contains(Field.ID) = False Then Add = False
                    If Fields.Filter.Name <> "" AndAlso Field.Name.ToUpper <> Fields.Filter.Name.ToUpper Then Add = False
                    If Fields.Filter.ProjectID <> 0 AndAlso Field.ProjectID <> Fields.Filter.ProjectID Then Add = False
                    If Add Then Coll.Add(CType(Field.Clone(), Field))

                Next

                Return Coll.Dataset

            Catch ex As Exception
            End Try

            Return Fields.Dataset

        End Function

        Public Overrides Function GetCollection_FieldSecurities(ByVal FieldSecurities As FieldSecurityCollection) As System.Data.DataSet
            Return FieldSecurities.Dataset
        End Function

        Public Overrides Function GetCollection_FileLabels(ByVal FileLabels As FileLabelCollection) As System.Data.DataSet
            Return FileLabels.Dataset
        End Function

        Public Overrides Function GetCollection_Files(ByVal Files As FileCollection) As System.Data.DataSet

            ' Gathers the DocumentIDs of full-text hits for the FullTextDocumentIDs table added to
            ' the result.
            Dim ArrayList As New ArrayList
            Dim Coll As New FileCollection()

            ' TotalCount counts every file that passes all checks. RangeCount counts only the
            ' files placed in the returned page.
            Dim TotalCount As Integer = 0
            Dim RangeCount As Integer = 0

            Try

                ' The sort is applied to the cached m_Files in place, so it also sets the order
                ' written to Files.xml.
                If String.IsNullOrEmpty(Files.Filter.Sort) = False Then
                    Me.m_Files.Sort(Files.Filter.Sort)
                End If

                For Each File As File In Me.m_Files

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If File.Status = FBEnumerations.FileStatus.Deleted Then Add = False
                    ' Unlike the document date filters, these bounds are exclusive: a file changed
                    ' exactly at DateChangedFrom or DateChangedTo is left out.
                    If Files.Filter.DateChangedFrom <> "1990/01/01" AndAlso File.DateChanged <= Files.Filter.DateChangedFrom Then Add = False
                    If Files.Filter.DateChangedTo <> "1990/01/01" AndAlso File.DateChanged >= Files.Filter.DateChangedTo Then Add = False

                    ' Index fields are numbered 1 to 20, and the field definition with that number
                    ' decides how the value is compared.
                    For FieldNumber As Integer = 1 To 20

                        ' The definition looked up for each number decides whether its values are
                        ' compared as numbers, as dates or as text. The lookup is repeated for
                        ' every file.
                        Dim Field As Field = Me.m_Fields.FindField(FieldNumber)

                        If Field IsNot Nothing Then

                            ' Field is the lower bound and FieldTo the upper bound, both
                            ' inclusive. Example: Field "10" and FieldTo "20" keep values 10
                            ' through 20 and drop 9 and 21. A bound that is blank or not numeric
                            ' adds no condition.
                            If Field.Type = FBEnumerations.FieldType.AutoCounter Or Field.Type = FBEnumerations.FieldType.Number Then
                                'Field is a number or autocounter, check if numeric
                                If String.IsNullOrEmpty(Files.Filter.Field(FieldNumber).Trim()) = False AndAlso IsNumeric(Files.Filter.Field(FieldNumber)) = True Then
                                    ' A file whose value in this field is blank or not numeric is
                                    ' not tested against the bound, so it passes.
                                    If String.IsNullOrEmpty(File.Field(FieldNumber).ToString()) = False AndAlso IsNumeric(File.Field(FieldNumber).ToString()) = True Then
                                        Try
                                            If Convert.ToDecimal(Files.Filter.Field(FieldNumber)) > Convert.ToDecimal(File.Field(FieldNumber)) Then
                                                Add = False
                                            End If
                                        Catch ex As Exception
                                            ' A conversion error drops the file instead of letting
                                            ' it through.
                                            Add = False
                                        End Try
                                    End If
                                End If
                                If String.IsNullOrEmpty(Files.Filter.FieldTo(FieldNumber).Trim()) = False AndAlso IsNumeric(Files.Filter.FieldTo(FieldNumber)) = True Then
                                    If String.IsNullOrEmpty(File.Field(FieldNumber).ToString()) = False AndAlso IsNumeric(File.Field(FieldNumber).ToString()) = True Then
                                        Try
                                            If Convert.ToDecimal(Files.Filter.FieldTo(FieldNumber)) < Convert.ToDecimal(File.Field(FieldNumber)) Then
                                                Add = False
                                            End If
                                        Catch ex As Exception
                                            Add = False
                                        End Try
                                    End If
                                End If
                            ElseIf Field.Type = FBEnumerations.FieldType.DateField Then
                                'Field is a date, must check isDate
                                If String.IsNullOrEmpty(Files.Filter.Field(FieldNumber).Trim()) = False AndAlso IsDate(Files.Filter.Field(FieldNumber)) = True Then
                                    ' Date bounds work like number bounds: both are inclusive, and
                                    ' a file whose value is not a date is not tested, so it
                                    ' passes.
                                    If IsDate(File.Field(FieldNumber).ToString()) = True Then
                                        Try
                                            If CDate(Files.Filter.Field(FieldNumber)) > CDate(File.Field(FieldNumber)) Then
                                                Add = False
                                            End If
                                        Catch ex As Exception
                                            Add = False
                                        End Try
                                    End If
                                End If
                                If IsDate(Files.Filter.FieldTo(FieldNumber)) And String.IsNullOrEmpty(Files.Filter.FieldTo(FieldNumber).Trim()) = False Then
                                    If IsDate(File.Field(FieldNumber).ToString()) = True Then
                                        Try
                                            If CDate(Files.Filter.FieldTo(FieldNumber)) < CDate(File.Field(FieldNumber)) Then
                                                Add = False
                                            End If
                                        Catch ex As Exception
                                            Add = False
                                        End Try
                                    End If
                                End If
                            Else
                                ' Field types other than number, counter and date fall into this
                                ' branch. An empty filter value adds no condition.
                                If Files.Filter.Field(FieldNumber) <> "" Then
                                    ' A "%" anywhere in the filter switches to a contains match,
                                    ' and every "%" is removed first. Otherwise the match is a
                                    ' prefix match. Both ignore case. Example: "%ann" matches
                                    ' "Joanne", while "ann" matches "Anna" but not "Joanne".
                                    ' FieldTo is not used for text fields.
                                    If Files.Filter.Field(FieldNumber).Contains("%") Then 'This will determine if the field search will
                                        If File.Field(FieldNumber).ToString.ToUpper.Contains(Files.Filter.Field(FieldNumber).ToUpper.Replace("%", "")) = False Then Add = False
                                    Else
                                        If File.Field(FieldNumber).ToString.ToUpper.StartsWith(Files.Filter.Field(FieldNumber).ToUpper.Replace("%", "")) = False Then Add = False
                                    End If
                                End If
                            End If
                        Else
                            ' With no field definition for this number, both Field and FieldTo
                            ' must equal the file's value exactly, ignoring case. Setting the two
                            ' to different values therefore drops every file.
                            If String.IsNullOrEmpty(Files.Filter.Field(FieldNumber)) = False AndAlso File.Field(FieldNumber).ToUpper <> Files.Filter.Field(FieldNumber).ToUpper Then Add = False
                            If String.IsNullOrEmpty(Files.Filter.FieldTo(FieldNumber)) = False AndAlso File.Field(FieldNumber).ToUpper <> Files.Filter.FieldTo(FieldNumber).ToUpper Then Add = False
                        End If

                    Next

                    ' Both 0 and -999 mean no FileID filter.
                    If Files.Filter.FileID <> 0 AndAlso Files.Filter.FileID <> -999 AndAlso File.FileID <> Files.Filter.FileID Then Add = False
                    ' Notes match as a contains test that ignores case. A filter made only of
                    ' spaces counts as empty because of Trim.
                    If Files.Filter.FileNotes.Trim() <> "" AndAlso File.Notes.ToUpper.Contains(Files.Filter.FileNotes.ToUpper()) = False Then Add = False
                    If Files.Filter.MultiIDs.Count > 0 AndAlso Files.Filter.MultiIDs.Contains(File.ID) = False Then Add = False

                    If Add Then
                        'Examine the underlying documents to further filter the documents based on Project and document criteria
                        'Determine if one or more documents on the file match the criteria.  If no documents are found matching the criteria
                        'we should not include this file in the records.
                        '------------------
                        'must be done as an inner loop to the outer loop.  It messes with the loop and causes items to be skipped because
                        'they are syncd separately.
                        '-------------------
                        Dim FoundDoc As Boolean = False
                        If String.IsNullOrEmpty(Files.Filter.FullText()) = False Then
                            ' These document checks look only at m_Documents, which holds the
                            ' documents of the last loaded file. They run only for files that
                            ' passed all file-level checks.
                            For Each Doc As Document In Me.m_Documents
                                ' The documents in the loaded set that belong to other files are
                                ' skipped by this FileID check.
                                If Doc.FileID = File.FileID Then
                                    If Doc.FullText().ToUpper.Contains(Files.Filter.FullText().ToUpper) Then
                                        FoundDoc = True
                                        ' There is no Exit For, so every matching document is
                                        ' recorded. IDs are gathered for all matching files,
                                        ' including those later cut by the range.
                                        ArrayList.Add(Doc.ID)
                                    End If
                                End If
                            Next
                            ' A file with no documents in the loaded set, which means every file
                            ' except the last one loaded, fails a full-text filter.
                            If FoundDoc = False Then Add = False
                        End If
                    End If

                    If Add Then 'Shortcircutting down to minimize work if already found to be not relevant.
                        Dim FoundDoc As Boolean = False
                        ' The Separator, Divider and DocNotes checks each need just one document
                        ' of the file to match. They stop at the first match, unlike the full-text
                        ' scan.
                        If String.IsNullOrEmpty(Files.Filter.Separator()) = False Then
                            For Each Doc As Document In Me.m_Documents
                                If Doc.FileID = File.FileID Then
                                    If Doc.Separator().ToUpper.Equals(Files.Filter.Separator().ToUpper) Then
                                        FoundDoc = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If FoundDoc = False Then Add = False
                        End If
                    End If

                    If Add Then 'Shortcircutting down to minimize work if already found to be not relevant.
                        Dim FoundDoc As Boolean = False
                        If String.IsNullOrEmpty(Files.Filter.Divider) = False Then
                            For Each Doc As Document In Me.m_Documents
                                If Doc.FileID = File.FileID Then
                                    If Doc.Divider().ToUpper.Equals(Files.Filter.Divider().ToUpper) Then
                                        FoundDoc = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If FoundDoc = False Then Add = False
                        End If
                    End If

                    If Add Then 'Shortcircutting down to minimize work if already found to be not relevant.
                        Dim FoundDoc As Boolean = False
                        If String.IsNullOrEmpty(Files.Filter.DocNotes()) = False Then
                            For Each Doc As Document In Me.m_Documents
                                If Doc.FileID = File.FileID Then
                                    If Doc.Notes().ToUpper.Contains(Files.Filter.DocNotes().ToUpper) Then
                                        FoundDoc = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If FoundDoc = False Then Add = False
                        End If
                    End If

                    If Add Then
                        TotalCount += 1
                        ' RangeBegin 0 returns every match. Otherwise RangeBegin is the 1-based
                        ' position, among matching files, of the first file returned. TotalCount
                        ' goes up for every match, inside or outside the range, so the TotalCount
                        ' table reports the full result size.
                        If Files.Filter.RangeBegin = 0 OrElse (TotalCount >= Files.Filter.RangeBegin AndAlso RangeCount < Files.Filter.RangeLength) Then
                            'Use count for range checking so if nothing is passed in '
                            'for the range, we get all the results. '
                            RangeCount += 1
                            ' Example: RangeBegin 11 and RangeLength 10 return matches 11 to 20
                            ' only. With RangeBegin set and RangeLength 0, no file is returned,
                            ' but TotalCount still counts every match.
                            Coll.Add(CType(File.Clone(), File))
                        End If
                    End If

                Next

                ' Two tables follow the file table: TotalCount, with one row holding the number of
                ' matches, and FullTextDocumentIDs, with the full-text hits. Both columns take
                ' Coll.Count's type, Int32.
                Dim ds As DataSet = Coll.Dataset

                Dim dt As DataTable
                Dim dr As DataRow

                dt = New DataTable("TotalCount")
                dt.Columns.Add("Counts", Coll.Count.GetType())
                dr = dt.NewRow
                dr(0) = TotalCount
                dt.Rows.Add(dr)
                ds.Tables.Add(dt)

                dt = New DataTable("FullTextDocumentIDs")
                dt.Columns.Add("DocumentID", Coll.Count.GetType())
                ' Rows follow the order in which the hits were found, which is the order of
                ' m_Files after any sort applied above.
                For Each DocID As Long In ArrayList
                    dr = dt.NewRow
                    dr(0) = DocID
                    dt.Rows.Add(dr)
                Next
                ds.Tables.Add(dt)

                Return ds

            Catch ex As Exception
            End Try

            ' Any exception, such as m_Files being Nothing before OpenConnection or m_Documents
            ' being Nothing while a document filter is set, returns the caller's dataset
            ' unfiltered.
            Return Files.Dataset

        End Function

        Public Overrides Function GetCollection_FileComments(ByVal FileComments As FileCommentCollection) As System.Data.DataSet
            Return FileComments.Dataset
        End Function

        Public Overrides Function GetCollection_FileRelations(ByVal FileRelations As FileRelationCollection) As System.Data.DataSet
            Return FileRelations.Dataset
        End Function

        Public Overrides Function GetCollection_FileSecurities(ByVal FileSecurities As FileSecurityCollection) As System.Data.DataSet
            Return FileSecurities.Dataset
        End Function

        Public Overrides Function GetCollection_FormTokens(ByVal FormTokens As FormTokenCollection) As System.Data.DataSet
            Return FormTokens.Dataset
        End Function

        Public Overrides Function GetCollection_SecurityHeaders(securityHeaders As SecurityHeaderCollection) As DataSet
            Return securityHeaders.Dataset
        End Function

        Public Overrides Function GetCollection_FormsReportStructures(ByVal FormsReportStructures As FormsReportStructureCollection) As System.Data.DataSet
            Return FormsReportStructures.Dataset
        End Function

        Public Overrides Function GetCollection_FormsReportStructureItems(ByVal FormsReportStructureItems As FormsReportStructureItemCollection) As System.Data.DataSet
            Return FormsReportStructureItems.Dataset
        End Function

        Public Overrides Function GetCollection_FormsReportStructureConfigs(ByVal FormsReportStructureConfigs As FormsReportStructureConfigCollection) As System.Data.DataSet
            Return FormsReportStructureConfigs.Dataset
        End Function

        Public Overrides Function GetCollection_Groups(ByVal Groups As GroupCollection) As System.Data.DataSet

            ' The project carries only ID 1, so the group links to the one project that
            ' GetCollection_Projects reports. Its name is left blank, not read from the fba file.
            Dim Proj As New Project
            Proj.Name = ""
            Proj.ProjectID = 1

            Dim Coll As New GroupCollection()
            Dim Grp As New Group

            ' The group name is fixed, and ID 1 matches the GroupID row that GetCollection_Users
            ' adds to its Table 2.
            Grp.Name = "_Applied Group_"
            Grp.GroupID = 1

            ' There is one synthetic group, ID 1, tied to project ID 1. Its rights follow
            ' MIsReadOnly at the time of the call, and WorkFlowInit is always False.
            If Me.MIsReadOnly = True Then
                Grp.DocExport = True
                Grp.DocPrint = True
                Grp.DocSend = True
                Grp.DocView = True
                Grp.FileSearch = True
                Grp.Reporting = True
                Grp.WorkFlowInit = False
                Grp.ShowHideAnnotations = True
                Grp.AddAndSaveAnnotations = False
                Grp.AllowTemporaryAnnotations = False
                Grp.DocDelete = False
                Grp.DocRecycle = False
                Grp.DocEdit = False
                Grp.DocEditOCR = False
                Grp.DocSecure = False
                Grp.DocSign = False
                Grp.DocUnsecure = False
                Grp.FileDelete = False
                Grp.FileRecycle = False
                Grp.FileEdit = False
                Grp.FileEntry = False
            Else
                ' In the read-write branch every right is granted except WorkFlowInit, so a
                ' writable archive allows editing, deleting and signing.
                Grp.DocExport = True
                Grp.DocPrint = True
                Grp.DocSend = True
                Grp.DocView = True
                Grp.FileSearch = True
                Grp.Reporting = True
                Grp.WorkFlowInit = False
                Grp.ShowHideAnnotations = True
                Grp.AddAndSaveAnnotations = True
                Grp.AllowTemporaryAnnotations = True
                Grp.DocDelete = True
                Grp.DocRecycle = True
                Grp.DocEdit = True
                Grp.DocEditOCR = True
                Grp.DocSecure = True
                Grp.DocSign = True
                Grp.DocUnsecure = True
                Grp.FileDelete = True
                Grp.FileRecycle = True
                Grp.FileEdit = True
                Grp.FileEntry = True
                Grp.FileSearch = True
            End If

            ' The group's project list holds only this stub, not the Project built from the fba
            ' file.
            Grp.Projects.Add(Proj)
            Coll.Add(Grp)

            Return Coll.Dataset

        End Function

#Region "Integration Handling"

        Public Overrides Function GetCollection_Integration(ByVal Integrations As Integration.IntegrationCollection) As System.Data.DataSet
            Return Integrations.Dataset
        End Function

        Public Overrides Function GetCollection_IntegrationParam(ByVal IntegrationParams As Integration.IntegrationParamCollection) As System.Data.DataSet
            Return IntegrationParams.Dataset
        End Function

        Public Overrides Function GetCollection_IntegrationResource(ByVal IntegrationResources As Integration.IntegrationResourceCollection) As System.Data.DataSet
            Return IntegrationResources.Dataset
        End Function

#End Region

        Public Overrides Function GetCollection_Labels(ByVal Labels As LabelCollection) As System.Data.DataSet
            Return Labels.Dataset
        End Function

        Public Overrides Function GetCollection_Monitors(ByVal Monitors As MonitorCollection) As System.Data.DataSet
            Return Monitors.Dataset
        End Function

#Region "Overlays"

        Public Overrides Function GetCollection_Overlays(ByVal Overlays As OverlayCollection) As System.Data.DataSet

            Dim Coll As OverlayCollection = New OverlayCollection()

            Try

                For Each Overlay As Overlay In Me.m_Overlays

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If Overlays.Filter.DividerName <> "" AndAlso Overlay.Divider.ToUpper() <> Overlays.Filter.DividerName.ToUpper() Then Add = False
                    If Overlays.Filter.OverlayID <> 0 AndAlso Overlay.ID <> Overlays.Filter.OverlayID Then Add = False
                    If Overlays.Filter.PageNumber <> 0 AndAlso Overlay.PageNumber <> Overlays.Filter.PageNumber Then Add = False
                    If Overlays.Filter.ProjectID <> 0 AndAlso Overlay.ProjectID <> Overlays.Filter.ProjectID Then Add = False
                    If Overlays.Filter.MultiIDs.Count > 0 AndAlso Overlays.Filter.MultiIDs.Contains(Overlay.ID) = False Then Add = False
                    If Add Then Coll.Add(CType(Overlay.Clone(), Overlay))

                Next

                Return Coll.Dataset
            Catch ex As Exception
            End Try

            Return Overlays.Dataset

        End Function

#End Region

        ''' <summary>
        ''' Pages have a path scheme but no stored records, so the query returns the caller's
        ''' dataset.
        ''' </summary>
        Public Overrides Function GetCollection_Pages(ByVal Pages As PageCollection) As System.Data.DataSet
            Return Pages.Dataset
        End Function

        ''' <summary>
        ''' No passwords are kept. Every Login overload returns user 1, whatever credentials are
        ''' given.
        ''' </summary>
        Public Overrides Function GetCollection_Passwords(ByVal Passwords As PasswordCollection) As System.Data.DataSet
            Return Passwords.Dataset
        End Function

        Public Overrides Function GetCollection_Plugins(ByVal Plugins As PluginCollection) As System.Data.DataSet
            Return Plugins.Dataset
        End Function

        Public Overrides Function GetCollection_ProcessRouteRevisions(ByVal ProcessRouteRevisions As ProcessRouteRevisionCollection) As System.Data.DataSet
            Return ProcessRouteRevisions.Dataset
        End Function

        ''' <summary>
        ''' Builds the single project from the fba file. As a side effect, this can switch the
        ''' archive to read-write, which is why GetCollection_Users calls it before
        ''' GetCollection_Groups.
        ''' </summary>
        Public Overrides Function GetCollection_Projects(ByVal Projects As ProjectCollection) As System.Data.DataSet

            Dim FileName As String = ""
            Dim ProjectName As String = ""
            ' user.fba is read in preference to archive.fba when both exist.
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "user.fba") Then
                FileName = MyBase.Connection & "user.fba"
            ElseIf My.Computer.FileSystem.FileExists(MyBase.Connection & "archive.fba") Then
                FileName = MyBase.Connection & "archive.fba"
            End If
            ' With no fba file, an empty collection is returned and the archive stays read-only.
            Dim Coll As New ProjectCollection()

            If FileName <> "" Then

                ' The separator here is a String, but Split takes characters, so only the first
                ' character of vbNewLine, the carriage return, splits the text. Every line after
                ' the first therefore keeps a leading line feed, which the Trim calls below strip
                ' off. Appending vbNewLine first makes sure at least two elements come back, even
                ' for a one-line file.
                Dim Lines() As String = (My.Computer.FileSystem.ReadAllText(FileName) & vbNewLine).Split(vbNewLine)

                ProjectName = Lines(0)

                Dim EnableSeps As Boolean = False
                Dim RequireSeps As Boolean = False
                Dim RequireDivs As Boolean = False

                ' Each flag is on only when its line trims to exactly "1"; "0", a blank line or
                ' any other text leaves it off. Example: a file with the lines "Claims", "1", "0",
                ' "1" enables separators and requires dividers, but does not require separators.
                If Lines.Length >= 2 AndAlso Lines(1).Trim() = "1" Then EnableSeps = True
                If Lines.Length >= 3 AndAlso Lines(2).Trim() = "1" Then RequireSeps = True
                If Lines.Length >= 4 AndAlso Lines(3).Trim() = "1" Then RequireDivs = True

                ' An empty first line gives "Unknown Project". A name made only of spaces is not
                ' trimmed and is kept as it is.
                If ProjectName.Replace(vbNewLine, "") = "" Then ProjectName = "Unknown Project"

                Dim Proj As New Project
                Proj.Name = ProjectName
                Proj.EnableSeparators = EnableSeps
                Proj.SeparatorRequired = RequireSeps
                Proj.DividerRequired = RequireDivs
                ' The ID is fixed at 1. SaveObjectItem_Project refuses ID 0, and the group and
                ' user tables also point to project 1.
                Proj.ProjectID = 1
                Coll.Add(Proj)

                'Determine if read/write based on the fba file 
                '------------------------
                'If not found, then leave the IsReadOnly True...for the Processing Engine
                '------------------------
                If Lines.Length >= 4 Then
                    ' Line four has two uses: "1" marks dividers as required and "RW" opens the
                    ' archive for writing, so one file cannot ask for both. SaveObjectItem_Project
                    ' keeps an RW marker on this line. Without
                    ' an RW marker MIsReadOnly stays True, and CloseConnection writes nothing
                    ' back.
                    If Lines(3).Trim() = "RW" Then
                        Me.MIsReadOnly = False
                    End If
                End If

            End If

            Return Coll.Dataset

        End Function

        Public Overrides Function GetCollection_Policy(ByVal Policies As PolicyCollection) As System.Data.DataSet
            Return Policies.Dataset
        End Function

        Public Overrides Function GetCollection_PolicyRule(ByVal PolicyRules As PolicyRuleCollection) As System.Data.DataSet
            Return PolicyRules.Dataset
        End Function

        Public Overrides Function GetCollection_Record(ByVal Records As RecordCollection) As System.Data.DataSet
            Return Records.Dataset
        End Function

        Public Overrides Function GetCollection_RecordNotification(ByVal RecordNotifications As RecordNotificationCollection) As System.Data.DataSet
            Return RecordNotifications.Dataset
        End Function

        Public Overrides Function GetCollection_Reasons(ByVal Reasons As ReasonCollection) As System.Data.DataSet
            Return Reasons.Dataset
        End Function

        ''' <summary>
        ''' Deleted files and documents are kept with Deleted status but are not listed here. The
        ''' recycle bin query returns the caller's dataset.
        ''' </summary>
        Public Overrides Function GetCollection_RecycleBin(ByVal RecycleBin As RecycleBin) As System.Data.DataSet
            Return RecycleBin.Dataset
        End Function

        Public Overrides Function GetCollection_ReportParms(ByVal ReportParms As ReportParmCollection) As System.Data.DataSet
            Return ReportParms.Dataset
        End Function

        Public Overrides Function GetCollection_ReportSorts(ByVal ReportSorts As ReportSortCollection) As System.Data.DataSet
            Return ReportSorts.Dataset
        End Function

        Public Overrides Function GetCollection_Reports(ByVal Reports As ReportCollection) As System.Data.DataSet
            Return Reports.Dataset
        End Function

        Public Overrides Function GetCollection_Requests(ByVal Requests As RequestCollection) As System.Data.DataSet
            Return Requests.Dataset
        End Function

        Public Overrides Function GetCollection_RoutedItems(ByVal RoutedItems As RoutedItemCollection) As System.Data.DataSet
            Return RoutedItems.Dataset
        End Function

        Public Overrides Function GetCollection_Routes(ByVal Routes As RouteCollection) As System.Data.DataSet
            Return Routes.Dataset
        End Function

        Public Overrides Function GetCollection_Routesteps(ByVal RouteSteps As RouteStepCollection) As System.Data.DataSet
            Return RouteSteps.Dataset
        End Function

        Public Overrides Function GetCollection_RoutePaths(ByVal RoutePaths As RoutePathCollection) As System.Data.DataSet
            Return RoutePaths.Dataset
        End Function

        Public Overrides Function GetCollection_RouteStepChecklist(ByVal RouteStepChecklist As RouteStepChecklistCollection) As System.Data.DataSet
            Return RouteStepChecklist.Dataset
        End Function

        Public Overrides Function GetCollection_RoutestepTasks(ByVal RouteStepTasks As RouteStepTaskCollection) As System.Data.DataSet
            Return RouteStepTasks.Dataset
        End Function

        Public Overrides Function GetCollection_Scopes(ByVal Scopes As ScopeCollection) As System.Data.DataSet
            Return Scopes.Dataset
        End Function

        Public Overrides Function GetCollection_SearchPortalFields(ByVal SearchPortalFields As SearchPortalFieldCollection) As System.Data.DataSet
            Return SearchPortalFields.Dataset
        End Function

        Public Overrides Function GetCollection_SearchPortalAccessCodes(ByVal SearchPortalAccessCodes As SearchPortalAccessCodeCollection) As System.Data.DataSet
            Return SearchPortalAccessCodes.Dataset
        End Function

        Public Overrides Function GetCollection_Separators(ByVal Separators As SeparatorCollection) As System.Data.DataSet

            Dim Coll As New SeparatorCollection()

            Try

                For Each Separator As Separator In Me.m_Separators

                    Dim Add As Boolean = True

                    'Determine how the file should be added
                    If Separators.Filter.AliasName.ToUpper <> "" AndAlso Separator.AliasName.ToUpper <> Separators.Filter.AliasName.ToUpper Then Add = False
                    If Separators.Filter.MultiIDs.Count > 0 AndAlso Separators.Filter.MultiIDs.Contains(Separator.ID) = False Then Add = False
                    If Separators.Filter.Name.ToUpper <> "" AndAlso Separator.Name.ToUpper <> Separators.Filter.Name.ToUpper Then Add = False
                    If Separators.Filter.ProjectID <> 0 AndAlso Separator.ProjectID <> Separators.Filter.ProjectID Then Add = False
                    If Separators.Filter.SeparatorID <> 0 AndAlso Separator.SeparatorID <> Separators.Filter.SeparatorID Then Add = False
                    If Add Then Coll.Add(CType(Separator.Clone(), Separator))

                Next

                Return Coll.Dataset
            Catch ex As Exception
            End Try

            Return Separators.Dataset

        End Function

        Public Overrides Function GetCollection_ServerGroups(ByVal ServerGroups As ServerGroupCollection) As System.Data.DataSet
            Return ServerGroups.Dataset
        End Function

        Public Overrides Function GetCollection_Servers(ByVal Servers As ServerCollection) As System.Data.DataSet
            Return Servers.Dataset
        End Function

        Public Overrides Function GetCollection_Settings(ByVal Settings As SettingCollection) As System.Data.DataSet
            Return Settings.Dataset
        End Function

        Public Overrides Function GetCollection_Stamps(ByVal Stamps As StampCollection) As System.Data.DataSet
            Return Stamps.Dataset
        End Function

        Public Overrides Function GetCollection_Users(ByVal Users As UserCollection) As System.Data.DataSet

            Dim Coll As New UserCollection()
            Dim Usr As New User
            ' The one user has ID 1 and is an administrator, matching the value every Login
            ' overload returns.
            Usr.UserID = 1
            Usr.Name = "archive"
            ' A new GUID is made on every call, so FBGUID differs between calls for the same user.
            Usr.FBGUID = System.Guid.NewGuid().ToString("D")
            Usr.Admin = True
            Coll.Add(Usr)

            ' Callers get four extra tables in this order: Table 1 holds the total count, Table 2
            ' links project 1 to group 1, Table 3 holds the projects and Table 4 the groups.
            Dim Dt1 As DataTable = Coll.Dataset.Tables.Add("Table 1")
            ' Table 1 reports a fixed total of 1, the single user row in the main table.
            Dt1.Columns.Add("TotalCount", Type.GetType("System.Int32"))
            Dim Row1 As DataRow = Dt1.NewRow()
            Row1("TotalCount") = 1
            Dt1.Rows.Add(Row1)

            Dim Dt2 As DataTable = Coll.Dataset.Tables.Add("Table 2")
            Dt2.Columns.Add("ProjectID", Type.GetType("System.Int32"))
            Dt2.Columns.Add("GroupID", Type.GetType("System.Int32"))
            Row1 = Dt2.NewRow()
            Row1("ProjectID") = 1
            Row1("GroupID") = 1
            Dt2.Rows.Add(Row1)

            Dim Projs As New ProjectCollection
            ' Projects must be read before Groups. GetCollection_Projects clears MIsReadOnly when
            ' the fba file holds RW, and GetCollection_Groups reads MIsReadOnly to choose its
            ' rights. Swapping these two calls would hand out read-only rights on a read-write
            ' archive the first time through.
            Dim Projds As DataSet = Me.GetCollection_Projects(Projs)
            ' A DataTable can belong to only one DataSet, so a copy is added. The source table is
            ' renamed first so that the copy carries the "Table N" name.
            Projds.Tables(0).TableName = "Table 3"
            Coll.Dataset.Tables.Add(Projds.Tables(0).Copy())

            Dim Groups As New GroupCollection
            Dim Groupds As DataSet = Me.GetCollection_Groups(Groups)
            Groupds.Tables(0).TableName = "Table 4"
            Coll.Dataset.Tables.Add(Groupds.Tables(0).Copy())

            Return Coll.Dataset

        End Function

        Public Overrides Function GetCollection_Vendors(ByVal Vendors As VendorCollection) As System.Data.DataSet
            Return Vendors.Dataset
        End Function

        Public Overrides Function GetCollection_VisualReports(ByVal VisualReports As VisualReportCollection) As System.Data.DataSet
            Return VisualReports.Dataset
        End Function

        Public Overrides Function GetCollection_Widgets(ByVal Widgets As WidgetCollection) As System.Data.DataSet
            Return Widgets.Dataset
        End Function

        Public Overrides Function GetCollection_Words(ByVal Words As WordCollection) As System.Data.DataSet
            Return Words.Dataset
        End Function

        Public Overrides Function GetCollection_RoutestepFieldUpdates(ByVal RouteStepFieldUpdates As RouteStepFieldUpdateCollection) As System.Data.DataSet
            Return RouteStepFieldUpdates.Dataset
        End Function

        Public Overrides Function GetCollection_ScheduledJobs(ByVal ScheduledJob As ScheduledJobCollection) As System.Data.DataSet
            Return ScheduledJob.Dataset
        End Function

        Public Overrides Function GetCollection_ScheduledJobExecs(ByVal ScheduledJobExecs As ScheduledJobExecCollection) As System.Data.DataSet
            Return ScheduledJobExecs.Dataset
        End Function

        Public Overrides Function GetCollection_Templates(ByVal Templates As TemplateCollection) As System.Data.DataSet
            Return Templates.Dataset
        End Function

        Public Overrides Function GetCollection_FBRegexPatterns(ByVal RegexPatterns As FBRegexPatternCollection) As System.Data.DataSet
            Return RegexPatterns.Dataset
        End Function

        Public Overrides Function GetCollection_UserGridSettings(ByVal UserGridSettings As UserGridSettingsCollection) As System.Data.DataSet
            Return UserGridSettings.Dataset
        End Function

        Public Overrides Function GetCollection_UserSettings(ByVal UserSettings As UserSettingsCollection) As System.Data.DataSet
            Return UserSettings.Dataset
        End Function

#End Region

#Region "Users"

        ''' <summary>
        ''' No failed-login count is kept. True is returned for every call.
        ''' </summary>
        Public Overrides Function LoginError(ByVal Username As String, ByVal IPAddress As String) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' 1 is the UserID of the only user GetCollection_Users returns.
        ''' </summary>
        Public Overrides Function Login(loginGuid As String) As Long
            Return 1
        End Function

        Public Overrides Function Login(ByVal userName As String, ByVal Password As String) As Long
            ' Every Login overload ignores its arguments and returns 1.
            Return 1
        End Function

        Public Overrides Function Login(ByVal userName As String, Password As String, IPAddress As String) As Long
            Return 1
        End Function

        Public Overrides Function Login(ByVal userName As String, ByVal Password As String, ByVal IPAddress As String, ByVal Activity As String) As Long
            Return 1
        End Function

        ''' <summary>
        ''' There is no session to end, so True is returned for every call.
        ''' </summary>
        Public Overrides Function Logout(ByVal loginGuid As String) As Boolean
            Return True
        End Function

#End Region

#Region "Reports"

        Public Overrides Function RunReport(ByVal Report As Report) As System.Data.DataSet
            ' The new DataSet has no tables, so callers must not index Tables(0) on the result.
            Return New System.Data.DataSet()
        End Function

#End Region

#Region "Save Objects"

        ''' <summary>
        ''' The bytes written are those in Document.BinaryData; Bytes and ByteOffset are not read.
        ''' </summary>
        Public Overrides Function SaveBinaryData(ByVal Document As Document, ByVal Bytes() As Byte, ByVal ByteOffset As Long) As Long

            Dim AltLoc As String = ""

            ' GetDocumentFileName finds the stored record through FindDocument. The document must
            ' therefore already be saved or linked, or that call raises before anything is
            ' written.
            Dim DocLoc As String = Me.GetDocumentFileName(Document, AltLoc)

            If Not System.IO.Directory.Exists(MyBase.Connection & "Data\Documents") Then
                System.IO.Directory.CreateDirectory(MyBase.Connection & "Data\Documents")
            End If

            If Document.BinaryData IsNot Nothing AndAlso Document.BinaryData.Length > 0 Then
                Document.SaveToDisk(DocLoc)
            End If

            ' The length is read even when nothing was written, so the caller must pass a document
            ' whose BinaryData is not Nothing.
            Return Document.BinaryData.Length

        End Function

        ''' <summary>
        ''' An update replaces the stored record with a clone of the caller's object. A new record
        ''' gets the next value of this method's counter as its ID.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Annotation(ByVal Annotation As Annotation) As Long

            ' A Static local in an instance method keeps one value per DataArchive instance across
            ' calls. It is seeded once from the highest stored ID and then counts up, so IDs stay
            ' unique only while all new annotations go through this method.
            Static LastID As Long = 0
            Dim OBJ As Annotation

            ' A nonzero AnnotationID means an update. The old record is removed before the clone
            ' is added, so the collection keeps one entry per ID. An ID with no stored record is
            ' simply added.
            If Annotation.AnnotationID <> 0 Then
                Dim AnnoFound As Annotation = Nothing
                For Each Anno As Annotation In Me.m_Annotations
                    If Anno.ID = Annotation.ID Then
                        AnnoFound = Anno
                        Exit For
                    End If
                Next
                If AnnoFound IsNot Nothing Then
                    Me.m_Annotations.Remove(AnnoFound)
                End If
            Else
                If LastID = 0 And Me.m_Annotations.Count > 0 Then
                    ' Sorting by "ID DESC" reorders the stored collection in place, and it is
                    ' later written to XML in that order. Example: stored IDs 3, 9 and 5 give
                    ' LastID 9, so the next new annotations get 10 and 11. With an empty
                    ' collection the first ID is 1.
                    Me.m_Annotations.Sort("ID DESC")
                    LastID = Me.m_Annotations(0).ID()
                End If
                LastID += 1
                Annotation.ID = LastID
            End If

            ' A clone is stored, so later changes to the caller's object do not reach the cache
            ' until it is saved again.
            OBJ = CType(Annotation.Clone(), Annotation)
            Me.m_Annotations.Add(OBJ)

            Return Annotation.AnnotationID

        End Function

        ''' <summary>
        ''' This save returns a String, so an empty string stands where other stubs return 0.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonVisit(AnonVisit As AnonVisit) As String
            Return String.Empty
        End Function

        Public Overrides Function SaveObjectItem_AnonVisitStatus(AnonVisitStatus As AnonVisitStatus) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_AnonFormHist(AnonFormHist As AnonFormHist) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_AnonFormHistStatus(AnonFormHistStatus As AnonFormHistStatus) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_AnonFormData(AnonFormData As AnonFormData) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_AnonResetPasswordToken(AnonResetPasswordToken As AnonResetPasswordToken) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ExternalDocument(ByVal ExternalDocument As ExternalDocument) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Archive(ByVal Archive As Archive) As Long
            Return 0
        End Function

        ''' <summary>
        ''' Audit records are accepted and dropped. 0 signals that no ID was stored.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Audit(ByVal Audit As Audit) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_AutomationEvent(ByVal AutomationEvent As AutomationEvent) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Batch(ByVal Batch As Batch) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Box(ByVal Box As Box) As Long
            Return 0
        End Function

        ''' <summary>
        ''' Same counter-and-replace pattern as the annotation save, with the lookup done through
        ''' FindCAR.
        ''' </summary>
        Public Overrides Function SaveObjectItem_CAR(ByVal CAR As CAR) As Long

            Static LastID As Long = 0
            Dim Ret As Long

            If CAR.CARID <> 0 Then
                Dim OBJ As CAR = Me.m_CARs.FindCAR(CAR.ID)
                If OBJ IsNot Nothing Then
                    Me.m_CARs.Remove(OBJ)
                End If
            Else
                If LastID = 0 And Me.m_CARs.Count > 0 Then
                    Me.m_CARs.Sort("ID DESC")
                    LastID = Me.m_CARs(0).ID()
                End If
                LastID += 1
                CAR.ID = LastID
            End If

            ' SyncFlag is cleared only after the clone is stored, so the clone is made from the
            ' object with its flag unchanged. The divider save does the opposite.
            Me.m_CARs.Add(CAR.Clone)
            CAR.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None

            Return Ret

        End Function

        Public Overrides Function SaveObjectItem_ChecklistDef(ByVal ChecklistDef As ChecklistDef) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ChecklistItem(ByVal ChecklistItem As ChecklistItem) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Checkout(ByVal Checkout As Checkout) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Dashboard(ByVal Dashboard As Dashboard) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_DataType(ByVal DataType As DataType) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_DevKeyMonitoring(ByVal DevKeyMonitoring As DevKeyMonitoring) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Divider(ByVal Divider As Divider) As Long
            Static LastID As Long = 0
            Dim Ret As Long

            If Divider.DividerID <> 0 Then
                Dim OBJ As Divider = Me.m_Dividers.FindDivider(Divider.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Dividers.Remove(OBJ)
                End If
            Else
                ' Visual Basic And evaluates both sides, but both are safe here. The count check
                ' keeps an empty collection from being indexed, and LastID then starts from 0, so
                ' the first ID is 1.
                If LastID = 0 And Me.m_Dividers.Count > 0 Then
                    Me.m_Dividers.Sort("ID DESC")
                    LastID = Me.m_Dividers(0).ID()
                End If
                LastID += 1
                Divider.ID = LastID
            End If

            ' The flag is cleared before cloning here, so the stored divider is made from an
            ' object whose SyncFlag is already None.
            Divider.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None
            Me.m_Dividers.Add(Divider.Clone)

            Return Ret

        End Function

        ''' <summary>
        ''' 1 is the ID of the only location GetCollection_DocLocations returns.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocLocation(ByVal DocLocation As DocLocation) As Long
            Return 1
        End Function

        ''' <summary>
        ''' Stores a clone in its file's set, adds a link if none exists, and writes the binary when
        ''' bytes are present. The set's XML is written later, when the set is swapped out or at a
        ''' read-write close.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Document(ByVal Document As Document) As Long

            ' Document IDs are not made here; the caller must supply one.
            If Document.DocumentID = 0 Then Throw New Exception("Archives MUST have a valid ID on the objects")

            ' The same reload rule as GetDocumentFileName. Saving a document of another file first
            ' writes the current set to its own XML.
            If Me.m_Documents Is Nothing OrElse Not Document.FileID = Me.m_LastFileID Then
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Loading Documents - Begin" & vbNewLine)
                Me.LoadDocuments(Document.FileID)
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Loading Documents - End" & vbNewLine)
            End If

            'Find the document
            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Finding Document - Begin" & vbNewLine)
            ' After LoadDocuments, the lookup normally hits locally. With no local record but a
            ' link to another file, FindDocument loads that linked file instead, and the clone is
            ' then added to that file's set.
            Dim Doc As Document = Me.FindDocument(Document.ID, False)
            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Finding Document - End" & vbNewLine)

            ' An existing record with this ID is replaced by a clone of the caller's.
            If Doc IsNot Nothing Then
                Me.m_Documents.Remove(Doc)
            End If
            ' SaveDocuments clears BinaryData on every cached document before writing the XML, so
            ' no bytes held by the stored copy reach Documents-N.xml.
            Me.m_Documents.Add(Document.Clone)

            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Finding Doc Link - Begin" & vbNewLine)
            ' An existing link is left as is, so its FileID and DocPtr are not updated when a
            ' saved document changes them.
            If Me.m_DocLinks.Find(Document.ID) Is Nothing Then
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Finding Doc Link - End" & vbNewLine)
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Adding Doc Link - Begin" & vbNewLine)
                Me.m_DocLinks.Add(New DocLink(Document.FileID, Document.ID, Document.DocPtr))
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Adding Doc Link - End" & vbNewLine)
            Else
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Finding Doc Link - End" & vbNewLine)
            End If

            ' The binary is written only when bytes are present; GetDocumentFileName also creates
            ' the numbered subfolder.
            If Document.BinaryData IsNot Nothing AndAlso Document.BinaryData.Length > 0 Then
                If Not IO.Directory.Exists(MyBase.Connection & "Data\Documents") Then
                    If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Create Directory - Begin" & vbNewLine)
                    IO.Directory.CreateDirectory(MyBase.Connection & "Data\Documents")
                    If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Create Directory - End" & vbNewLine)
                End If

                Dim AltLoc As String = ""

                Dim DocLoc As String = Me.GetDocumentFileName(Document, AltLoc)
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Save document to disk - Begin" & vbNewLine)
                Document.SaveToDisk(DocLoc)
                If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Save document to disk - End" & vbNewLine)
            End If

            ' The flag is cleared on the caller's object after the clone was stored, so the clone
            ' is made from the object with its flag unchanged.
            Document.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None

            Return Document.DocumentID

        End Function

        Public Overrides Function SaveObjectItem_DocumentComment(ByVal DocumentComment As DocumentComment) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_DocumentRel(ByVal DocumentRel As DocumentRel) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_DocumentSec(ByVal DocumentSec As DocumentSec) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_SubDivider(ByVal SubDivider As SubDivider) As Long
            Return 0
        End Function
        ''' <summary>
        ''' Signature saves write nothing to the Signatures folder that GetDocumentSigFileName
        ''' names. 0 is returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocumentSig(ByVal DocumentSig As DocumentSig) As Long

            Return 0

        End Function
        ''' <summary>
        ''' New forms get an ID from this method's counter. The binary, when present, goes to the
        ''' Eforms folder under EformID, the name GetEformFileName later builds.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Eform(ByVal EForm As Eform) As Long

            Static LastID As Long = 0

            If EForm.EformID <> 0 Then
                Dim OBJ As Eform = Me.m_Eforms.FindEform(EForm.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Eforms.Remove(OBJ)
                End If
            Else
                If LastID = 0 And Me.m_Eforms.Count > 0 Then
                    Me.m_Eforms.Sort("ID DESC")
                    LastID = Me.m_Eforms(0).ID()
                End If
                LastID += 1
                EForm.ID = LastID
            End If

            Me.m_Eforms.Add(EForm.Clone)

            If EForm.BinaryData IsNot Nothing AndAlso EForm.BinaryData.Length > 0 Then

                If Not IO.Directory.Exists(MyBase.Connection & "Eforms\") Then
                    IO.Directory.CreateDirectory(MyBase.Connection & "Eforms\")
                End If
                ' This is the same path GetEformFileName builds, so GetBinaryData finds the file
                ' again.
                Dim FileName As String = MyBase.Connection & "Eforms\" & EForm.EformID.ToString() & "." & EForm.Extension
                EForm.SaveToDisk(FileName, Nothing)

            End If
            EForm.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None
            Return EForm.EformID

        End Function

        Public Overrides Function SaveObjectItem_EformProcess(ByVal EformProcess As EformProcess) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_EformProcessStep(ByVal EformProcessStep As EformProcessStep) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ExtendedProperty(ByVal ExtendedProperty As ExtendedProperty) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FormCategory(ByVal FormCategory As FormCategory) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ErrorLogEntry(ByVal entry As ErrorLogEntry) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ExtraData(ByVal ExtraData As ExtraData) As Long

            Static LastID As Long = 0
            Dim Ret As Long

            If ExtraData.ExtraDataID <> 0 Then
                Dim OBJ As ExtraData = Me.m_ExtraData.FindExtraData(ExtraData.ID)
                If OBJ IsNot Nothing Then
                    Me.m_ExtraData.Remove(OBJ)
                End If
            Else
                If LastID = 0 And Me.m_ExtraData.Count > 0 Then
                    Me.m_ExtraData.Sort("ID DESC")
                    LastID = Me.m_ExtraData(0).ID()
                End If
                LastID += 1
                ExtraData.ID = LastID
            End If

            ' As with CARs, the clone is stored before the caller's SyncFlag is cleared.
            Me.m_ExtraData.Add(ExtraData.Clone)
            ExtraData.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None

            Return Ret

        End Function

        Public Overrides Function SaveObjectItem_FBSamlConfiguration(FBSamlConfig As FBSamlConfiguration) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Field(ByVal Field As Field) As Long

            Static LastID As Long = 0

            If Field.FieldID <> 0 Then
                Dim OBJ As Field = Nothing
                For Each Fld As Field In Me.m_Fields
                    If Fld.ID = Field.ID Then
                        OBJ = Fld
                        Exit For
                    End If
                Next
                If OBJ IsNot Nothing Then
                    Me.m_Fields.Remove(OBJ)
                End If
            Else
                If LastID = 0 And Me.m_Fields.Count > 0 Then
                    Me.m_Fields.Sort("ID DESC")
                    LastID = Me.m_Fields(0).ID()
                End If
                LastID += 1
                Field.ID = LastID
            End If

            ' A new field gets the next ID. Its Number, which GetCollection_Files and the
            ' AutoCounter loop use, is whatever the caller set.
            Me.m_Fields.Add(Field.Clone)
            Field.SyncFlag = Core.Models.Enums.ObjectSyncFlag.None
            Return Field.FieldID

        End Function

        Public Overrides Function SaveObjectItem_FieldSecurity(ByVal FieldSecurity As FieldSecurity) As Long
            Return 0
        End Function

        ''' <summary>
        ''' Stores a clone of the file. A new file first gets fresh AutoCounter values and then a
        ''' new ID, so both are part of the stored copy.
        ''' </summary>
        Public Overrides Function SaveObjectItem_File(ByVal File As File) As Long

            Static LastID As Long = 0
            Dim OBJ As File

            If File.FileID <> 0 Then
                ' With SaveStyle NewFile, a nonzero ID is kept and no stored record is removed.
                ' The clone is then added next to any record that already has that ID.
                If Not File.SaveStyle = FBEnumerations.FileSaveStyle.NewFile Then
                    Dim FileFound As File = Me.m_Files.FindFile(File.ID)
                    If FileFound IsNot Nothing Then
                        Me.m_Files.Remove(FileFound)
                    End If
                End If
            Else
                'Handle Auto Counter Fields
                For Each AutoFld As Field In Me.m_Fields
                    ' Each AutoCounter field gets the highest numeric value already in that field
                    ' across all stored files, including deleted ones, plus one. Example: values
                    ' 7, blank and 12 give 13; with no numeric value the count starts at 1. Any
                    ' value the caller put in the field is overwritten.
                    If AutoFld.Type = FBEnumerations.FieldType.AutoCounter Then
                        Dim AutoCntr As Long = 0
                        For Each AutoFile As File In Me.m_Files
                            If IsNumeric(AutoFile.Field(AutoFld.Number)) Then
                                If CLng(AutoFile.Field(AutoFld.Number)) > AutoCntr Then
                                    AutoCntr = CLng(AutoFile.Field(AutoFld.Number))
                                End If
                            End If
                        Next
                        AutoCntr += 1
                        ' The counter is written into the caller's File before the clone is made,
                        ' so the caller's object holds the new value after the call.
                        File.Field(AutoFld.Number) = AutoCntr.ToString()
                    End If
                Next
                ' Sorting m_Files by ID descending also changes the order in which
                ' GetCollection_Files walks the files and the order of Files.xml.
                If LastID = 0 And Me.m_Files.Count > 0 Then
                    Me.m_Files.Sort("ID DESC")
                    LastID = Me.m_Files(0).ID()
                End If
                LastID += 1
                File.ID = LastID
            End If

            OBJ = CType(File.Clone(), File)
            Me.m_Files.Add(OBJ)
            Return File.FileID

        End Function

        Public Overrides Function SaveObjectItem_FileComment(ByVal FileComment As FileComment) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FileLabel(ByVal FileLabel As FileLabel) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FileRelation(ByVal FileRelation As FileRelation) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FileSecurity(ByVal FileSecurity As FileSecurity) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FormToken(ByVal FormToken As FormToken) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_SecurityHeader(securityHeader As SecurityHeader) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FormsReportStructure(ByVal FormsReportStructure As FormsReportStructure) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FormsReportStructureItem(ByVal FormsReportStructureItem As FormsReportStructureItem) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_FormsReportStructureConfig(ByVal FormsReportStructureConfig As FormsReportStructureConfig) As Long
            Return 0
        End Function

        ''' <summary>
        ''' The synthetic group's rights cannot be changed here. They follow only the read-only
        ''' state at each GetCollection_Groups call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Group(ByVal Group As Group) As Long
            Return 0
        End Function

#Region "Integration Handling"

        Public Overrides Function SaveObjectItem_Integration(ByVal Integration As Integration.Integration) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_IntegrationParam(ByVal IntegrationParam As Integration.IntegrationParam) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_IntegrationResource(ByVal IntegrationResource As Integration.IntegrationResource) As Long
            Return 0
        End Function

#End Region

        Public Overrides Function SaveObjectItem_Label(ByVal Label As ProjectLabel) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Monitor(ByVal Monitor As Monitor) As Long
            Return 0
        End Function

#Region "Overlay Handling"
        Public Overrides Function SaveObjectItem_Overlay(ByVal Overlay As Overlay) As Long

            Static LastID As Long = 0

            If Overlay.OverlayID <> 0 Then
                Dim OBJ As Overlay = Me.m_Overlays.FindOverlay(Overlay.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Overlays.Remove(OBJ)
                End If
            Else
                If LastID = 0 And Me.m_Overlays.Count > 0 Then
                    Me.m_Overlays.Sort("ID DESC")
                    LastID = Me.m_Overlays(0).ID()
                End If
                LastID += 1
                Overlay.ID = LastID
            End If

            ' Unlike the CAR and divider saves, SyncFlag is left unchanged on both the caller's
            ' object and the stored clone.
            Me.m_Overlays.Add(Overlay.Clone)

            If Overlay.BinaryData IsNot Nothing AndAlso Overlay.BinaryData.Length > 0 Then
                If Not IO.Directory.Exists(MyBase.Connection & "Overlays\") Then
                    IO.Directory.CreateDirectory(MyBase.Connection & "Overlays\")
                End If
                ' This is the same path GetOverlayFileName builds.
                Dim FileName As String = MyBase.Connection & "Overlays\" & Overlay.OverlayID.ToString() & "." & Overlay.Extension
                Overlay.SaveToDisk(FileName)
            End If

            Return Overlay.OverlayID

        End Function

#End Region

        Public Overrides Function SaveObjectItem_Page(ByVal Page As Page) As Long
            Return 0
        End Function

#Region "Plugin Handling"

        ''' <summary>
        ''' Saves plugin
        ''' </summary>
        ''' <param name="Plugin">Plugin to save</param>
        ''' <returns>Saved plugin ID</returns>
        ''' <remarks></remarks>
        Public Overrides Function SaveObjectItem_Plugin(Plugin As Plugin) As Long
            Return 0
        End Function

#End Region

        Public Overrides Function SaveObjectItem_ProcessRouteRevision(ByVal ProcessRouteRevision As ProcessRouteRevision) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Project(ByVal Project As Project) As Long

            ' The archive holds one project (its one .fba, which a save rewrites): a new one is refused.
            If Project.ProjectID = 0 Then Throw New Exception(My.Resources.Admin_Viewer_NewProject_OneProject)

            ' The file GetCollection_Projects reads: user.fba when it exists; its RW marker stays.
            Dim FileName As String = MyBase.Connection & If(System.IO.File.Exists(MyBase.Connection & "user.fba"), "user.fba", "archive.fba")
            Dim KeepRW As Boolean = False
            If System.IO.File.Exists(FileName) Then
                Dim OldLines As String() = System.IO.File.ReadAllLines(FileName)
                ' Example: when the old file's fourth line is "RW", the rewritten file has "RW"
                ' there again, so DividerRequired is not stored in that case.
                KeepRW = OldLines.Length >= 4 AndAlso OldLines(3).Trim() = "RW"
                System.IO.File.Delete(FileName)
            End If
            ' The file is deleted and rewritten as four lines: name, separators enabled,
            ' separators required and dividers required, each flag as 1 or 0 (an RW marker kept).
            System.IO.File.AppendAllText(FileName, Project.Name & vbNewLine)
            System.IO.File.AppendAllText(FileName, IIf(Project.EnableSeparators, "1", "0") & vbNewLine)
            System.IO.File.AppendAllText(FileName, IIf(Project.SeparatorRequired, "1", "0") & vbNewLine)
            System.IO.File.AppendAllText(FileName, If(KeepRW, "RW", IIf(Project.DividerRequired, "1", "0")) & vbNewLine)

            ' 1 is returned whatever ID was passed, since it is the fixed ID of the one project.
            Return 1

        End Function

        Public Overrides Function SaveObjectItem_Policy(ByVal Policy As Policy) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_PolicyRule(ByVal PolicyRule As PolicyRule) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Record(ByVal Record As Record) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_RecordNotification(ByVal RecordNotification As RecordNotification) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Reason(ByVal Reason As Reason) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Report(ByVal Report As Report) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ReportParm(ByVal ReportParm As ReportParm) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ReportSort(ByVal ReportSort As ReportSort) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Request(ByVal Request As Request) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Route(ByVal Route As Route) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_RoutedItem(ByVal RoutedItem As RoutedItem) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_RouteStep(ByVal RouteStep As RouteStep) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_RouteStepChecklist(ByVal RouteStepChecklist As RouteStepChecklist) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_RouteStepTask(ByVal RouteStepTask As RouteStepTask) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Scope(ByVal Scope As Scope) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_SearchPortalField(ByVal SearchPortalField As SearchPortalField) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_SearchPortalAccessCode(ByVal SearchPortalAccessCode As SearchPortalAccessCode) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Separator(ByVal Separator As Separator) As Long

            Static LastID As Long = 0

            If Separator.SeparatorID <> 0 Then
                Dim OBJ As Separator = Me.m_Separators.FindSeparator(Separator.ID)
                If OBJ IsNot Nothing Then
                    Me.m_Separators.Remove(OBJ)
                End If
            Else
                If LastID = 0 And Me.m_Separators.Count > 0 Then
                    Me.m_Separators.Sort("ID DESC")
                    LastID = Me.m_Separators(0).ID()
                End If
                LastID += 1
                Separator.ID = LastID
            End If

            ' Separators have no binary and no SyncFlag reset. Only the clone is stored, replacing
            ' any record with the same ID.
            Me.m_Separators.Add(Separator.Clone)

            Return Separator.SeparatorID

        End Function

        Public Overrides Function SaveObjectItem_Server(ByVal Server As Server) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ServerGroup(ByVal ServerGroup As ServerGroup) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Setting(ByVal Setting As Setting) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Stamp(ByVal Stamp As Stamp) As Long
            Return 0
        End Function

        ''' <summary>
        ''' The synthetic user cannot be edited. Every GetCollection_Users call rebuilds it from
        ''' fixed values.
        ''' </summary>
        Public Overrides Function SaveObjectItem_User(ByVal User As User) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Vendor(ByVal Vendor As Vendor) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_VisualReport(ByVal VisualReport As VisualReport) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Widget(ByVal Widget As Widget) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_Word(ByVal Word As Word) As Long
            Return 0
        End Function

#Region "Workflow Handling"

        Public Overrides Function SaveObjectItem_RouteStepFieldUpdate(ByVal RouteStepFieldUpdate As RouteStepFieldUpdate) As Long
            Return 0

        End Function

#End Region

#Region "Scheduled Job Handling"

        Public Overrides Function SaveObjectItem_ScheduledJob(ByVal ScheduledJob As ScheduledJob) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_ScheduledJobExec(ByVal ScheduledJobExec As ScheduledJobExec) As Long
            Return 0

        End Function

#End Region

#Region "Report Handling"

        Public Overrides Function SaveObjectItem_Template(ByVal Template As Template) As Long
            Return 0
        End Function

#End Region

#Region "RegexPattern Handling"

        Public Overrides Function SaveObjectItem_FBRegexPattern(ByVal RegexPattern As FBRegexPattern) As Long
            Return 0
        End Function

#End Region

#Region "UserSettings Handling"

        Public Overrides Function SaveObjectItem_UserGridSetting(oUserGridSetting As UserGridSetting) As Long
            Return 0
        End Function

        Public Overrides Function SaveObjectItem_UserSetting(oUserSetting As UserSetting) As Long
            Return 0
        End Function

#End Region

#End Region

#Region "Syncronize Collection"

        ''' <summary>
        ''' The clipboard collection is accepted and dropped. True is returned and nothing is
        ''' stored.
        ''' </summary>
        Public Overrides Function SyncCollection_Clipboard(collection As FileCollection, User As User) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_SubDividersClipboard(collection As SubDividerCollection, User As User) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Dividers(collection As SyncGroupDividerCollection, Group As Group) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_EformData(collection As EformDataCollection, Document As Document) As Boolean
            'Remove EformDatas for the said document ID if they are no longer in the collection'
            Dim RemoveList As New ArrayList()

            For Each ColItem As EformData In collection
                For Each Fld1 As EformData In Me.m_EformData
                    ' Only stored entries whose DocumentID and field name (trimmed, ignoring case)
                    ' match an incoming item are removed. Stored entries with no incoming
                    ' counterpart stay. The Document argument is not read.
                    If ColItem.DocumentID = Fld1.DocumentID And ColItem.FieldName.ToUpper().Trim() = Fld1.FieldName.ToUpper.Trim() Then
                        RemoveList.Add(Fld1)
                    End If
                Next
            Next

            ' Removals are gathered first and done here, because removing from m_EformData inside
            ' the For Each over it would break the enumeration.
            For Each RemoveItem As Object In RemoveList
                Me.m_EformData.Remove(RemoveItem)
            Next

            ' The incoming objects themselves are stored, not clones as in the Save methods, so
            ' later changes to them show in the cached data.
            For Each ColItem As EformData In collection
                Me.m_EformData.Add(ColItem)
            Next

            Return True

        End Function

        Public Overrides Function SyncCollection_EformDetail(collection As EformDetailCollection, Document As Document) As Boolean
            'Remove EformDatas for the said document ID if they are no longer in the collection'
            Dim RemoveList As New ArrayList()

            ' Example: an incoming row 2 of field "Qty" for document 5 replaces only the stored
            ' row 2 of that field, and stored rows 1 and 3 stay.
            For Each ColItem As EformDetail In collection
                For Each Fld1 As EformDetail In Me.m_EformDetail
                    ' The match also needs the same Row, so each row of a field is replaced on its
                    ' own.
                    If ColItem.DocumentID = Fld1.DocumentID And ColItem.FieldName.ToUpper().Trim() = Fld1.FieldName.ToUpper.Trim And ColItem.Row = Fld1.Row Then
                        RemoveList.Add(Fld1)
                    End If
                Next
            Next
            For Each RemoveItem As Object In RemoveList
                Me.m_EformDetail.Remove(RemoveItem)
            Next

            For Each ColItem As EformDetail In collection
                Me.m_EformDetail.Add(ColItem)
            Next

            Return True

        End Function

        ''' <summary>
        ''' Words are not stored, so this sync reports True and keeps nothing.
        ''' </summary>
        Public Overrides Function SyncCollection_Words(collection As WordCollection, Document As Document) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' Extended properties are not stored either. The collection passed in is not read.
        ''' </summary>
        Public Overrides Function SyncCollection_ExtendedProperties(collection As ExtendedPropertyCollection) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(ByVal collection As EFormGroupCollection, ByVal eform As Eform) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal Report As Report) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(collection As GroupCollection, Project As Project) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(collection As GroupCollection, User As User) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(collection As SyncPluginGroupCollection, Plugin As Plugin) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(collection As SyncWidgetGroupCollection, Widget As Widget) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Groups(collection As SyncFileRelationGroupCollection, FileRelation As FileRelation) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_FormCategories(collection As FormCategoryCollection, Eform As Eform) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Eforms(collection As EformCollection, FormCategory As FormCategory) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' The project-to-group link is fixed at project 1 and group 1 in GetCollection_Users, so
        ''' this sync has nothing to change.
        ''' </summary>
        Public Overrides Function SyncCollection_Projects(collection As ProjectCollection, Group As Group) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Separators(collection As SyncGroupSeparatorCollection, Group As Group) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_Servers(Servers As ServerCollection, ServerGroup As ServerGroup) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_ServerGroups(ServerGroups As ServerGroupCollection, Server As Server) As Boolean

            Return True

        End Function

        ''' <summary>
        ''' The user-to-group link is fixed as well. True is returned and the collection is ignored.
        ''' </summary>
        Public Overrides Function SyncCollection_Users(collection As UserCollection, Group As Group) As Boolean

            Return True

        End Function

        Public Overrides Function SyncCollection_ChecklistCompletes(collection As RouteStepChecklistCompletes, RoutedItem As RoutedItem) As Boolean

            Return True

        End Function

#End Region

#Region "File Seralization Utilities"

        Private Function GetDataTable(ByVal FileName As String) As DataTable

            Dim Ds As New DataSet()
            Try
                Ds.ReadXml(FileName)
                Return Ds.Tables("row")
            Catch ex As Exception
                Return Nothing 'File is empty
            End Try

        End Function

        ''' <summary>
        ''' A missing or unreadable Annotations.xml leaves an empty collection, and read errors are
        ''' not reported. The other loaders below follow the same rule.
        ''' </summary>
        Private Sub GetAnnotations()

            Me.m_Annotations = New AnnotationCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Annotations.xml") Then
                Try
                    ' Deserialize is given the type of the empty collection just made, and its
                    ' result is cast back to that same type.
                    Me.m_Annotations = CType(FBFunctions.Deserialize(MyBase.Connection & "Annotations.xml", Me.m_Annotations.GetType), AnnotationCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetCARs()

            Me.m_CARs = New CARCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "CARs.xml") Then
                Try
                    Me.m_CARs = CType(FBFunctions.Deserialize(MyBase.Connection & "CARs.xml", Me.m_CARs.GetType), CARCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetDividers()

            Me.m_Dividers = New DividerCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Dividers.xml") Then
                Try
                    Me.m_Dividers = CType(FBFunctions.Deserialize(MyBase.Connection & "Dividers.xml", Me.m_Dividers.GetType), DividerCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetDocLinks()

            ' A new empty DocLinks is the result when the file is absent, so an archive without
            ' DocLinks.xml opens with no links.
            Me.m_DocLinks = New DocLinks()
            If System.IO.File.Exists(MyBase.Connection & "DocLinks.xml") Then
                ' Unlike the other loaders, this read is not wrapped, so a bad DocLinks.xml fails
                ' OpenConnection with Data_Conn_Failed.
                Me.m_DocLinks = CType(FBFunctions.Deserialize(MyBase.Connection & "DocLinks.xml", Me.m_DocLinks.GetType), DocLinks)
            Else
            End If

        End Sub

        Private Sub GetDocuments(ByVal FileName As String)

            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Get Documents - Begin" & vbNewLine)

            ' The outgoing set is saved before it is replaced, under the file named by
            ' m_LastFileID. Callers must move m_LastFileID to the new file only after this call
            ' returns.
            If Me.m_Documents IsNot Nothing Then Me.SaveDocuments(Me.m_Documents)

            ' The reference is replaced before the read. A failed read therefore leaves an empty
            ' set, which a later SaveDocuments writes over that file's XML when the archive is
            ' read-write.
            Me.m_Documents = New DocumentCollection()
            GC.Collect()
            ' When the file is missing, the set starts empty and the Data folder is created so
            ' that a later save can write there.
            If Not My.Computer.FileSystem.FileExists(FileName) Then
                ' If the file isn't there, make sure the directory is.
                If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(FileName)) Then
                    ' Only the folder is created. No XML is written until SaveDocuments runs for
                    ' this file.
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FileName))
                End If
            Else
                Try
                    Me.m_Documents = CType(FBFunctions.Deserialize(FileName, Me.m_Documents.GetType), DocumentCollection)
                Catch ex As Exception
                End Try
            End If

            If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Get Documents - End" & vbNewLine)

        End Sub

        Private Sub GetExtraData()

            Me.m_ExtraData = New ExtraDataCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "ExtraData.xml") Then
                Try
                    Me.m_ExtraData = CType(FBFunctions.Deserialize(MyBase.Connection & "ExtraData.xml", Me.m_ExtraData.GetType), ExtraDataCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetEformData()

            Me.m_EformData = New EformDataCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "EformData.xml") Then
                Try
                    Me.m_EformData = CType(FBFunctions.Deserialize(MyBase.Connection & "EformData.xml", Me.m_EformData.GetType), EformDataCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetEformDetail()

            Me.m_EformDetail = New EformDetailCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "EformDetail.xml") Then
                Try
                    Me.m_EformDetail = CType(FBFunctions.Deserialize(MyBase.Connection & "EformDetail.xml", Me.m_EformDetail.GetType), EformDetailCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetEforms()

            Me.m_Eforms = New EformCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Eforms.xml") Then
                Try
                    Me.m_Eforms = CType(FBFunctions.Deserialize(MyBase.Connection & "Eforms.xml", Me.m_Eforms.GetType), EformCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetFields()

            Me.m_Fields = New FieldCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Fields.xml") Then
                Try
                    Me.m_Fields = CType(FBFunctions.Deserialize(MyBase.Connection & "Fields.xml", Me.m_Fields.GetType), FieldCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Files.xml holds every file, including those marked Deleted. Deleted files are filtered
        ''' out only at query time.
        ''' </summary>
        Private Sub GetFiles()

            Me.m_Files = New FileCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Files.xml") Then
                Try
                    Me.m_Files = CType(FBFunctions.Deserialize(MyBase.Connection & "Files.xml", Me.m_Files.GetType), FileCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetOverlays()

            Me.m_Overlays = New OverlayCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Overlays.xml") Then
                Try
                    Me.m_Overlays = CType(FBFunctions.Deserialize(MyBase.Connection & "Overlays.xml", Me.m_Overlays.GetType), OverlayCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub GetSeparators()

            Me.m_Separators = New SeparatorCollection()
            GC.Collect()
            If My.Computer.FileSystem.FileExists(MyBase.Connection & "Separators.xml") Then
                Try
                    Me.m_Separators = CType(FBFunctions.Deserialize(MyBase.Connection & "Separators.xml", Me.m_Separators.GetType), SeparatorCollection)
                Catch ex As Exception
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Write errors are swallowed here and in the other Save methods, so a failed write is not
        ''' reported to CloseConnection.
        ''' </summary>
        Private Sub SaveAnnotations(ByVal Annotations As AnnotationCollection)

            If Me.IsReadOnly = False Then
                Try
                    ' FBFunctions.Serialize writes annotations, CARs, dividers, DocLinks and
                    ' documents. The collections after them are written by their own Serialize
                    ' method.
                    FBFunctions.Serialize(Annotations, MyBase.Connection & "Annotations.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveCARs(ByVal CARs As CARCollection)

            If Me.IsReadOnly = False Then
                Try
                    FBFunctions.Serialize(CARs, MyBase.Connection & "CARs.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveDividers(ByVal Divs As DividerCollection)

            If Me.IsReadOnly = False Then
                Try
                    FBFunctions.Serialize(Divs, MyBase.Connection & "Dividers.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveDocLinks(ByVal Links As DocLinks)

            If Me.IsReadOnly = False Then
                Try
                    FBFunctions.Serialize(Links, MyBase.Connection & "DocLinks.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveDocuments(ByVal Docs As DocumentCollection)

            If Not Me.IsReadOnly Then

                ' m_LastFileID 0 means no file's documents were loaded, so nothing is written.
                If Not Me.m_LastFileID = 0 Then
                    If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Save Documents - Begin" & vbNewLine)
                    Try
                        For Each Doc As Document In Docs
                            ' BinaryData is cleared on each cached document before writing, so the
                            ' XML holds metadata only. The bytes live in the Data\Documents
                            ' folders and must be read again through GetBinaryData.
                            Doc.BinaryData = Nothing
                        Next
                        ' The target name comes from m_LastFileID, not from the FileID values on
                        ' the documents themselves.
                        FBFunctions.Serialize(Docs, Me.GetDocumentsXMLFileName(Me.m_LastFileID))
                    Catch ex As Exception
                    End Try
                    If Me.LogMore = True Then System.IO.File.AppendAllText("c:\archive.log", Environment.TickCount.ToString() & " : Save Documents - End" & vbNewLine)
                End If

            End If

        End Sub

        Private Sub SaveExtraData(ByVal ExtraData As ExtraDataCollection)

            If Me.IsReadOnly = False Then
                Try
                    ' ExtraData, and every collection saved after it, writes itself through its
                    ' own Serialize method.
                    ExtraData.Serialize(MyBase.Connection & "ExtraData.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveEformData(ByVal EformData As EformDataCollection)

            If Me.IsReadOnly = False Then
                Try
                    EformData.Serialize(MyBase.Connection & "EformData.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveEformDetail(ByVal EformDetail As EformDetailCollection)

            If Me.IsReadOnly = False Then
                Try
                    EformDetail.Serialize(MyBase.Connection & "EformDetail.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveEforms(ByVal Eforms As EformCollection)

            If Me.IsReadOnly = False Then
                Try
                    For Each Eform As Eform In Eforms
                        ' Binaries are dropped from the cached eforms before writing; the bytes
                        ' stay in the Eforms folder.
                        Eform.BinaryData = Nothing
                    Next
                    Eforms.Serialize(MyBase.Connection & "Eforms.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveFields(ByVal Flds As FieldCollection)

            If Me.IsReadOnly = False Then
                Try
                    Flds.Serialize(MyBase.Connection & "Fields.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveFiles(ByVal Files As FileCollection)

            If Me.IsReadOnly = False Then
                Try
                    ' The whole file list is written, including the records marked Deleted and in
                    ' the order set by the last sort.
                    Files.Serialize(MyBase.Connection & "Files.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveOverlays(ByVal Overlays As OverlayCollection)

            If Me.IsReadOnly = False Then
                Try
                    For Each Overlay As Overlay In Overlays
                        ' Binaries are dropped from the cached overlays before writing; the bytes
                        ' stay in the Overlays folder.
                        Overlay.BinaryData = Nothing
                    Next
                    Overlays.Serialize(MyBase.Connection & "Overlays.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

        Private Sub SaveSeparators(ByVal Seps As SeparatorCollection)

            If Me.IsReadOnly = False Then
                Try
                    Seps.Serialize(MyBase.Connection & "Separators.xml")
                Catch ex As Exception
                End Try
            End If

        End Sub

#End Region

#Region "Login Failures"

        Public Overrides Function SetPassword(ByVal UserID As Long, ByVal Password As String) As Boolean

        End Function

#End Region

#Region "Objct Activity Logging"

        ''' <summary>
        ''' Forwards to the six-argument overload with an empty comment. That overload records
        ''' nothing and returns True.
        ''' </summary>
        Public Overrides Function LogObjectActivity(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType) As Boolean
            Return Me.LogObjectActivity(ObjectID, ObjectType, UserID, ActivityDate, ActivityType, "")
        End Function

        Public Overrides Function LogObjectActivity(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType, ByVal Comments As String) As Boolean
            Return True
        End Function

#End Region

#Region "Object Change Audit Logging"

        ''' <summary>
        ''' Change auditing is not recorded. True is returned for every call.
        ''' </summary>
        Public Overrides Function LogObjectChange(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityType As FBEnumerations.ChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String) As Boolean

            Return True

        End Function

#End Region

#Region "License Summary"
        ''' <summary>
        ''' Both license summaries are empty strings.
        ''' </summary>
        Public Overrides Function LicenseSummary() As String
            Return ""
        End Function

        Public Overrides Function LicenseSummarySmall() As String
            Return ""
        End Function

#End Region

#Region "Object Change Audit Logging"

        Public Overrides Function LogActivityAudit(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActionType As FBEnumerations.ChangeLogType, ByVal ActivitySource As String) As Boolean

        End Function

        Public Overrides Function LogActivityAudit(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActionType As FBEnumerations.ChangeLogType, ByVal ActivitySource As String) As Boolean

        End Function

#End Region

#Region "External Doc Statistics"

        Public Overrides Sub CallActivity(Code As Integer, Activity As String)

        End Sub

#End Region

#Region "IP Addreess Ranges"

        ''' <summary>
        ''' IP address ranges are not stored, so the query returns the caller's dataset, the save
        ''' returns 0 and the delete returns False.
        ''' </summary>
        Public Overrides Function GetCollection_IPAddressRange(ipaddressranges As IPAddressRangeCollection) As DataSet
            Return ipaddressranges.Dataset
        End Function

        Public Overrides Function SaveObjectItem_IPAddressRange(oIPAddressRange As IPAddressRange) As Long
            Return 0
        End Function

        Public Overrides Function DeleteObjectItem_IPAddressRange(oIPAddressRange As IPAddressRange) As Boolean
            Return False
        End Function


#End Region

#Region "File Copy Relationship"
        Public Overrides Function DeleteObjectItem_FileCopyRelationship(ByVal FileCopyRelationship As FileCopyRelationship) As Boolean
            Return False
        End Function

        Public Overrides Function GetCollection_FileCopyRelationship(fileCopyRelations As FileCopyRelationshipCollection) As DataSet
            Return fileCopyRelations.Dataset
        End Function

        Public Overrides Function SaveObjectItem_FileCopyRelationship(fileCopyRelationship As FileCopyRelationship) As Long
            Return 0
        End Function

#End Region

#Region "File Copy Relationship Match"
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMatch(ByVal FileCopyRelationshipMatch As FileCopyRelationshipMatch) As Boolean
            Return False
        End Function

        Public Overrides Function GetCollection_FileCopyRelationshipMatch(fileCopyRelationsMatch As FileCopyRelationshipMatchCollection) As DataSet
            Return fileCopyRelationsMatch.Dataset
        End Function

        Public Overrides Function SaveObjectItem_FileCopyRelationshipMatch(fileCopyRelationshipMatch As FileCopyRelationshipMatch) As Long
            Return 0
        End Function

#End Region

#Region "File Copy Relationship Mapping"
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMapping(ByVal FileCopyRelationshipMapping As FileCopyRelationshipMapping) As Boolean
            Return False
        End Function

        Public Overrides Function GetCollection_FileCopyRelationshipMapping(fileCopyRelationsMapping As FileCopyRelationshipMappingCollection) As DataSet
            Return fileCopyRelationsMapping.Dataset
        End Function

        Public Overrides Function SaveObjectItem_FileCopyRelationshipMapping(fileCopyRelationshipMapping As FileCopyRelationshipMapping) As Long
            Return 0
        End Function

#End Region

#Region "Class: Doc Links"

        ''' <summary>
        ''' These are links from a DocumentID to the file that holds the document and to its DocPtr.
        ''' The CollectionBase List holds only the DocumentIDs; the DocLink objects are kept in
        ''' m_DocLinkBase, keyed and sorted by DocumentID.
        ''' </summary>
        <Serializable()> _
        Public Class DocLinks
            Inherits CollectionBase

            <NonSerialized()> _
            Private ReadOnly m_DocLinkBase As Collections.SortedList

            Public Sub New()
                Me.m_DocLinkBase = New Collections.SortedList()
            End Sub

            Public Sub Add(ByVal NewItem As DocLink)
                ' A DocumentID already present makes SortedList.Add throw, after List.Add has run.
                ' SaveObjectItem_Document checks Find first for this reason.
                List.Add(NewItem.DocumentID)
                Me.m_DocLinkBase.Add(NewItem.DocumentID, NewItem)
            End Sub

            Default Public ReadOnly Property Item(ByVal index As Integer) As DocLink
                Get
                    If index <= Me.m_DocLinkBase.Count - 1 Then
                        ' Indexes follow ascending DocumentID order, not insertion order. An index
                        ' past the end returns Nothing, and a negative index makes GetKey throw.
                        Return CType(Me.m_DocLinkBase.Item(Me.m_DocLinkBase.GetKey(index)), DocLink)
                    End If

                    Return Nothing
                End Get
            End Property

            ''' <summary>
            ''' Obj must be a DocLink. Both removals swallow errors, so removing an absent link does
            ''' nothing.
            ''' </summary>
            Public Overridable Overloads Sub Remove(ByVal Obj As Object)
                Try
                    List.Remove(CType(Obj, DocLink).DocumentID)
                Catch ex As Exception
                End Try
                Try
                    Me.m_DocLinkBase.Remove(CType(Obj, DocLink).DocumentID)
                Catch ex As Exception
                End Try
            End Sub

            Public Overridable Overloads Sub Remove(ByVal index As Integer)
                ' Positional removal uses the same bound as Item. An index past the end does
                ' nothing.
                If index <= Me.m_DocLinkBase.Count - 1 Then
                    Try
                        List.RemoveAt(index)
                    Catch ex As Exception
                    End Try
                    Try
                        Me.m_DocLinkBase.RemoveAt(index)
                    Catch ex As Exception
                    End Try
                End If
            End Sub

            Public Function Find(ByVal DocumentID As Long) As DocLink
                ' SortedList returns Nothing for a missing key. The Long parameter keeps the key
                ' the same type as the DocumentIDs stored by Add, because SortedList compares
                ' boxed keys and cannot compare an Int32 with an Int64.
                Return CType(Me.m_DocLinkBase.Item(DocumentID), DocLink)
            End Function

        End Class

        ''' <summary>
        ''' DocPtr 0 means the document is its own base. Any other value is the DocumentID of the
        ''' document that FindDocument follows it to.
        ''' </summary>
        Public Class DocLink
            ''' <summary>
            ''' FileID selects the Documents-&lt;FileID&gt;.xml that FindDocument loads for this
            ''' link.
            ''' </summary>
            Public FileID As Long = 0
            Public DocumentID As Long = 0
            Public DocPtr As Long = 0

            Public Sub New()
            End Sub

            ''' <summary>
            ''' The arguments are FileID, DocumentID and DocPtr, in the order
            ''' SaveObjectItem_Document passes them.
            ''' </summary>
            Public Sub New(ByVal InFileID As Long, ByVal InDocumentID As Long, ByVal InDocPtr As Long)
                Me.FileID = InFileID
                Me.DocumentID = InDocumentID
                Me.DocPtr = InDocPtr
            End Sub
        End Class

#End Region


    End Class
End Namespace
