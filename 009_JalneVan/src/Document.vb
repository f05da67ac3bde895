Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Globalization
Imports System.Drawing.Imaging
Imports Microsoft.Win32

''' <summary>
''' A business object for one stored document. Child collections are keyed to OriginID, so a
''' document whose DocPtr is set shares its children with the document it points at.
''' </summary>
<Serializable()> _
Public Class Document
  Inherits Base


#Region "Fields"

  Private m_FileID As Long = 0
  Private m_RelProjectID As Long = 0
  Private m_ArchiveID As Long = 0
  Private m_Archive As String = String.Empty
  Private m_Status As FBEnumerations.DocumentStatus = FBEnumerations.DocumentStatus.Active
  Private m_Separator As String = String.Empty
  Private m_Divider As String = String.Empty
  ''' <summary>
  ''' 1990/01/01 is the unset date throughout this class. SaveAsync replaces it with the current
  ''' time, and GetDateString turns it into an empty string.
  ''' </summary>
  Private m_DateCreated As DateTime = CDate("1990/01/01")
  Private m_UserCreated As Long = 0
  Private m_UserNameCreated As String = String.Empty
  Private m_DateFiled As DateTime = CDate("1990/01/01")
  Private m_UserFiled As Long = 0
  Private m_UserNameFiled As String = String.Empty
  Private m_Description As String = String.Empty
  Private m_Extension As String = String.Empty
  Private m_SortOrder As Long = 0
  Private m_FullText As String = String.Empty
  Private m_DocumentSize As Long = 0
  Private m_LastView As DateTime = CDate("1990/01/01")
  Private m_AnnotationSize As Long = 0
  Private m_Notes As String = String.Empty
  Private m_EformID As Long = 0
  Private m_EFormDue As DateTime = CDate("1990/01/01")
  Private m_EFormComplete As DateTime = CDate("1990/01/01")
  Private m_ProcessStepID As Long = 0
  Private m_Cleaned As Boolean = False
  Private m_RevDocumentID As Long = 0
  Private m_LockedBy As Long = 0
  Private m_DocPtr As Long = 0
  Private m_BatchDate As DateTime = CDate("1990/01/01")
  Private m_DocumentDate As DateTime = CDate("1990/01/01")
  Private m_Encrypted As Boolean = False
  Private m_Secured As Boolean = False
  Private m_Name As String = String.Empty
  Private m_SaveNotesOnly As Boolean = False
  Private m_Pages As Long = 0
  Private m_AllowBinarySave As Boolean = True
  ''' <summary>
  ''' Not serialized: a deserialized document has an empty path, while the extension derived from it
  ''' is kept.
  ''' </summary>
  <NonSerialized()> Private m_Path As String = String.Empty
  ''' <summary>
  ''' Content held in memory. Save detaches it while writing metadata, and SaveAsync uploads it
  ''' separately.
  ''' </summary>
  Private m_BinaryData() As Byte
  Private m_DocSetRole As FBEnumerations.DocSetRole = FBEnumerations.DocSetRole.None
  Private m_DocSetGUID As Guid = Guid.Empty
  Private m_DocSetCount As Long = 0

  ''' <summary>
  ''' This caches the last barcode read. The BinaryData setter resets it to Nothing, so the next
  ''' break-page test reads the new content instead of stale results.
  ''' </summary>
  Friend BarcodeValues As List(Of Barcode.BarcodeInfo) = Nothing

  Private m_RemoteID As Long = 0

  Private m_SaveStyle As FBEnumerations.DocumentSaveStyle = FBEnumerations.DocumentSaveStyle.CreateRevision
  ''' <summary>
  ''' This value is in kilobytes: 256 means 262144-byte transfer chunks.
  ''' </summary>
  Private m_ChunkSize As Integer = 256
  Private m_ProgressPercentage As Integer
  Private m_ProgressState As String
  Private m_UseStream As Boolean = False
  Private m_TempFolder As String = String.Empty
  Private m_PhysicalLocation As String = String.Empty

  ' Added for DBTeam 
  Private m_IsRecordDeclared As Integer = 0

  Private _subDividerId As Long = 0
  Private _subDividerName As String = String.Empty
  Private _mIsDocumentFound As Boolean = True
  Private _mFileInformation As String = String.Empty

  '''Modified date
  Private m_ModifiedDate As DateTime = CDate("1990/01/01")

  '''modified by
  Private m_ModifiedByID As Long = 0

#End Region

#Region "collection holder fields"

  ''' <summary>
  ''' These collections are excluded from binary and XML serialization. Binary deserialization does
  ''' not run field initializers, so they come back as Nothing.
  ''' </summary>
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_ExternalDocuments As New ExternalDocumentsCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_Annotations As New AnnotationCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_DocumentComments As New DocumentCommentCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_DocumentRels As New DocumentRelCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_DocumentSecs As New DocumentSecCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_DocumentSigs As New DocumentSigCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_EformData As New EformDataCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_EformDetails As New EformDetailCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_Words As New WordCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_settings As New SettingCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_PageImages As New PageCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_RoutePaths As New RoutePathCollection
  <NonSerialized(), Xml.Serialization.XmlIgnore()> _
  Private m_DocSet As New DocumentCollection

#End Region

#Region "Events"

  Public Event PopulateProgress(ByVal Percent As Integer)
  Public Event PopulateComplete(ByVal Doc As Document)
  Public Event AsyncProgress(ByVal sender As Object, ByVal Percent As Integer)
  Public Event PageScanned(ByVal Doc As Document)
  Public Event DocumentSaved(ByVal Doc As Document)

  Public Delegate Sub BinaryDataDownload(ByVal Document As Object)

#End Region

#Region "Properties"

  Public Property FileID() As Long
    Get
      Return m_FileID
    End Get
    Set(ByVal Value As Long)
      ' The sync flag moves from NoChange to Edit only, so a pending Add or Delete is kept. The
      ' tracked scalar setters below follow the same rule.
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_FileID = Value
    End Set
  End Property

  Public Property RelProjectID() As Long
    Get
      Return m_RelProjectID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_RelProjectID = Value
    End Set
  End Property

  Public Property ArchiveID() As Long
    Get
      Return m_ArchiveID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_ArchiveID = Value
    End Set
  End Property

  Public Property Archive() As String
    Get
      Return m_Archive
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Archive = Value
    End Set
  End Property

  Public Property DocumentID() As Long
    Get
      Return Me.m_ObjectID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_ObjectID = Value
    End Set
  End Property

  Public Property Status() As FBEnumerations.DocumentStatus
    Get
      Return m_Status
    End Get
    Set(ByVal Value As FBEnumerations.DocumentStatus)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Status = Value
    End Set
  End Property

  Public Property Separator() As String
    Get
      Dim d As Date
      ' In the web viewer, the raw value is returned, including a $$DATE$$ token. Elsewhere the
      ' token, in any case, becomes today's UTC date in the current culture's short date format.
      If ViewerContext = Core.Models.Enums.ViewerContextType.Web Then
        Return m_Separator
      Else
        If m_Separator.ToUpper.Equals("$$DATE$$") Then
          d = DateTime.UtcNow
          d = d.Date
          Return d.ToShortDateString()
        Else

          Return m_Separator
        End If

      End If

    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Separator = Value
    End Set
  End Property

  Public Property Divider() As String
    Get
      Dim d As Date
      ' The $$DATE$$ token is handled the same way as in Separator.
      If ViewerContext = Core.Models.Enums.ViewerContextType.Web Then
        Return m_Divider

      Else
        If m_Divider.ToUpper.Equals("$$DATE$$") Then
          d = DateTime.UtcNow
          d = d.Date
          Return d.ToShortDateString()
        Else
          Return m_Divider
        End If
      End If

    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Divider = Value
    End Set
  End Property

  Public Property DateCreated() As DateTime
    Get
      Return m_DateCreated
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DateCreated = Value
    End Set
  End Property

  Public Property UserCreated() As Long
    Get
      Return m_UserCreated
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_UserCreated = Value
    End Set
  End Property

  Public Property UserNameCreated() As String
    Get
      Return m_UserNameCreated
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_UserNameCreated = Value
    End Set
  End Property

  Public Property DateFiled() As DateTime
    Get
      Return m_DateFiled
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DateFiled = Value
    End Set
  End Property

  Public Property UserFiled() As Long
    Get
      Return m_UserFiled
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_UserFiled = Value
    End Set
  End Property

  Public Property UserNameFiled() As String
    Get
      Return m_UserNameFiled
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_UserNameFiled = Value
    End Set
  End Property

  Public Property Description() As String
    Get
      Return m_Description
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Description = Value
    End Set
  End Property

  Public Property Extension() As String
    Get
      ' The value is stored as set but always read upper-cased, so comparisons against Extension
      ' must use upper-case literals.
      Return m_Extension.ToUpper
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Extension = Value
    End Set
  End Property

  Public Property Pages() As Long
    Get
      Return m_Pages
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Pages = Value
    End Set
  End Property

  Public Property SortOrder() As Long
    Get
      Return m_SortOrder
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_SortOrder = Value
    End Set
  End Property

  Public Property FullText() As String
    Get
      Return m_FullText
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      ' Text passes through CleanText before it is stored.
      m_FullText = FBFunctions.CleanText(Value)
    End Set
  End Property

  Public Property RevDocumentID() As Long
    Get
      Return m_RevDocumentID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_RevDocumentID = Value
    End Set
  End Property

  Public Property Path() As String
    Get
      Return m_Path
    End Get
    Set(Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Path = Value
      Try
        ' The extension is taken upper-cased and without the dot, so C:\in\letter.docx gives DOCX.
        ' If the path cannot be parsed, everything after the last dot is used in its original
        ' case.
        m_Extension = My.Computer.FileSystem.GetFileInfo(m_Path).Extension.ToUpper.Trim.Replace(".", String.Empty)
      Catch ex As Exception
        If m_Path.IndexOf(".") > -1 Then
          m_Extension = m_Path.Substring(m_Path.LastIndexOf(".") + 1)
        End If
      End Try
    End Set
  End Property

  Public Property AllowSaveBinaryData As Boolean
    Get
      Return m_AllowBinarySave
    End Get
    Set(value As Boolean)
      ' Changing this does not mark the document edited.
      m_AllowBinarySave = value
    End Set
  End Property

  Public Property BinaryData() As Byte()
    Get
      Return Me.m_BinaryData
    End Get

    Set(ByVal Value() As Byte)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      Me.m_BinaryData = Value
      ' New content invalidates the cached barcode results.
      Me.BarcodeValues = Nothing
    End Set
  End Property

  Public Property DocSetRole() As FBEnumerations.DocSetRole
    Get
      Return m_DocSetRole
    End Get
    Set(ByVal Value As FBEnumerations.DocSetRole)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DocSetRole = Value
    End Set
  End Property

  Public Property DocSetGUID() As Guid
    Get
      Return m_DocSetGUID
    End Get
    Set(ByVal Value As Guid)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DocSetGUID = Value
    End Set
  End Property

  Public Property DocSetCount() As Long
    Get
      Return m_DocSetCount
    End Get
    Set(ByVal value As Long)
      ' Unlike most setters, this does not touch the sync flag.
      m_DocSetCount = value
    End Set
  End Property

  Public Property DocumentSize() As Long
    Get
      Return m_DocumentSize
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DocumentSize = Value
    End Set
  End Property

  Public Property LastView() As DateTime
    Get
      Return m_LastView
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_LastView = Value
    End Set
  End Property

  Public Property AnnotationSize() As Long
    Get
      Return m_AnnotationSize
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_AnnotationSize = Value
    End Set
  End Property

  Public Property EformID() As Long
    Get
      Return m_EformID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_EformID = Value
    End Set
  End Property

  Public Property EFormDue() As DateTime
    Get
      Return m_EFormDue
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_EFormDue = Value
    End Set
  End Property

  Public Property EFormComplete() As DateTime
    Get
      Return m_EFormComplete
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_EFormComplete = Value
    End Set
  End Property

  Public Property ProcessStepID() As Long
    Get
      Return m_ProcessStepID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_ProcessStepID = Value
    End Set
  End Property

  Public Property Cleaned() As Boolean
    Get
      Return m_Cleaned
    End Get
    Set(ByVal Value As Boolean)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Cleaned = Value
    End Set
  End Property

  Public Property Notes() As String
    Get
      Return m_Notes
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Notes = FBFunctions.CleanText(Value)
    End Set
  End Property

  Public Property LockedBy() As Long
    Get
      Return m_LockedBy
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_LockedBy = Value
    End Set
  End Property

  Public Property DocPtr() As Long
    Get
      Return m_DocPtr
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DocPtr = Value
    End Set
  End Property

  Public Property BatchDate() As DateTime
    Get
      Return m_BatchDate
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_BatchDate = Value
    End Set
  End Property

  Public Property DocumentDate() As DateTime
    Get
      Return m_DocumentDate
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_DocumentDate = Value
    End Set
  End Property

  Public Property Encrypted() As Boolean
    Get
      Return m_Encrypted
    End Get
    Set(ByVal Value As Boolean)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Encrypted = Value
    End Set
  End Property

  Public Property Secured() As Boolean
    Get
      Return m_Secured
    End Get
    Set(ByVal Value As Boolean)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Secured = Value

    End Set
  End Property

  Public Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_Name = Value
    End Set
  End Property

  Public Property SaveNotesOnly() As Boolean
    Get
      Return m_SaveNotesOnly
    End Get
    Set(ByVal Value As Boolean)
      m_SaveNotesOnly = Value
    End Set
  End Property

  Public ReadOnly Property IsImage() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "TIF", "TIFF", "JPG", "JPEG", "GIF", "PNG", "BMP"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsBrowserRenderableImage As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "JPG", "JPEG", "GIF", "PNG", "BMP"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsIndexing As Boolean
    Get
      Select Case m_Status
        Case FBEnumerations.DocumentStatus.Unindexed, _
             FBEnumerations.DocumentStatus.Indexing_Queued, _
             FBEnumerations.DocumentStatus.Indexing_QueuedError, _
             FBEnumerations.DocumentStatus.Indexing_OCR, _
             FBEnumerations.DocumentStatus.Indexing_OCRError, _
             FBEnumerations.DocumentStatus.Indexing_TemplateMatch, _
             FBEnumerations.DocumentStatus.Indexing_TemplateMatchError, _
             FBEnumerations.DocumentStatus.Indexing_Manual, _
             FBEnumerations.DocumentStatus.Indexing_Error
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsAutoIndexable() As Boolean
    Get
      Return ("PDF,DOC,DOCX,XLS,XLSX,TIF,TIFF".Contains(Extension))
    End Get
  End Property

  Public ReadOnly Property IsRenderable() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "XLS", "XLSX", "DOC", "DOCX", "TIF", "TIFF", "JPG", "JPEG", "GIF", "PNG", "BMP", "PDF", "XLSM"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsMultipageImage() As Boolean
    Get
      ' Must be in an image format and available in BinaryData, else False
      Select Case m_Extension.ToUpper.Trim
        Case "TIF", "TIFF", "JPG", "JPEG", "GIF", "PNG", "BMP"
          ' Only loaded content is inspected, so with no bytes the result is False even for a
          ' multi-page file.
          If BinaryData Is Nothing Then
            Return False
          Else
            Try
              Dim bitMap As Bitmap
              ' The whole image is decoded just to count its frames. Any decode failure counts as
              ' single-page.
              bitMap = GetBITMAP()
              Dim fd As FrameDimension = New FrameDimension(bitMap.FrameDimensionsList(0))
              Dim FrameNum As Integer = bitMap.GetFrameCount(fd)
              bitMap.Dispose()
              Return (FrameNum > 1)
            Catch ex As Exception
              Return False
            End Try

          End If
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property CanSave() As Boolean
    Get
      ' Master sheets, web documents and web eforms are never saveable. An image is saveable
      ' unless its loaded content has more than one frame.
      If IsMasterSheet Or IsWeb Or IsWebEform Then
        Return False
      ElseIf IsImage Then
        If BinaryData Is Nothing Then
          Return True
        Else
          If IsMultipageImage Then
            Return False
          Else
            Return True
          End If
        End If
      End If
      Return True
    End Get
  End Property

  Public ReadOnly Property IsMasterSheet() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "MSHEET"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property SupportsAnnotations() As Boolean
    Get
      Return (IsImage Or IsText)
    End Get
  End Property

  Public ReadOnly Property IsText() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "TXT"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsExternalDocument() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "EXTERNALDOC"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsOverlay() As Boolean
    Get
      If IsText Then
        Try
          Dim oBus As Business.Standard = Nothing
          oBus = Me.FindParent(FBEnumerations.ObjectType.Business)
          ' Without a business parent the result is False.
          If Not oBus Is Nothing Then

            Dim c As New OverlayCollection()
            c.Filter.DocumentID = Me.DocumentID
            ' The cache is off, so each read of this property queries the overlays again.
            c.Filter.Cache = False
            oBus.GetCollection(c)

            If c.Count > 0 Then
              Return True
            Else
              Return False
            End If
          End If
        Catch ex As Exception
          Return False
        End Try
      End If
      Return False
    End Get
  End Property

  Public ReadOnly Property IsMultimedia() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "WMV", "ASX", "WSX", "MPEG", "WMA", "MP3", "WAV"
          Return True

      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsOLE() As Boolean
    Get
      Dim arrOLE As ArrayList
      Try
        ' Registration errors are ignored, and the list below is built from whatever the registry
        ' already holds.
        FBFunctions.SetupOLE()
      Catch ex As Exception

      End Try

      'Create the List of OLE exensions allowed by this computer
      arrOLE = New ArrayList
      Try
        Dim arrExt() As String
        Dim j As Long
        ' The value names under this HKCU key are the allowed extensions, and a missing key leaves
        ' the list empty. The match against Extension is case-sensitive and Extension is
        ' upper-case, so the names only match when stored in upper case.
        Using oleKey As RegistryKey = Registry.CurrentUser.OpenSubKey(
          "Software\JalneVan\OLETypes")
          arrExt = oleKey.GetValueNames
        End Using
        For j = 0 To arrExt.Length - 1
          arrOLE.Add(arrExt(j))
        Next
      Catch ex As Exception

      End Try

      Try
        Return (arrOLE.Contains(Me.Extension))
      Catch ex As Exception
        Return False
      End Try
    End Get
  End Property

  Public ReadOnly Property IsWeb() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "HTM", "HTML", "MHT"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsTIFF() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "TIF", "TIFF"
          Return True
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsWebEform() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "HTM", "HTML", "MHT", "XML"
          ' Any non-zero EformID counts here, whereas IsNonWebEform requires a positive one.
          If m_EformID <> 0 Then
            Return True
          Else
            Return False
          End If
      End Select
      Return False
    End Get
  End Property

  Public ReadOnly Property IsNewDocument() As Boolean
    Get
      ' A document is new when it has no ID and no recorded size. LoadFromDisk then reads images
      ' through the image utility.
      If Me.DocumentID = 0 AndAlso Me.DocumentSize = 0 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property ExternalDocuments() As ExternalDocumentsCollection
    Get
      Return m_ExternalDocuments
    End Get
    Set(ByVal Value As ExternalDocumentsCollection)
      m_ExternalDocuments = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property Annotations() As AnnotationCollection
    Get
      Return m_Annotations
    End Get
    Set(ByVal Value As AnnotationCollection)
      m_Annotations = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property Comments() As DocumentCommentCollection
    Get
      Return m_DocumentComments
    End Get
    Set(ByVal Value As DocumentCommentCollection)
      m_DocumentComments = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property DocumentRels() As DocumentRelCollection
    Get
      Return m_DocumentRels
    End Get
    Set(ByVal Value As DocumentRelCollection)
      m_DocumentRels = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property DocumentSecs() As DocumentSecCollection
    Get
      Return m_DocumentSecs
    End Get
    Set(ByVal Value As DocumentSecCollection)
      m_DocumentSecs = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property DocumentSigs() As DocumentSigCollection
    Get
      Return m_DocumentSigs
    End Get
    Set(ByVal Value As DocumentSigCollection)
      m_DocumentSigs = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
   Public Property DocSet() As DocumentCollection
    Get
      Return m_DocSet
    End Get
    Set(ByVal Value As DocumentCollection)
      m_DocSet = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property EformData() As EformDataCollection
    Get
      Return m_EformData
    End Get
    Set(ByVal Value As EformDataCollection)
      m_EformData = Value
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property EformDetails() As EformDetailCollection
    Get
      Return m_EformDetails
    End Get
    Set(ByVal Value As EformDetailCollection)
      m_EformDetails = Value
    End Set
  End Property

  Public Property Words() As WordCollection
    Get
      Return m_Words
    End Get
    Set(ByVal Value As WordCollection)
      m_Words = Value
    End Set
  End Property

  Public Property RemoteID() As Long
    Get
      Return m_RemoteID
    End Get
    Set(ByVal Value As Long)
      m_RemoteID = Value
    End Set
  End Property

  Public Property SaveStyle() As FBEnumerations.DocumentSaveStyle
    Get
      Return m_SaveStyle
    End Get
    Set(ByVal value As FBEnumerations.DocumentSaveStyle)
      m_SaveStyle = value
    End Set
  End Property

  Public Property ChunkSize() As Integer
    Get
      Return m_ChunkSize
    End Get
    Set(ByVal Value As Integer)
      m_ChunkSize = Value
    End Set
  End Property

  Public ReadOnly Property ProgressPercentage() As Integer
    Get
      Return m_ProgressPercentage
    End Get
  End Property

  Public ReadOnly Property ProgressState() As String
    Get
      Return m_ProgressState
    End Get
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property Settings() As SettingCollection
    Get
      Return m_settings
    End Get
    Set(ByVal Value As SettingCollection)
      m_settings = Value
    End Set
  End Property

  Public Property PageImages() As PageCollection
    Get
      Return m_PageImages
    End Get
    Set(ByVal Value As PageCollection)
      m_PageImages = Value
    End Set
  End Property

  Public Property StreamingMode() As Boolean
    Get
      Return m_UseStream
    End Get
    Set(ByVal Value As Boolean)
      m_UseStream = Value
    End Set
  End Property

  Public Property PhysicalLocation() As String
    Get
      Return m_PhysicalLocation
    End Get
    Set(ByVal value As String)
      m_PhysicalLocation = value
    End Set
  End Property

  Public Property RoutePaths() As RoutePathCollection
    Get
      Return m_RoutePaths
    End Get
    Set(ByVal Value As RoutePathCollection)
      m_RoutePaths = Value
    End Set
  End Property

#Region " For DB Archiv "

  Public Property IsRecordDeclared() As Integer
    Get
      Return m_IsRecordDeclared
    End Get
    Set(ByVal Value As Integer)
      m_IsRecordDeclared = Value
    End Set
  End Property

#End Region

  Public ReadOnly Property IsNonWebEform() As Boolean
    Get
      Select Case m_Extension.ToUpper.Trim
        Case "DOC", "DOCX", "DOT", "DOTX", "DOCM", "XLS", "XLSX", "PDF"
          If m_EformID > 0 Then
            Return True
          Else
            Return False
          End If
      End Select
      Return False
    End Get
  End Property

#Region " For Document Search In Solr Search Result "

  Public Property SubDividerID As Long
    Get
      Return _subDividerId
    End Get
    Set(value As Long)
      _subDividerId = value
    End Set
  End Property

  Public Property SubDividerName As String
    Get
      Return _subDividerName
    End Get
    Set(value As String)
      _subDividerName = value
    End Set
  End Property

  Public Property IsDocumentFound As Boolean
    Get
      Return _mIsDocumentFound
    End Get
    Set(value As Boolean)
      _mIsDocumentFound = value
    End Set
  End Property

  Public Property FileInformation As String
    Get
      Return _mFileInformation
    End Get
    Set(value As String)
      _mFileInformation = value
    End Set
  End Property

#End Region

  '''Showing Modified date on document details screen.
  Public Property ModifiedDate() As DateTime
    Get
      Return m_ModifiedDate
    End Get
    Set(ByVal Value As DateTime)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_ModifiedDate = Value
    End Set
  End Property

  '''Modified by name on document details screen
  Public Property ModifiedByID() As Long
    Get
      Return m_ModifiedByID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_ModifiedByID = Value
    End Set
  End Property

#End Region

#Region " Custom WireCollections "

  Friend Overrides Sub WireCollections()

    ' Each collection is wired to this object. RemoveHandler runs before AddHandler so that
    ' calling WireCollections again does not attach Items_ItemAdded twice; removing a handler that
    ' is not attached does nothing. Settings is wired but gets no ItemAdded handler.
    Me.WireCollection(Me.Annotations)
    Me.WireCollection(Me.Comments)
    Me.WireCollection(Me.ExternalDocuments)
    Me.WireCollection(Me.DocumentRels)
    Me.WireCollection(Me.DocumentSecs)
    Me.WireCollection(Me.DocumentSigs)
    Me.WireCollection(Me.EformData)
    Me.WireCollection(Me.EformDetails)
    Me.WireCollection(Me.Words)
    Me.WireCollection(Me.Settings)
    Me.WireCollection(Me.PageImages)
    Me.WireCollection(Me.RoutePaths)
    Me.WireCollection(Me.DocSet)

    RemoveHandler Me.Annotations.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.Comments.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.ExternalDocuments.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.DocumentRels.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.DocumentSecs.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.DocumentSigs.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.EformData.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.EformDetails.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.Words.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.PageImages.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.RoutePaths.ItemAdded, AddressOf Me.Items_ItemAdded
    RemoveHandler Me.DocSet.ItemAdded, AddressOf Me.Items_ItemAdded


    AddHandler Me.Annotations.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.Comments.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.ExternalDocuments.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.DocumentRels.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.DocumentSecs.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.DocumentSigs.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.EformData.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.EformDetails.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.Words.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.PageImages.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.RoutePaths.ItemAdded, AddressOf Me.Items_ItemAdded
    AddHandler Me.DocSet.ItemAdded, AddressOf Me.Items_ItemAdded

    MyBase.WireCollections()

  End Sub


#End Region


#Region "Constructor"

  ''' <summary>
  ''' Default constructor 
  ''' </summary>
  Public Sub New()
    ' DateCreated starts at the current local time, so a new object does not begin with the
    ' sentinel in this field.
    Me.m_DateCreated = DateTime.Now
    Me.m_ObjectType = FBEnumerations.ObjectType.Document

    'NOTES : The Class constructor must only be involved with the setting up of default values 
    'and collections.

    'Collections should be created and the WireCollection method called   
    Me.WireCollections()
  End Sub


#End Region


#Region "Methods"

  '''<code>String function</code>
  ''' <summary>
  ''' Gets String representation of Document object.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function ToString() As String
    ' This falls back to the raw separator, divider and sort order fields, so a $$DATE$$ token is
    ' not expanded. Separator Invoices, divider Tax and sort order 3 give Invoices-Tax-3.
    If Me.m_Name <> String.Empty Then
      Return Me.m_Name
    Else
      Return Me.m_Separator & "-" & Me.m_Divider & "-" & CStr(Me.m_SortOrder)
    End If
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Wrapper method to populate an initialized 'empty' document with BinaryData stored on disk
  ''' Note: This method calls a Business Object (Standard).  If there is no parent business object wired to this object, 
  ''' this object will throw an error.
  ''' </summary>
  ''' <returns></returns>
  Public Function PopulateDocument() As Boolean
    ' Loads the content without annotations and writes a log entry. The three-argument overload
    ' does the work.
    Return Me.PopulateDocument(False)
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Wrapper method to populate an initialized 'empty' document with BinaryData stored on disk
  ''' Note: This method calls a Business Object (Standard).  If there is no parent business object wired to this object, 
  ''' this object will throw an error.
  ''' </summary>
  ''' <param name="populateAnnotations">Indicates whether Annotations should be retrieved.</param>
  ''' <returns></returns>
  Public Function PopulateDocument(ByVal populateAnnotations As Boolean) As Boolean
    Return Me.PopulateDocument(populateAnnotations, False)
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Wrapper method to populate an initialized 'empty' document with BinaryData stored on disk.
  ''' Note: This method calls a Business Object (Standard).  If there is no parent business object wired to this object, 
  ''' this object will throw an error.
  ''' </summary>
  ''' <param name="populateAnnotaions">Indicates whether Annotations should be retrieved.</param>
  ''' <param name="skipLogEntry">Indicates whether a log entry should be written. Used during rendering processes where log entries cant be written.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function PopulateDocument(ByVal populateAnnotaions As Boolean, ByVal skipLogEntry As Boolean) As Boolean

    'First check if BinaryData is Nothing, I we might already have data 
    'clear it from memory if it is not needed.  
    If Not BinaryData Is Nothing AndAlso BinaryData.Length > 0 Then Array.Clear(BinaryData, 0, BinaryData.Length)

    ' With no parent business object, or one without a web URL, nothing is loaded, and BinaryData
    ' keeps the array it had on entry.
    Dim bus As Business.Standard = Nothing
    Try
      Dim databytes() As Byte

      RaiseEvent PopulateProgress(0)

      bus = Me.FindParent(FBEnumerations.ObjectType.Business)
      ' The WebURL text NOT A WEB CONNECTION marks a direct connection, and the whole file is read
      ' from storage with offset 0 and length 0. Any other non-empty WebURL fetches DocumentSize
      ' bytes through the web path. With no parent business object, neither branch loads anything.
      If Not bus Is Nothing AndAlso bus.WebURL.ToUpper.Trim = "NOT A WEB CONNECTION" Then
        'No Web conenction, get direct from disk
        databytes = Me.GetByteData(Me, 0, 0, skipLogEntry)
        RaiseEvent PopulateProgress(100)
        If Not databytes Is Nothing Then Me.BinaryData = databytes
      Else
        If Not bus Is Nothing AndAlso Not String.IsNullOrEmpty(bus.WebURL) Then
          Me.BinaryData = Me.GetByteData(Me, 0, Me.DocumentSize, skipLogEntry)
        End If

      End If

      'Check for Encryption 
      If Me.Encrypted = True Or FBFunctions.IsDataEncrypted(Me.BinaryData) = True Then
        ' Decryption runs when the flag is set or when the content itself is detected as
        ' encrypted, so an Encrypted value of False does not leave ciphertext in BinaryData.
        ' Settings are filled only when they are first needed.
        If Me.Settings.Filled = False Then Me.Settings.Fill()

        Me.BinaryData = FBFunctions.DecryptData( _
          Me.BinaryData, _
          CType(Me.Settings.GetPropertyValue("EncryptionType"), FBEnumerations.EncryptionType), _
          Me.Settings.GetPropertyValue("EncryptionKey"), _
          Me.Settings.GetPropertyValue("EncryptionIV"))

        Me.Encrypted = FBFunctions.IsDataEncrypted(Me.BinaryData)

        ' Content may carry two layers of encryption, and this second pass removes the inner one.
        ' After it, Encrypted reflects whatever the detector still reports. No third pass is made.
        If Me.Encrypted Then

          ' Data is still encrypted, decrypt it once more.
          Me.BinaryData = FBFunctions.DecryptData( _
          Me.BinaryData, _
          CType(Me.Settings.GetPropertyValue("EncryptionType"), FBEnumerations.EncryptionType), _
          Me.Settings.GetPropertyValue("EncryptionKey"), _
          Me.Settings.GetPropertyValue("EncryptionIV"))

          Me.Encrypted = FBFunctions.IsDataEncrypted(Me.BinaryData)

        End If

      End If

      'Trigger the Event as complete
      RaiseEvent PopulateComplete(Me)

      If populateAnnotaions Then
        ' Annotations are keyed by OriginID, so a pointer document with DocPtr set loads the
        ' annotations of the document it points at.
        Me.Annotations.Filter.DocumentID = Me.OriginID
        Me.Annotations.Fill()
      End If

      Return True
    Catch ex As Exception
      ' Progress is reset to 0 before the wrapped error is thrown, so listeners are not left
      ' showing a partial value.
      RaiseEvent PopulateProgress(0)
      'Throw a System Level error if necessary 
      Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, bus)
    End Try

  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' Updates the Page count for the document based on the type of document.  
  ''' </summary>
  ''' <returns>Long value; zero unless the page count could not be computed.</returns>
  Public Function UpdatePageCount() As Long
    Try
      If Not IsNothing(Me.BinaryData) AndAlso Me.BinaryData.Length > 0 Then
        Select Case Me.Extension.ToUpper
          Case "PDF"
            ' The license is applied from the embedded resource on every call, before the document
            ' is opened. Without it, the library runs unlicensed.
            Using data As New MemoryStream(My.Resources.Aspose_Total)
              Dim license As New Aspose.Pdf.License()
              license.SetLicense(data)

              Using sr As New Aspose.Pdf.Document(New MemoryStream(Me.BinaryData))
                ' read data
                Me.Pages = sr.Pages.Count
              End Using
            End Using

          Case "DOC", "DOCX"
            Dim license As New Aspose.Words.License

            Using data As New MemoryStream(My.Resources.Aspose_Total)
              Dim data2 As New MemoryStream(Me.BinaryData)
              license.SetLicense(data)
              Dim doc As Aspose.Words.Document = New Aspose.Words.Document(data2)

              Me.Pages = doc.PageCount

            End Using

          Case "TIF", "TIFF"
            Dim iImage As Image
            Dim FrameNum As Integer
            Dim fd As FrameDimension
            iImage = FBImageUtility.GetImage(Me.BinaryData)
            ' The frame count along the first frame dimension is the page count; a 12-frame TIFF
            ' sets Pages to 12. Any parsing failure in this method is swallowed and leaves Pages
            ' unchanged. With no content, Pages also keeps its old value.
            fd = New FrameDimension(iImage.FrameDimensionsList(0))
            FrameNum = iImage.GetFrameCount(fd)
            Me.Pages = FrameNum
            Exit Select
          Case Else
            Me.Pages = 1
            Exit Select
        End Select
      End If
    Catch
      If Not Me.Pages > 0 Then Return If(Me.Pages = 1, True, False)
    End Try
  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' This method saves a document and then populates the binary data, annotations, and
  ''' rendered page images if configured.  This method also create the document id barcode. 
  ''' This method is thread safe.  To access this method asynchronously you must pass a WaitHande 
  ''' array in the state object variable array. Three (3) Manual Reset Events should be passed in 
  ''' the array. 
  ''' </summary>
  ''' <param name="EventObject">Parameter 1 is required to be a ManualResetEvent</param>
  ''' <returns>a Long value representing a new DocumentID</returns>
  ''' <remarks></remarks>
  Public Function SaveAsync(ByVal EventObject As Object) As Long

    'Next lets check some required file properties 
    If Not Me.BinaryData Is Nothing Then Me.DocumentSize = Me.BinaryData.Length
    ' 1990/01/01 is the unset sentinel for dates, and the save replaces it with the current local
    ' time.
    If Me.DateCreated = CDate("1990/01/01") Then Me.DateCreated = DateTime.Now
    If Me.UserCreated = 0 Then
      'Attempt to get a business object and the user from there 
      Dim bus As JalneVan.Business.BaseBusiness
      bus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
      ' UserCreated stays 0 when no business parent is found. The same applies to UserFiled below.
      If Not bus Is Nothing Then Me.UserCreated = bus.LoggedInUser.UserID
    End If
    If Me.DateFiled = CDate("1990/01/01") Then Me.DateFiled = DateTime.Now
    If Me.UserFiled = 0 Then
      'Attempt to get a business object and the user from there 
      Dim bus As JalneVan.Business.BaseBusiness
      bus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
      If Not bus Is Nothing Then Me.UserFiled = bus.LoggedInUser.UserID
    End If

    'If this document is attached to a file the make sure that the project relationship is zero
    If Me.m_FileID <> 0 Then Me.m_RelProjectID = 0

    'If the document has new content then mark it as not cleaned
    If Not Me.BinaryData Is Nothing AndAlso Me.BinaryData.Length > 0 Then Me.m_Cleaned = False
    'Now save the document
    ' -- Get Access to the Binary Data and store in temp array
    ' -- Clear out the Binary Data from memory
    ' -- Save the Document
    ' -- Put the Document back in memory
    Dim tempBinary() As Byte = Me.BinaryData
    ' The bytes are detached while the base record is saved and put back right after. The base
    ' save therefore writes only metadata, and the content goes out afterwards through
    ' UploadBinaryData in chunks. DocumentSize was taken from the bytes above, before they were
    ' detached.
    Me.BinaryData = Nothing
    Dim id As Long = MyBase.Save()
    Me.BinaryData = tempBinary

    'Update the page count before pushing out 
    Me.UpdatePageCount()

    'Push out the BinaryData 
    Me.UploadBinaryData(Me)


    ' EventObject must be an array whose first item is a ManualResetEvent. It is signalled only
    ' after both the metadata save and the upload have returned; if either throws, it is not
    ' signalled.
    If Not EventObject Is Nothing Then CType(EventObject(0), ManualResetEvent).Set()

  End Function

  '''<code>Procedure</code>
  ''' <summary>
  ''' This method populates an initialized 'empty' document with BinaryData stored on disk
  ''' This method is thread safe.  To access this method asynchronously you must pass a WaitHande 
  ''' array object that contains one (1) WaitHandle as the single item in the array. 
  ''' Note: This method calls a Business Object (Standard).  If there is no parent business object wired to this object, 
  ''' this object will throw an error.
  ''' </summary>
  ''' <param name="EventObject">
  ''' a WaitHandl enum value set to false at startup (not signaled) used to terminate the thread if the 
  ''' caller no longer needs attention of this thread, else this thread will block waiting for the EndWait method to 
  ''' be set or reseted
  ''' </param>   
  ''' <remarks></remarks>
  Public Sub PopulateDocumentAsync(Optional ByVal EventObject As Object = Nothing)
    Dim dtd As New DataTransferDownload

    'if we are calling repopulate, make sure to clear the annotations collection
    If Not Me.BinaryData Is Nothing Then Array.Clear(Me.BinaryData, 0, Me.BinaryData.Length)
    ' Annotations are cleared so that a repopulate does not keep the previous set.
    ' DTD_RunworkerCompleted fills them again once the download completes.
    Me.Annotations.Clear()

    'Configure Datatransfer 
    If Me.ChunkSize > 0 Then
      ' ChunkSize is in kilobytes, so the default 256 gives 262144-byte chunks. A zero or negative
      ' ChunkSize falls back to the same 262144 bytes.
      dtd.ChunkSize = Me.ChunkSize * 1024
    Else : dtd.ChunkSize = 262144
    End If
    dtd.Document = Me
    AddHandler dtd.ProgressChanged, AddressOf DTU_ProgressChange
    AddHandler dtd.RunWorkerCompleted, AddressOf DTD_RunworkerCompleted
    RaiseEvent PopulateProgress(0)
    dtd.RunWorkerSync(New System.ComponentModel.DoWorkEventArgs(0))

    ' EventObject must be an array whose first item is a ManualResetEvent. It is signalled after
    ' the transfer call returns, and not at all if the transfer throws.
    If Not EventObject Is Nothing Then CType(EventObject(0), ManualResetEvent).Set()

  End Sub

  ''' <summary>
  ''' This pushes Doc's BinaryData to storage in chunks, sized the same way as the download:
  ''' ChunkSize kilobytes, or 262144 bytes when ChunkSize is not positive.
  ''' </summary>
  Private Sub UploadBinaryData(ByVal Doc As Document)

    Dim dtu As New DataTransferUpload
    If Me.ChunkSize > 0 Then
      dtu.ChunkSize = Me.ChunkSize * 1024
    Else : dtu.ChunkSize = 262144
    End If
    dtu.Document = Doc

    AddHandler dtu.ProgressChanged, AddressOf DTU_ProgressChange
    AddHandler dtu.RunWorkerCompleted, AddressOf DTU_RunworkerCompleted

    dtu.RunWorkerSync(New System.ComponentModel.DoWorkEventArgs(0))
  End Sub

  ''' <summary>
  ''' A shared progress handler for uploads and downloads. The last percentage and state text are
  ''' kept so ProgressPercentage and ProgressState can be polled between events.
  ''' </summary>
  Private Sub DTU_ProgressChange(ByVal sender As Object, _
    ByVal e As System.ComponentModel.ProgressChangedEventArgs)

    m_ProgressPercentage = e.ProgressPercentage
    m_ProgressState = CStr(e.UserState)
    'Trigger the event to the caller
    RaiseEvent AsyncProgress(Me, e.ProgressPercentage)

  End Sub

  ''' <summary>
  ''' DocumentSaved is raised here whatever the outcome of the upload, whether it succeeded, failed
  ''' or was cancelled.
  ''' </summary>
  Private Sub DTU_RunworkerCompleted(ByVal sender As Object, _
    ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
    If e.Error Is Nothing Then

    ElseIf e.Cancelled Then

    End If
    RaiseEvent DocumentSaved(Me)
  End Sub

  Private Sub DTD_RunworkerCompleted(ByVal sender As Object, _
    ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

    ' A failed download throws here. The annotation fill and rendition steps below therefore run
    ' only after a successful transfer.
    If e.Error Is Nothing Then
      'Trigger the event to progress complete 
      RaiseEvent PopulateProgress(100)
    Else
      'Trigger the event to progress complete to zero 
      RaiseEvent PopulateProgress(0)
      'Throw a System Level error if necessary 
      Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, e.Error)

    End If

    Try
      '11-26-2008 Updated in version 4.95 - Annotations were
      'never autoloaded for non-imaging documents after retrieval 
      'like documents passes through sync layer 
      Me.Annotations.Filter.DocumentID = Me.OriginID
      Me.Annotations.Fill()

    Catch ex As Exception

    End Try

    Try
      Dim oProj As Project
      oProj = CType(Me.FindParent(FBEnumerations.ObjectType.Project), Project)
      ' Page renditions are created at download time only when two conditions hold: the project
      ' asks for rendering on upload, and no stored page images exist yet.
      If Not oProj Is Nothing AndAlso oProj.RenditionPerformed = FBEnumerations.RenditionPerformed.OnUpload Then
        Me.PageImages.Fill()
        If Me.PageImages.Count = 0 Then
          ' A maximum dimension of 20 or less is replaced with 800. The new value is written into
          ' the project object itself, not just used locally.
          If Not oProj.RenditionMaximumDimension > 20 Then oProj.RenditionMaximumDimension = 800 ' Consider less value as specified in Rendition Maximum Dimension on project screen
          Select Case oProj.RenditionAction
            Case FBEnumerations.RenditionAction.FirstPageOnly
              Me.RenderFirstPage(Rendition.RenditionFormatType.Jpeg)
            Case FBEnumerations.RenditionAction.AllPages
              Me.RenderAllPages(Rendition.RenditionFormatType.Jpeg)
          End Select
          ' New page images carry the Add sync flag and are written by this Sync. Any failure in
          ' this block is swallowed, so a rendition problem does not fail the download.
          Me.PageImages.Sync()
        End If
      End If
    Catch ex As Exception
    End Try


  End Sub

  '''<code>Function</code>
  ''' <summary>
  ''' This method saves the Document, but overrides the System.Save method to 
  ''' create a document barccode and update paga count information 
  ''' </summary>
  ''' <returns>returns a long value containing the new DocumentID</returns>
  Public Overrides Function Save() As Long
    'Update the page count before pushing out 
    Me.UpdatePageCount()
    'Save the Document Object !! 
    'Analysis disable once ValueAssignedIsNeverUsedValidator
    Dim ret As Long = MyBase.Save()
    ' Pages is recomputed from BinaryData before the base save, so the stored page count matches
    ' the content; with no bytes loaded it keeps its old value. DocumentSaved is raised only after
    ' the base save returns without throwing.
    RaiseEvent DocumentSaved(Me)
    Return ret
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This Method allows the user to determine if the binary data should be saved or not.
  ''' This method overloads the base Save(), but differs such that if you do not save the 
  ''' document binary, you must make sure that the document properties are set correctly.
  ''' </summary>
  ''' <param name="SaveBinaryData">Indicates whether to save the	Document's BinaryData or not.</param>
  ''' <returns>Returns the primary key of the entity created or the number of affected records for an update 
  ''' or zero (o) if an error occured during a create operation.</returns>
  ''' <remarks></remarks>
  Public Overridable Overloads Function Save(ByVal SaveBinaryData As Boolean) As Long

    ' When SaveBinaryData is True this is the plain Save, and the content stays attached for the
    ' base save.
    If SaveBinaryData Then
      Return Me.Save()
    Else
      'Next lets check some required file properties 
      If Not Me.BinaryData Is Nothing Then
        Me.DocumentSize = Me.BinaryData.Length
        Me.UpdatePageCount()
      End If
      'Now save the document
      ' -- Get Access to the Binary Data and store in temp array
      ' -- Clear out the Binary Data from memory
      ' -- Save the Document
      ' -- Put the Document back in memory
      Dim detachedData As Byte() = Me.BinaryData

      ' The content is detached so the Save call below writes metadata only. The Finally block
      ' puts the same array back even when the save throws. UpdatePageCount had to run above,
      ' while the bytes were still attached: inside Save it finds no content and leaves Pages as
      ' it is.
      Me.BinaryData = Nothing

      Dim id As Long = 0

      Try

        ' This goes through the overridable Save(), which calls UpdatePageCount again. With
        ' BinaryData now Nothing, that second call changes nothing.
        id = Me.Save()

      Catch ex As Exception
        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
      Finally
        Me.BinaryData = detachedData
      End Try
      Return id
    End If
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This Method allows the user to determine if the binary data should be saved or not.
  ''' This method overloads the base Save(), but differs such that if you do not save the 
  ''' document binary, you must make sure that the document properties are set correctly.
  ''' </summary>
  ''' <param name="SaveBinaryData">Indicates whether to save the	Document's BinaryData or not.</param>
  ''' <param name="SaveStyle">Indicates the Save Style to use when attempting to save the BinaryData.</param>
  ''' <returns>Returns the primary key of the entity created or the number of affected records for an update 
  ''' or zero (o) if an error occured during a create operation.</returns>
  ''' <remarks></remarks>
  Public Overloads Function Save(ByVal SaveBinaryData As Boolean, _
      ByVal SaveStyle As FBEnumerations.DocumentSaveStyle) As Long
    ' SaveStyle is stored on the object and stays in effect for later saves until it is changed
    ' again.
    Me.SaveStyle = SaveStyle
    Return Me.Save(SaveBinaryData)
  End Function


  Public Function SaveNotes() As Long
    'Sets a flag that the document is only updating the notes 
    Me.m_SaveNotesOnly = True
    ' The notes-only flag is cleared on both the success path and the failure path, so it is not
    ' carried into a later save. SaveStyle remains SkipRevision after this call.
    Dim l As Long = -1
    Try
      l = Me.Save(False, FBEnumerations.DocumentSaveStyle.SkipRevision)
    Catch ex As Exception
      Me.m_SaveNotesOnly = False
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
    End Try
    Me.m_SaveNotesOnly = False
    Return (l)
  End Function

  '''<code>Disk Method</code>
  ''' <summary>
  ''' This method saves the document's binary data to the specified disk path
  ''' </summary>
  ''' <param name="outPath">Path to save the binary data to</param>
  ''' <returns>Boolean indicator of success or throws error</returns>
  Public Function SaveToDisk(ByVal outPath As String) As Boolean

    ' Content is loaded on demand. If it is still missing after the load, the write is refused
    ' instead of creating an empty file.
    If Me.BinaryData Is Nothing Then
      Me.PopulateDocument(False)
      If Me.BinaryData Is Nothing Then
        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document has no binary data"))
      End If
    End If

    Try
      '' IO to save binary data 
      Dim disk As New FBIO.Disk
      Dim bus As Business.BaseBusiness = Nothing
      Try
        bus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
      Catch
      End Try

      ' With AD enabled, the write runs under the process identity. Impersonate(IntPtr.Zero)
      ' reverts any thread impersonation, and disposing the context at the end of the block
      ' restores it.
      If Not IsNothing(bus) AndAlso bus.IsADEnabled Then
        Using System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
          disk.PutData(outPath, Me.BinaryData, 0)
        End Using
      Else
        disk.PutData(outPath, Me.BinaryData, 0)
      End If
      Return True

    Catch ex As Exception
      Throw New FBException(FBEnumerations.ErrorCodes.Document_Save_Error, ex)
    End Try

  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This method saves the document's binary data to a temporary location
  ''' </summary>
  ''' <returns>string - path to save the binary data to</returns>
  Public Function SaveToDisk() As String

    'Determine temp path 
    Dim tmp As String = System.IO.Path.GetTempFileName & "." & IIf(Me.IsMasterSheet, "htm", Me.m_Extension)
    'Save the Document to Disk 
    Me.SaveToDisk(tmp)
    ' The returned path is the temp file name with the document extension appended, for example
    ' tmpA1B2.tmp.PDF. Master sheets get htm instead.
    Return tmp
  End Function

  '''<code>Disk Method</code>
  ''' <summary>
  ''' This method loads the Document's BinaryData from a disk location
  ''' </summary>
  ''' <param name="inPath">A String type containing the Path to the file to load.</param>
  ''' <param name="CheckJPEG">A boolean type indicating whether to check if the image is a JPEG 
  ''' and set to true if uncertain or unknown.</param>
  ''' <returns>Returns a True or False value indicating success or failure.</returns>
  ''' <remarks></remarks>
  Public Function LoadFromDisk(ByVal inPath As String, Optional ByVal CheckJPEG As Boolean = True) As Boolean
    ' An empty path returns False. A path whose file does not exist throws
    ' Document_Does_Not_Exist.
    If inPath = String.Empty Then Return False
    Dim ext As String = String.Empty
    Try
      ' The extension is taken from the path, upper-cased and without the dot, so C:\in\scan.tif
      ' gives TIF. It is used only when the disk reader reports no extension of its own.
      ext = System.IO.Path.GetExtension(inPath).ToUpper.Trim.Replace(".", String.Empty)

    Catch ex As Exception
      Throw New NonLoggableException("Error in File Path when Loading from disk", ex)
    End Try

    If My.Computer.FileSystem.FileExists(inPath) = False Then
      Throw New FBException(FBEnumerations.ErrorCodes.Document_Does_Not_Exist, New Exception("This document does not exist."))
    End If

    Dim bus As Business.BaseBusiness = Nothing

    Try
      Dim disk As New FBIO.Disk
      Try
        bus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
      Catch ex As Exception

      End Try

      'need to check extension, pull out if existing for a new file here
      If CheckJPEG Then
        If Not bus Is Nothing AndAlso bus.IsADEnabled Then
          ' This read runs under the process identity, as the write in SaveToDisk does.
          Using System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
            ' New documents and JPEG-compressed TIFFs are read through the image utility. All
            ' other files are read byte for byte.
            If Me.IsNewDocument OrElse FBImageUtility.IsJpegEncodedTIFF(inPath) Then
              Me.BinaryData = FBImageUtility.GetBinaryData(inPath)
            Else
              Me.BinaryData = disk.GetData(inPath)
            End If
          End Using
        Else
          If Me.IsNewDocument OrElse FBImageUtility.IsJpegEncodedTIFF(inPath) Then
            Me.BinaryData = FBImageUtility.GetBinaryData(inPath)
          Else
            Me.BinaryData = disk.GetData(inPath)
          End If
        End If
      Else
        If Not bus Is Nothing AndAlso bus.IsADEnabled Then
          Using System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
            Me.BinaryData = disk.GetData(inPath)
          End Using
        Else
          Me.BinaryData = disk.GetData(inPath)
        End If
      End If


      ' improvement for storing large files 
      If Not Me.BinaryData Is Nothing Then
        Me.DocumentSize = Me.BinaryData.Length
      Else
        Me.DocumentSize = 0
      End If
      ' The path is set through the field, so unlike the Path setter it does not re-parse the
      ' extension. The extension is taken from the disk reader just below.
      Me.m_Path = inPath
      ' This is improvement of Disk.Extension. Making it compatible with Web query
      Me.m_Extension = IIf(String.IsNullOrEmpty(disk.Extension), ext.ToUpper().Trim(), disk.Extension)
      Return (True)
    Catch ex As Exception
      Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, bus)
    End Try

  End Function

  '''<code>Disk Method</code>
  ''' <summary>
  ''' This method loads the Document's BinaryData from a URL
  ''' </summary>
  ''' <param name="inURL">Specifies the URL from which to make web request 
  ''' to load the document's BinaryData from.
  ''' </param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function LoadFromURL(ByVal inURL As String) As Boolean

    Try

      Dim web As New FBIO.Web
      Me.BinaryData = web.GetData(inURL)
      ' An extension that is already set is kept. Only an empty one is taken from the web
      ' response.
      If m_Extension = String.Empty Then Me.m_Extension = web.Extension

      Return (True)
    Catch ex As Exception
      Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Load_Error, ex)
    End Try

  End Function

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Restores a document from the Recycle 
  ''' </summary>
  ''' <returns>a Long value representing the new DocumentID</returns>
  ''' <remarks></remarks>
  Public Function Restore() As Long
    Dim result As Long = 0
    ' Only recycled documents are restored. Any other status returns 0 without saving.
    If Me.Status = FBEnumerations.DocumentStatus.Recycled Then

      ' A filed document returns to Active, or to Revision when it is a revision of another
      ' document. An unfiled one goes back to Unindexed.
      If Me.FileID > 0 Then
        If m_RevDocumentID = 0 Then
          m_Status = FBEnumerations.DocumentStatus.Active
        Else
          m_Status = FBEnumerations.DocumentStatus.Revision
        End If
      Else
        m_Status = FBEnumerations.DocumentStatus.Unindexed
      End If

      Me.m_SaveStyle = FBEnumerations.DocumentSaveStyle.DocumentBeingRestored
      result = Me.Save()
      ' Save returns 0 on failure, in which case the in-memory status is put back to Recycled.
      ' SaveStyle stays DocumentBeingRestored afterwards.
      If result = 0 Then m_Status = FBEnumerations.DocumentStatus.Recycled
    End If

    Return result
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Allows the user to get a bitmap of the document in its current form.
  ''' </summary>
  ''' <returns>Document Bitmap as a System.Drawing.Bitmap type</returns>
  ''' <remarks></remarks>
  Public Function GetBITMAP() As Bitmap
    Return GetBITMAP(False)
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This method gets a document as a Bitmap image
  ''' </summary>
  ''' <param name="includeAnnotations">Should annotations be included in the rendering process.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetBITMAP(ByVal includeAnnotations As Boolean) As Bitmap
    Return GetBITMAP(includeAnnotations, False)
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This method gets a document as a Bitmap image
  ''' </summary>
  ''' <param name="includeAnnotations">Should annotations be included in the rendering process.</param>
  ''' <param name="forBurnIn">Should only annotations of type = burnin be applied to the bitmap.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetBITMAP(ByVal includeAnnotations As Boolean, ByVal forBurnIn As Boolean) As Bitmap
    Return GetBITMAP(includeAnnotations, forBurnIn, {})
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This method gets a document as a Bitmap image
  ''' </summary>
  ''' <param name="includeAnnotations">Indicates whether to include annotations in the rendering process.</param>
  ''' <param name="forBurnIn">Should only annotations of type = burnin be applied to the bitmap.</param>
  ''' <param name="includedAnnotations">The included only specified annotations.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetBITMAP(ByVal includeAnnotations As Boolean, _
  ByVal forBurnIn As Boolean, _
  ByVal includedAnnotations() As Long) As Bitmap
    Return GetBITMAP(includeAnnotations, _
    forBurnIn, _
    includedAnnotations, _
    1)
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' This method gets a document as a Bitmap image
  ''' </summary>
  ''' <param name="includeAnnotations">Indicates whether to include annotations in the rendering process.</param>
  ''' <param name="forBurnIn">Should only annotations of type = burnin be applied to the bitmap.</param>
  ''' <param name="includedAnnotations">The included only specified annotations.</param>''' 
  ''' <param name="factor">adjustment for indicating the source render resolution.</param>
  ''' <returns>a bitmap image rendering of the document</returns>
  ''' <remarks></remarks>
  Public Function GetBITMAP(ByVal includeAnnotations As Boolean, _
  ByVal forBurnIn As Boolean, _
  ByVal includedAnnotations() As Long, _
  ByVal factor As Single) As Bitmap
    ' Only image and text documents produce a bitmap. Every other type returns Nothing.
    If Me.IsImage Then

      Dim img As Bitmap = Nothing
      Try
        ' Content is loaded on demand, with the log entry skipped.
        If Me.BinaryData Is Nothing Then Me.PopulateDocument(includeAnnotations, True)

        ' GDI+ needs the source stream to stay open for the bitmap's lifetime, so this stream is
        ' not closed here.
        Dim ms As New System.IO.MemoryStream(Me.BinaryData.Length)
        ms.Write(Me.BinaryData, 0, Me.BinaryData.Length)
        img = New System.Drawing.Bitmap(ms)
      Catch bitEx As Exception
        ' If GDI+ cannot decode the data, TIFFs get a second attempt through the image utility.
        ' Other formats then return Nothing.
        If Me.IsTIFF Then
          img = FBImageUtility.GetBitmap(Me.BinaryData)
        End If
      End Try
      If Not img Is Nothing AndAlso includeAnnotations And Me.Annotations.Count > 0 Then
        Dim fd As New FrameDimension(img.FrameDimensionsList(0))
        ' Slot 0 is left empty and pages fill slots 1 to n. For example, a 3-frame TIFF gives
        ' tif(1) to tif(3).
        Dim tif(0) As Bitmap
        Dim idx As Integer

        Dim FrameNum As Integer = img.GetFrameCount(fd)

        For idx = 0 To FrameNum - 1
          img.SelectActiveFrame(fd, idx)
          Dim newimg As Bitmap = New Bitmap(img.Width, img.Height)
          Dim col As New AnnotationCollection()
          ' Alteration to allow centralized print processing of annotations
          'Analysis disable once UseForEachAutoPropertyValidator
          For Each anno As Annotation In Me.Annotations
            ' Page numbers are 1-based, and sticky notes are never burned in. Only annotations
            ' whose IDs appear in includedAnnotations are drawn. The shorter overloads pass an
            ' empty array, so through them no annotation passes this filter.
            If anno.Page = (idx + 1) _
                AndAlso Not anno.Type.Equals(FBEnumerations.AnnoType.Sticky) _
                AndAlso (includedAnnotations.Contains(anno.AnnotationID)) Then
              col.Add(anno, False)
            End If
          Next
          Dim g As Graphics = Graphics.FromImage(newimg)
          g.DrawImage(img, 0, 0, img.Width, img.Height)
          ' factor scales the annotation geometry to the source render resolution. The shorter
          ' overloads pass 1.
          FBImaging.DrawAnnotations(g, col, factor)
          g.Dispose()
          ReDim Preserve tif(UBound(tif) + 1)
          tif(UBound(tif)) = newimg
        Next

        ' A TIFF comes back as a multi-page TIFF of all annotated frames. Any other image type
        ' returns only the first annotated page.
        If Me.m_Extension.ToUpper.Trim = "TIF" OrElse Me.m_Extension.ToUpper.Trim = "TIFF" Then
          Return FBFunctions.SaveToMultiPageTIFF(tif)
        Else 'Jpeg Only has 1 page, and the first image is just a default 
          Return tif(1)
        End If
      End If
      Return img

    ElseIf Me.IsText Then
      'New overlay overload, default parameterless constructor 
      Dim O As New Overlay()

      Dim TextImage As Bitmap = Nothing

      'We have a text file, and it has an overlay 
      Dim oc As New OverlayCollection
      oc.Filter.DocumentID = Me.DocumentID
      Me.GetCollection(oc)

      If oc.Count > 0 Then
        'and there is at least one overlay
        O = oc(0)
        'check the overlay BD, and if nothing in it, get it
        If O.BinaryData Is Nothing Then O.PopulateOverlay()
        If Me.BinaryData Is Nothing Then PopulateDocument(includeAnnotations)

        ' ASCII decoding turns every byte above 127 into '?', so non-ASCII characters in the text
        ' are not drawn as stored.
        Dim enc As New System.Text.ASCIIEncoding
        Dim Txt As String = enc.GetString(Me.BinaryData)
        Dim bm As Bitmap
        ' An oovl overlay renders the text itself. Any other overlay is used as a background, with
        ' the text rendered separately and drawn on top; white is made transparent so the overlay
        ' shows through.
        If O.Extension.ToLower = "oovl" Then
          bm = New Bitmap(O.GetBITMAP(Txt))
        Else
          TextImage = FBImaging.GetTextBitmap(O, Txt)
          TextImage.MakeTransparent(Color.White)
          bm = New Bitmap(O.GetBITMAP(""))

        End If

        Dim tif(0) As Bitmap
        Dim idx As Integer

        ' DImension is one on multipage TIFF sent for print, so Instead taking this we get extended to all pages
        Dim fd As New FrameDimension(bm.FrameDimensionsList(0))

        Dim FrameNum As Integer = bm.GetFrameCount(fd)

        For idx = 0 To FrameNum - 1
          bm.SelectActiveFrame(fd, idx)
          ' New Bitmap(bm) copies only the active frame, which gives one output page per overlay
          ' frame.
          Dim newimg As Bitmap = New Bitmap(bm)
          Dim g As Graphics = Graphics.FromImage(newimg)
          If Not bm Is Nothing AndAlso includeAnnotations And Me.Annotations.Count > 0 Then
            Dim col As New AnnotationCollection()
            'Analysis disable once UseForEachAutoPropertyValidator
            For Each anno As Annotation In Me.Annotations
              If anno.Page = (idx + 1) Then
                col.Add(anno, False)
              End If
            Next

            g.DrawImage(bm, 0, 0, bm.Width, bm.Height)
            FBImaging.DrawAnnotations(g, col, factor)

          End If
          If Not TextImage Is Nothing Then
            Dim rectImg As New Rectangle(0, 0, TextImage.Width, TextImage.Height)
            g.DrawImage(TextImage, rectImg)
          End If

          g.Dispose()
          ReDim Preserve tif(UBound(tif) + 1)
          tif(UBound(tif)) = newimg
        Next

        Return FBFunctions.SaveToMultiPageTIFF(tif)
      Else

        Dim enc As New System.Text.ASCIIEncoding
        Dim Txt As String = enc.GetString(Me.BinaryData)

        ' Without an overlay, a blank Overlay is wired to the business parent for the text
        ' renderer. With no business parent this returns Nothing.
        Dim bus As Business.Standard = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
        If Not bus Is Nothing Then
          bus.WireObject(O)
          TextImage = FBImaging.GetTextBitmap(O, Txt)
          TextImage.MakeTransparent(Color.White)
        End If
        Return (TextImage)
      End If
    Else
      Return Nothing
    End If

  End Function


  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Gets document as an Image type 
  ''' </summary>
  ''' <param name="data">byte array containing image data</param>
  ''' <returns></returns>
  Public Function GetImage(data() As Byte) As System.Drawing.Image
    ' This replaces the document content with data, which marks the document edited and drops the
    ' cached barcode results. The image is then rendered without annotations.
    Me.BinaryData = data
    Return Me.GetImage(False)
  End Function

  '''<code>Overloaded method</code>
  ''' <summary>
  ''' Gets document as an Image type
  ''' </summary>
  ''' <param name="IncludeAnnotations">Determine if annotations should be overlayed on the image.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetImage(ByVal IncludeAnnotations As Boolean) As System.Drawing.Image

    ' Images
    If Me.IsImage Then
      Dim img As Image = FBImageUtility.GetImage(Me.BinaryData)
      ' Unlike GetBITMAP, this draws every annotation on the page, sticky notes included, at the
      ' default scale.
      If Not img Is Nothing AndAlso IncludeAnnotations And Me.Annotations.Count > 0 Then
        Dim fd As New FrameDimension(img.FrameDimensionsList(0))
        Dim tif(0) As Bitmap
        Dim idx As Integer

        Dim FrameNum As Integer = img.GetFrameCount(fd)

        For idx = 0 To FrameNum - 1
          img.SelectActiveFrame(fd, idx)
          Dim newimg As Bitmap = New Bitmap(img.Width, img.Height)
          Dim col As New AnnotationCollection()
          'Analysis disable once UseForEachAutoPropertyValidator
          For Each anno As Annotation In Me.Annotations
            If anno.Page = (idx + 1) Then
              col.Add(anno, False)
            End If
          Next
          Dim g As Graphics = Graphics.FromImage(newimg)
          g.DrawImage(img, 0, 0, img.Width, img.Height)
          FBImaging.DrawAnnotations(g, col)
          g.Dispose()
          ReDim Preserve tif(UBound(tif) + 1)
          tif(UBound(tif)) = newimg
        Next

        If Me.m_Extension.ToUpper.Trim = "TIF" OrElse Me.m_Extension.ToUpper.Trim = "TIFF" Then
          Return FBFunctions.SaveToMultiPageTIFF(tif)
        Else 'Jpeg Only has 1 page, and the first image is just a default 
          Return tif(1)
        End If
      End If
      Return img

      ' Not Images
    ElseIf Me.IsText Then
      'New overlay overload, default parameterless constructor 
      Dim O As New Overlay()

      Dim TextImage As Bitmap = Nothing

      'We have a text file, and it has an overlay 
      Dim oc As New OverlayCollection
      oc.Filter.DocumentID = Me.DocumentID
      Me.GetCollection(oc)

      If oc.Count > 0 Then
        'and there is at least one overlay
        O = oc(0)
        'check the overlay BD, and if nothing in it, get it
        If O.BinaryData Is Nothing Then O.PopulateOverlay()
        ' This overload does not load content on demand, so BinaryData must already be populated
        ' for text documents.
        Dim enc As New System.Text.ASCIIEncoding
        Dim Txt As String = enc.GetString(Me.BinaryData)
        Dim bm As Bitmap
        If O.Extension.ToLower = "oovl" Then
          bm = New Bitmap(O.GetBITMAP(Txt))
        Else
          TextImage = FBImaging.GetTextBitmap(O, Txt)
          TextImage.MakeTransparent(Color.White)
          bm = New Bitmap(O.GetBITMAP(""))
        End If


        Dim tif(0) As Bitmap
        Dim idx As Integer

        ' DImension is one on multipage TIFF sent for print, so Instead taking this we get extended to all pages
        Dim fd As New FrameDimension(bm.FrameDimensionsList(0))

        Dim FrameNum As Integer = bm.GetFrameCount(fd)

        For idx = 0 To FrameNum - 1
          bm.SelectActiveFrame(fd, idx)
          Dim newimg As Bitmap = New Bitmap(bm)
          Dim g As Graphics = Graphics.FromImage(newimg)
          If Not bm Is Nothing AndAlso IncludeAnnotations And Me.Annotations.Count > 0 Then
            Dim col As New AnnotationCollection()
            'Analysis disable once UseForEachAutoPropertyValidator
            For Each anno As Annotation In Me.Annotations
              If anno.Page = (idx + 1) Then
                col.Add(anno, False)
              End If
            Next

            g.DrawImage(bm, 0, 0, bm.Width, bm.Height)
            FBImaging.DrawAnnotations(g, col)

          End If
          If Not TextImage Is Nothing Then
            Dim rectImg As New Rectangle(0, 0, TextImage.Width, TextImage.Height)
            g.DrawImage(TextImage, rectImg)
          End If

          g.Dispose()
          ReDim Preserve tif(UBound(tif) + 1)
          tif(UBound(tif)) = newimg
        Next
        ' The overlay bitmap is released once all of its frames have been copied.
        bm.Dispose()
        Return FBFunctions.SaveToMultiPageTIFF(tif)
      Else

        Dim enc As New System.Text.ASCIIEncoding
        Dim Txt As String = enc.GetString(Me.BinaryData)
        TextImage = FBImaging.GetTextBitmap(O, Txt)
        TextImage.MakeTransparent(Color.White)

        Return (TextImage)
      End If

    Else
      Return Nothing
    End If


  End Function

  '''<code>Overloaded method</code>
  ''' <summary>
  ''' Sets the Binary Data of a document with a bitmap image.
  ''' </summary>
  ''' <param name="InBitMap">a bitmap image object</param>
  Public Sub SetBITMAP(ByVal InBitMap As Bitmap)

    'add in the afic image to the image collection
    If Not InBitMap Is Nothing Then

      'get the extension of the image file and store it as an encoder
      Dim ms As New System.IO.MemoryStream

      'the parameters object will be used for multi-frame tiffs only
      Select Case m_Extension.ToUpper.Trim
        ' The encoder is chosen from the current Extension. For an extension not listed here,
        ' BinaryData is left unchanged.
        Case "BMP"
          InBitMap.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
        Case "GIF"
          InBitMap.Save(ms, System.Drawing.Imaging.ImageFormat.Gif)
        Case "ICO"
          InBitMap.Save(ms, System.Drawing.Imaging.ImageFormat.Icon)
        Case "JPG", "JPEG"
          Dim myImageCodecInfo As ImageCodecInfo
          Dim myEncoderParameters As EncoderParameters

          'Get an ImageCodecInfo object that represents the JPEG codec.
          myImageCodecInfo = FBImaging.GetEncoderInfo("image/jpeg")
          myEncoderParameters = New EncoderParameters(2)

          'Save the bitmap as a JPEG file with quqlity level 75.
          ' NOTE : JPEG only supports saving 1 page, therefore jpeg pages do not need to 
          ' be added and saved especially
          myEncoderParameters.Param(0) = _
              New EncoderParameter(Encoder.Compression, EncoderValue.CompressionLZW)

          ' 75 is the quality level on the 0 to 100 JPEG scale.
          myEncoderParameters.Param(1) = New EncoderParameter(Encoder.Quality, 75L)
          InBitMap.Save(ms, myImageCodecInfo, myEncoderParameters)

        Case "PNG"
          InBitMap.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        Case "TIF", "TIFF"
          Dim myImageCodecInfo As ImageCodecInfo
          Dim myEncoderParameters As EncoderParameters


          'Get an ImageCodecInfo object that represents the TIFF codec.
          myImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")

          myEncoderParameters = New EncoderParameters(3)

          ' GDI+ accepts CCITT4 compression only for 1-bit images, so every other pixel format is
          ' written with LZW.
          If InBitMap.PixelFormat = PixelFormat.Format1bppIndexed Then

            'Create an EncoderParameters object.
            'One 1bpp frames, in combination with compression of CCITT4
            'results in a tiff with a byte order swapped!
            myEncoderParameters.Param(0) = _
                New EncoderParameter(Encoder.Compression, EncoderValue.CompressionCCITT4)

          Else
            'One 2,4,8,16,24,32 frames, in combination with compression of CCITT4
            'will crash outlook if used, but produces more compressed images than LZW
            myEncoderParameters.Param(0) = _
                New EncoderParameter(Encoder.Compression, EncoderValue.CompressionLZW)

          End If

          'Tiffs are special as they contain individual frames which may be
          'individually removed as well as added. In the example, the first frame 
          'was found to be full color while page 2 was 1bpp so this needs to be 
          'addressed. We will save the initial frame with a flush so that future 
          'frames can be added.
          myEncoderParameters.Param(1) = _
              New EncoderParameter(Encoder.SaveFlag, EncoderValue.MultiFrame)

          'If there is only one page to process then we just save it as is. If there 
          'is more the we need to process the other pages accordingly.
          myEncoderParameters.Param(2) = _
              New EncoderParameter(Encoder.SaveFlag, EncoderValue.FrameDimensionPage)
          ' A multi-frame write works in three steps. Frame 0 is saved with the MultiFrame flag,
          ' each later frame is appended with SaveAdd, and a final Flush closes the TIFF. Without
          ' the flush the stream does not hold a complete file. oLock is Shared, so only one
          ' multi-frame TIFF encode runs at a time across all Document instances.
          Dim dimension As New FrameDimension(InBitMap.FrameDimensionsList(0))
          'lock this section forthe duration of this process
          SyncLock oLock
            'Save initial frame
            Dim FrameNum As Integer = InBitMap.GetFrameCount(dimension) - 1
            For idx As Integer = 0 To FrameNum
              'go to frame
              InBitMap.SelectActiveFrame(dimension, idx)

              If idx = 0 Then
                'save first frame
                InBitMap.Save(ms, myImageCodecInfo, myEncoderParameters)
              Else
                'save additional frames
                InBitMap.SaveAdd(myEncoderParameters)
              End If
            Next

            'Updated to close file stream and complete multiframe process.
            'Step 4: When Done, Flush and Close
            myEncoderParameters = New EncoderParameters(1)
            myEncoderParameters.Param(0) = _
                New EncoderParameter(Encoder.SaveFlag, _
                    EncoderValue.Flush)
            InBitMap.SaveAdd(myEncoderParameters)

          End SyncLock

        Case Else
          Exit Sub
      End Select
      ' Setting BinaryData marks the document edited and clears the cached barcodes.
      Me.BinaryData = ms.ToArray

    End If

  End Sub

  ''' <summary>
  ''' Returns an empty array, not Nothing, when encoding fails.
  ''' </summary>
  Private Function ConvertImageToByteArray(ByVal imageToConvert As System.Drawing.Bitmap, _
  ByVal formatOfImage As System.Drawing.Imaging.ImageFormat) As Byte()
    Dim returnArray() As Byte = New Byte() {}
    Try
      Using stream As New System.IO.MemoryStream()
        imageToConvert.Save(stream, formatOfImage)
        returnArray = stream.ToArray()
      End Using
    Catch

    End Try
    Return returnArray
  End Function

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Routes the document to the route specified in the ToRoute object 
  ''' </summary>
  ''' <param name="ToRoute">The object to route to</param>
  ''' <remarks></remarks>
  Public Function Route(ByVal ToRoute As Route) As RoutedItem
    If ToRoute Is Nothing Then Throw New ArgumentNullException("ToRoute cannot be null")
    Return (Me.Route(ToRoute.RouteID, String.Empty))
  End Function

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Routes the document to the Route specified by the RouteID 
  ''' </summary>
  ''' <param name="RouteID">The object to route to</param>
  ''' <remarks></remarks>
  Public Function Route(ByVal RouteID As Long) As RoutedItem
    Return (Me.Route(RouteID, String.Empty))
  End Function

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Routes the document to the route specified in the ToRoute object 
  ''' </summary>
  ''' <param name="ToRoute">The object to route to</param>
  ''' <remarks></remarks>
  Public Function Route(ByVal ToRoute As Route, ByVal Comment As String) As RoutedItem
    If ToRoute Is Nothing Then Throw New ArgumentNullException("ToRoute cannot be null")
    Return (Me.Route(ToRoute.RouteID, Comment))
  End Function

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Routes the document to the Route specified by the RouteID 
  ''' </summary>
  ''' <param name="RouteID">The object to route to</param>
  ''' <remarks></remarks>
  Public Function Route(ByVal RouteID As Long, ByVal Comment As String) As RoutedItem
    ' Only saved documents can be routed. RouteID and the document ID are narrowed with CInt, so a
    ' value above 2147483647 throws OverflowException.
    If Me.m_ObjectID = 0 Then Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Document, _
       New Exception("Document has not been saved"))

    Dim bus As Business.BaseBusiness
    bus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
    If Not bus Is Nothing Then
      Return (bus.RouteStart(JalneVan.FBEnumerations.RouteType.Regular, CInt(RouteID), _
                  FBEnumerations.ObjectType.Document, CInt(Me.m_ObjectID), Comment, False, _
                             Nothing))
    Else
      Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj, _
       New Exception("Could not find a Business Object"), bus)
    End If

  End Function

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' This Route method allows the caller to specify the Business Object that is invoking this method
  ''' </summary>
  ''' <param name="RouteID">The ID of the route to initiate</param>
  ''' <param name="Comment">The comment to attach to this routing path</param>
  ''' <param name="Business">The business object caller to use to initiate the route</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' This function is here to support syncrhonous based calls by Jalnevan Web.
  ''' </remarks>
  Public Function Route(ByVal RouteID As Long, _
   ByVal Comment As String, _
   ByVal Business As Business.BaseBusiness) As RoutedItem

    ' This applies the same saved-document check and CInt narrowing as above. The Business passed
    ' in is used instead of looking up the parent.
    If Me.m_ObjectID = CLng(0) Then Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Document, _
   New Exception("Document has not been saved"))

    Return (Business.RouteStart(JalneVan.FBEnumerations.RouteType.Regular, CInt(RouteID), _
          FBEnumerations.ObjectType.Document, CInt(Me.m_ObjectID), Comment, False, _
                                Nothing))

  End Function


  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Allows the user to route a document to an AdHoc User
  ''' </summary>
  ''' <param name="User">A Jalnevan User object to route this document to</param>
  ''' <param name="RouteBack">Indicates whether acceptance is required by the recipient user.</param>
  ''' <param name="DueDate">Indicates the related date to a routing item.</param>
  ''' <remarks></remarks>
  Public Sub RouteToUser(ByVal User As User, ByVal RouteBack As Boolean, ByVal DueDate As Date)
    If User Is Nothing Then Throw New ArgumentNullException("User cannot be null")
    Me.RouteToUser(User.UserID, RouteBack, DueDate, String.Empty)
  End Sub

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Allows the user to route a document to an AdHoc User
  ''' </summary>
  ''' <param name="UserID">The UserID of a JalneVan User to route this document to</param>
  ''' <param name="RouteBack">Indicates whether acceptance is required by the recipient user.</param>
  ''' <param name="DueDate">Indicates the related date to a routing item.</param>
  ''' <remarks></remarks>
  Public Sub RouteToUser(ByVal UserID As Long, ByVal RouteBack As Boolean, _
       ByVal DueDate As Date)
    Me.RouteToUser(UserID, RouteBack, DueDate, String.Empty)
  End Sub

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Allows the user to route a document to an AdHoc User
  ''' </summary>
  ''' <param name="User">A Jalnevan User object to route this document to</param>
  ''' <param name="RouteBack">Indicates whether acceptance is required by the recipient user.</param>
  ''' <param name="DueDate">Indicates the related date to a routing item.</param>
  ''' <param name="Message">The comment to display on the recipient routing screen.</param>
  ''' <remarks></remarks>
  Public Sub RouteToUser(ByVal User As User, ByVal RouteBack As Boolean, _
     ByVal DueDate As Date, ByVal Message As String)
    If User Is Nothing Then Throw New ArgumentNullException("User cannot be null")
    Me.RouteToUser(User.UserID, RouteBack, DueDate, Message)
  End Sub

  '''<code>Workflow Method</code>
  ''' <summary>
  ''' Allows the user to route a document to an AdHoc User
  ''' </summary>
  ''' <param name="UserID">The UserID of a JalneVan User to route this document to</param>
  ''' <param name="RouteBack">Indicates whether acceptance is required by the recipient user.</param>
  ''' <param name="DueDate">Indicates the related date to a routing item.</param>
  ''' <param name="Message">The comment to display on the recipient routing screen.</param>
  ''' <remarks></remarks>
  Public Sub RouteToUser(ByVal UserID As Long, ByVal RouteBack As Boolean, _
       ByVal DueDate As Date, ByVal Message As String)

    ' The ad hoc target is a user ID. Both it and the document ID are narrowed with CInt, so a
    ' value above 2147483647 throws OverflowException.
    If Me.m_ObjectID = CLng(0) Then Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Document, _
   New Exception("Document has not been saved"))

    Dim bus As Business.BaseBusiness
    bus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
    If Not bus Is Nothing Then
      bus.RouteStart(JalneVan.FBEnumerations.RouteType.AdHoc, CInt(UserID), FBEnumerations.ObjectType.Document, _
      CInt(Me.m_ObjectID), Message, RouteBack, DueDate)
    Else
      Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_No_Business_Obj, _
      New Exception("Could not find a Business Object"), bus)
    End If

  End Sub

  '''<code>File Method</code>
  ''' <summary>
  ''' Gets the ContentType for the Document Extension
  ''' </summary>
  ''' <returns>String containing the content type for the document type</returns>
  Public Function GetContentType() As String

    Return (FBFunctions.GetContentType(m_Extension))

  End Function

  '''<code>Overridable Method</code>
  ''' <summary>
  ''' Updates all the child object foreign keys with the current object ID values.   
  ''' </summary>
  ''' <remarks>
  ''' This method MUST BE CALLED BY FRIENDS ONLY.  This method is not to be publicly
  ''' exposed
  ''' </remarks>
  Public Overrides Sub UpdateChildIDs()
    ' This re-keys the children already loaded to OriginID. Only these eight collections are
    ' re-keyed; page images, route paths, external documents and the doc set are left untouched
    ' here.
    For Each a As Annotation In Me.Annotations
      If a.DocumentID <> Me.OriginID Then a.DocumentID = Me.OriginID()

    Next


    For Each c As DocumentComment In Me.Comments
      If c.DocumentID <> Me.OriginID Then c.DocumentID = Me.OriginID()
    Next


    For Each d As DocumentRel In Me.DocumentRels
      If d.DocumentID <> Me.OriginID Then d.DocumentID = Me.OriginID()
    Next


    For Each d As DocumentSec In Me.DocumentSecs
      If d.DocumentID <> Me.OriginID Then d.DocumentID = Me.OriginID()
    Next


    For Each d As DocumentSig In Me.DocumentSigs
      If d.DocumentID <> Me.OriginID Then d.DocumentID = Me.OriginID()
    Next


    For Each d As EformData In Me.EformData
      If d.DocumentID <> Me.OriginID Then d.DocumentID = Me.OriginID()
    Next


    For Each d As EformDetail In Me.EformDetails
      If d.DocumentID <> Me.OriginID Then d.DocumentID = Me.OriginID()
    Next


    For Each w As Word In Me.Words
      If w.DocumentID <> Me.OriginID Then w.DocumentID = Me.OriginID()
    Next

  End Sub

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Allows the user to get an output of all 
  ''' barcodes visible in the document
  ''' </summary>
  ''' <param name="key">String Type.  A GUID to uniquely identify the barcode (format of the barcode)</param>
  ''' <returns>the barcodes that appear in the document</returns>
  ''' <remarks></remarks>
  Public Function ReadBarcodes(ByVal key As String) As List(Of Barcode.BarcodeInfo)

    ' Only image documents can be scanned. Any other type throws before any content is loaded.
    If Not Me.IsImage Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document must be an image format"))
    'First get a bitmap image object from the document
    Try
      If Me.BinaryData Is Nothing Then Me.PopulateDocument(False)

      Dim scr As New Barcode.Reader_39
      ' The key selects the barcode format for the reader. The results are cached in BarcodeValues
      ' until BinaryData is replaced.
      scr.BitMap = Me.GetBITMAP
      scr.Key = key
      scr.ReadBarcodes()

      Me.BarcodeValues = scr.Barcodes

      Return scr.Barcodes
    Catch ex As Exception
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
    End Try
  End Function


  ''' <summary>
  ''' This prepends one entry to the master sheet text in the form date||user||text||||, so the
  ''' newest entry comes first. User clerk and text Approved give
  ''' "&lt;date&gt;||clerk||Approved||||" followed by the earlier entries. EntryDate is formatted
  ''' with the current culture. Documents that are not master sheets are left unchanged, and the
  ''' result is False on every path.
  ''' </summary>
  Public Function AddMasterSheetEntry(ByVal UserName As String, _
                                      ByVal EntryDate As DateTime, _
                                      ByVal EntryText As String) As Boolean
    If Me.IsMasterSheet Then
      Dim Separator As String = String.Empty
      Separator &= CStr(EntryDate) & "||"
      Separator &= UserName & "||"
      Separator &= EntryText & "||||"

      If Not Me.BinaryData Is Nothing Then
        Separator &= FBFunctions.ByteToString(Me.BinaryData)
      End If

      Me.BinaryData = FBFunctions.StringToByte(Separator)
    End If
    Return False
  End Function

  '''<code>Overloaded function</code>
  ''' <summary>
  ''' Allows the user to determine if the document is a FILEBREAK documentPage.
  ''' </summary>
  ''' <returns>boolean value indicating if this image is a filebreak page</returns>
  Public Function IsFileBreakPage() As Boolean

    ' Barcodes are read once with the fixed format key and then cached; the cache is cleared
    ' whenever BinaryData is set. Only the first barcode's text decides the page type.
    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    If Me.BarcodeValues.Count >= 1 AndAlso Me.BarcodeValues(0).Text.ToUpper = "00F00" Then
      Return True
    Else
      Return (False)
    End If
  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' Allows the user to determine if the document is a filebreak page
  ''' with optional values encoded 
  ''' </summary>
  ''' <param name="IncludesValues">Boolean indicating if we are testing for a filbreak 
  ''' document page with encoded ID values (true), or just a filebreak page (false)</param>
  ''' <returns>boolean value indicating if this image is a filebreak page</returns>
  ''' <remarks></remarks>
  Public Function IsFileBreakPage(ByVal IncludesValues As Boolean) As Boolean

    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    ' IncludesValues True needs at least two barcodes, while False needs exactly one. A page with
    ' two barcodes therefore fails the False test, and a page with one fails the True test.
    If ((Me.BarcodeValues.Count >= 2 AndAlso IncludesValues = True) _
     Or (Me.BarcodeValues.Count = 1 And IncludesValues = False)) _
     AndAlso Me.BarcodeValues(0).Text.ToUpper = "00F00" Then
      Return True
    Else
      Return (False)
    End If
  End Function


  ''' <summary>
  ''' This applies the same rule as IsFileBreakPage, with the marker 00S00.
  ''' </summary>
  Public Function IsSeparatorBreakPage() As Boolean


    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    If Me.BarcodeValues.Count >= 1 AndAlso Me.BarcodeValues(0).Text.ToUpper = "00S00" Then
      Return True
    Else
      Return (False)
    End If
  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' Allows the user to determine if the document is a separator page
  ''' with optional values encoded 
  ''' </summary>
  ''' <param name="IncludesValues">Boolean indicating if we are testing for a separator 
  ''' document page with encoded ID values (true), or just a separator page (false)</param>
  ''' <returns>boolean value indicating if this image is a separator page</returns>
  ''' <remarks></remarks>
  Public Function IsSeparatorBreakPage(ByVal IncludesValues As Boolean) As Boolean

    ' This applies the same count rule as IsFileBreakPage(Boolean), with the marker 00S00.
    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    If ((Me.BarcodeValues.Count >= 2 AndAlso IncludesValues = True) _
     Or (Me.BarcodeValues.Count = 1 And IncludesValues = False)) _
     AndAlso Me.BarcodeValues(0).Text.ToUpper = "00S00" Then
      Return True
    Else
      Return (False)
    End If
  End Function

  ''' <summary>
  ''' This applies the same rule as IsFileBreakPage, with the marker 00D00.
  ''' </summary>
  Public Function IsDividerBreakPage() As Boolean

    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    If Me.BarcodeValues.Count >= 1 AndAlso Me.BarcodeValues(0).Text.ToUpper = "00D00" Then
      Return True
    Else
      Return (False)
    End If
  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' Allows the user to determine if the document is a divider page
  ''' with optional values encoded 
  ''' </summary>
  ''' <param name="IncludesValues">Boolean indicating if we are testing for a divider
  ''' document page with encoded ID values (true), or just a divider page (false)</param>
  ''' <returns>boolean value indicating if this image is a divider page</returns>
  ''' <remarks></remarks>
  Public Function IsDividerBreakPage(ByVal IncludesValues As Boolean) As Boolean

    ' This applies the same count rule as IsFileBreakPage(Boolean), with the marker 00D00.
    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    If ((Me.BarcodeValues.Count >= 2 AndAlso IncludesValues = True) _
     Or (Me.BarcodeValues.Count = 1 And IncludesValues = False)) _
     AndAlso Me.BarcodeValues(0).Text.ToUpper = "00D00" Then
      Return True
    Else
      Return (False)
    End If
  End Function

  ''' <summary>
  ''' A document ID page has exactly one barcode, in the layout EF&lt;FileID&gt;X&lt;OriginID&gt;
  ''' that GetEformDataVariables emits as ID and DOCID. With FileID 12 and OriginID 345 the text is
  ''' EF12X345. Only the EF prefix and the presence of an X are checked.
  ''' </summary>
  Public Function IsDocIDBarcodePage() As Boolean

    If Me.BarcodeValues Is Nothing Then Me.BarcodeValues = Me.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")

    If Me.BarcodeValues.Count = 1 AndAlso Me.BarcodeValues(0).Text.ToUpper.StartsWith("EF") Then
      If Me.BarcodeValues(0).Text.ToUpper.Contains("X") Then
        Return True
      Else
        Return False
      End If

    Else
      Return False
    End If

  End Function

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a Third party component to render an image of all pages in the document.
  ''' </summary>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The rendition action is determined by JalneVan. Which pages are rendered is  
  ''' related to the ReneditionAction property of the project.
  ''' </remarks>
  Public Sub RenderAllPages(ByVal RenditionFormat As Rendition.RenditionFormatType, ByVal Width As Integer, ByVal Height As Integer)
    ' The page count comes from PDF, Word or Excel content. Every other type, including a
    ' multi-page TIFF, renders only page 1.
    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim pagesToRender As Integer
    If Me.Extension.ToUpper = "PDF" Then
      pagesToRender = Rendition.CountPagesPDF(Me.m_BinaryData)
    ElseIf Me.Extension.ToUpper = "DOC" Or Me.Extension.ToUpper = "DOCX" Then
      pagesToRender = Rendition.CountPagesWord(Me.m_BinaryData)
    ElseIf Me.Extension.ToUpper = "XLS" OrElse Me.Extension.ToUpper = "XLSX" Then
      pagesToRender = Rendition.CountPagesExcel(Me.m_BinaryData)
    Else
      pagesToRender = 1
    End If

    Dim pageNumbers As New List(Of Integer)

    ' Page numbers are 1-based, so a 3-page PDF renders pages 1, 2 and 3.
    For i = 1 To pagesToRender
      pageNumbers.Add(i)
    Next
    RenderNumberedPages(pageNumbers, RenditionFormat, Width, Height)

  End Sub

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a Third party component to render an image of all pages in the document.
  ''' </summary>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The rendition action is determined by JalneVan. Which pages are rendered is  
  ''' related to the ReneditionAction property of the project.
  ''' The MaximumDimension also determined by JalneVan and used to flow into this 
  ''' method to help configure the third party rendition parameters.  
  ''' </remarks>
  Public Sub RenderAllPages(ByVal RenditionFormat As Rendition.RenditionFormatType, _
             ByVal MaximumDimension As Integer)
    ' This counts pages the same way as the Width and Height overload, with each page bounded by
    ' MaximumDimension.
    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim pagesToRender As Integer
    If Me.Extension.ToUpper = "PDF" Then
      pagesToRender = Rendition.CountPagesPDF(Me.m_BinaryData)
    ElseIf Me.Extension.ToUpper = "DOC" Or Me.Extension.ToUpper = "DOCX" Then
      pagesToRender = Rendition.CountPagesWord(Me.m_BinaryData)
    ElseIf Me.Extension.ToUpper = "XLS" OrElse Me.Extension.ToUpper = "XLSX" Then
      pagesToRender = Rendition.CountPagesExcel(Me.m_BinaryData)
    Else
      pagesToRender = 1
    End If

    Dim pageNumbers As New List(Of Integer)

    For i = 1 To pagesToRender
      pageNumbers.Add(i)
    Next
    RenderNumberedPages(pageNumbers, RenditionFormat, MaximumDimension)


  End Sub

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a Third party component to render an image of all pages in the document.
  ''' </summary>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The rendition action is determined by JalneVan. Which pages are rendered is  
  ''' related to the ReneditionAction property of the project.
  ''' </remarks>
  Public Sub RenderAllPages(ByVal RenditionFormat As Rendition.RenditionFormatType)

    ' This counts pages the same way as the other overloads.
    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim pagesToRender As Integer
    If Me.Extension.ToUpper = "PDF" Then
      pagesToRender = Rendition.CountPagesPDF(Me.m_BinaryData)
    ElseIf Me.Extension.ToUpper = "DOC" Or Me.Extension.ToUpper = "DOCX" Then
      pagesToRender = Rendition.CountPagesWord(Me.m_BinaryData)
    ElseIf Me.Extension.ToUpper = "XLS" OrElse Me.Extension.ToUpper = "XLSX" Then
      pagesToRender = Rendition.CountPagesExcel(Me.m_BinaryData)
    Else
      pagesToRender = 1
    End If

    Dim pageNumbers As New List(Of Integer)

    For i = 1 To pagesToRender
      pageNumbers.Add(i)
    Next
    ' FromRenditionAuto is False for direct calls. Each page's pixel size is read from the
    ' rendered image.
    RenderNumberedPages(pageNumbers, RenditionFormat, False)


  End Sub

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a Third party component to render an image of the first page only.
  ''' </summary>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The rendition action is determined by JalneVan. Which pages are rendered is  
  ''' related to the ReneditionAction property of the project.
  ''' </remarks>
  Public Sub RenderFirstPage(ByVal RenditionFormat As Rendition.RenditionFormatType, ByVal Width As Integer, ByVal Height As Integer)
    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim renderedBinary() As Byte = Rendition.CreateImage(
            Me.BinaryData,
            Rendition.FormatTypeFromExtension(Me.Extension),
            RenditionFormat,
            1,
            Width,
            Height)

    ' The page record is keyed by Me.ID and marked for adding. Nothing is written to storage here.
    Dim newPage As New Page(Me.ID, 1, Rendition.ExtensionFromFormatType(RenditionFormat), _
       FBEnumerations.PageStatus.Active, Width, Height, renderedBinary)
    newPage.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    newPage.BinarySize = renderedBinary.Length

    Me.m_PageImages.Add(newPage)

  End Sub


  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a Third party component to render an image of the first page only.
  ''' </summary>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <param name="MaximumDimension">Configures the maximum dimension to create in the 
  ''' render process.
  ''' </param>
  ''' <remarks>
  ''' The rendition action is determined by JalneVan. Which pages are rendered is  
  ''' related to the ReneditionAction property of the project.
  ''' </remarks>
  Public Sub RenderFirstPage(ByVal RenditionFormat As Rendition.RenditionFormatType, _
       ByVal MaximumDimension As Integer)

    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim renderedBinary() As Byte = Rendition.CreateImage(
            Me.BinaryData,
           Rendition.FormatTypeFromExtension(Me.Extension),
           RenditionFormat,
           1,
           MaximumDimension)

    ' This Page overload takes MaximumDimension in place of a width and a height.
    Dim newPage As New Page(Me.ID, 1, Rendition.ExtensionFromFormatType(RenditionFormat), _
        FBEnumerations.PageStatus.Active, MaximumDimension, renderedBinary)
    newPage.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    newPage.BinarySize = renderedBinary.Length

    Me.m_PageImages.Add(newPage)


  End Sub

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a Third party component to render an image of the first page only.
  ''' </summary>
  ''' <param name="RenditionFormat">RenditonFormatType specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The rendition action is determined by JalneVan. Which pages are rendered is  
  ''' related to the ReneditionAction property of the project.
  ''' </remarks>
  Public Sub RenderFirstPage(ByVal RenditionFormat As Rendition.RenditionFormatType)

    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim renderedBinary() As Byte = Rendition.CreateImage(
            Me.BinaryData,
            Rendition.FormatTypeFromExtension(Me.Extension),
            RenditionFormat,
            1)
    Dim bmp As System.Drawing.Bitmap = Nothing
    Dim ms As New System.IO.MemoryStream(renderedBinary)
    ' The rendered image is decoded only to read its actual pixel size for the page record.
    bmp = CType(Image.FromStream(ms), Bitmap)
    Dim width As Integer = bmp.Width
    Dim height As Integer = bmp.Height

    ms.Dispose()

    Dim newPage As New Page(Me.ID, 1, Rendition.ExtensionFromFormatType(RenditionFormat), _
       FBEnumerations.PageStatus.Active, width, height, renderedBinary)
    newPage.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    newPage.BinarySize = renderedBinary.Length

    Me.m_PageImages.Add(newPage)

  End Sub


  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a third party component to render an image of a specified page number
  ''' </summary>
  ''' <param name="PageNumbers">List(Of Integer) collection containing the page numbers
  ''' to be rendered in the process.</param>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The RenditionFomartType enumerated value indicates a specific extension extracution 
  ''' format configuration
  ''' </remarks>
  Public Sub RenderNumberedPages(ByVal PageNumbers As List(Of Integer), ByVal RenditionFormat As Rendition.RenditionFormatType, ByVal Width As Integer, ByVal Height As Integer)

    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim pages As List(Of Byte()) = Rendition.CreateImage(
            Me.BinaryData,
            Rendition.FormatTypeFromExtension(Me.Extension),
            RenditionFormat,
            PageNumbers,
            Width,
            Height)

    ' Rendered images are paired with PageNumbers by position: the n-th image is stored as page
    ' PageNumbers(n). With PageNumbers {2, 5}, the first image becomes page 2 and the second
    ' becomes page 5.
    Dim pageNum As Integer = 0
    For Each pagearr In pages

      Dim p As New Page(Me.ID, PageNumbers(pageNum), Rendition.ExtensionFromFormatType(RenditionFormat), _
      FBEnumerations.PageStatus.Active, Width, Height, pagearr)
      p.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
      p.BinarySize = pagearr.Length

      Me.PageImages.Add(p)

      pageNum += 1

    Next
  End Sub

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a third party component to render an image of a specified page number
  ''' </summary>
  ''' <param name="PageNumbers">List(Of Integer) collection containing the page numbers
  ''' to be rendered in the process.</param>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <param name="MaximumDimension">Configures the maximum dimension to create in the 
  ''' render process. 
  ''' </param>
  ''' <remarks>
  ''' The RenditionFomartType enumerated value indicates a specific extension extracution 
  ''' format configuration
  ''' </remarks>
  Public Sub RenderNumberedPages(ByVal PageNumbers As List(Of Integer), _
  ByVal RenditionFormat As Rendition.RenditionFormatType, _
  ByVal MaximumDimension As Integer)

    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim pages As List(Of Byte()) = Rendition.CreateImage(
            Me.BinaryData,
           Rendition.FormatTypeFromExtension(Me.Extension),
           RenditionFormat,
           PageNumbers,
           MaximumDimension)

    Dim pageNum As Integer = 0
    For Each pagearr In pages
      Dim p As New Page(Me.ID, PageNumbers(pageNum), Rendition.ExtensionFromFormatType(RenditionFormat), _
      FBEnumerations.PageStatus.Active, MaximumDimension, pagearr)
      p.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
      p.BinarySize = pagearr.Length

      Me.PageImages.Add(p)
      pageNum += 1

    Next
  End Sub

  '''<code>Rendition Method</code>
  ''' <summary>
  ''' Uses a third party component to render an image of a specified page number
  ''' </summary>
  ''' <param name="PageNumbers">List(Of Integer) collection containing the page numbers
  ''' to be rendered in the process.</param>
  ''' <param name="RenditionFormat">Specifies the output format of the rendition.</param>
  ''' <remarks>
  ''' The RenditionFomartType enumerated value indicates a specific extension extracution 
  ''' format configuration
  ''' </remarks>
  Public Sub RenderNumberedPages(ByVal PageNumbers As List(Of Integer), _
  ByVal RenditionFormat As Rendition.RenditionFormatType, Optional ByVal FromRenditionAuto As Boolean = False)

    If Me.m_BinaryData Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("BinaryData is empty.  Call PopulateDocument()"))
    End If

    Dim ms As New MemoryStream
    Try
      Dim pages As List(Of Byte()) = Rendition.CreateImage(Me.BinaryData, _
             Rendition.FormatTypeFromExtension(Me.Extension), RenditionFormat, PageNumbers, FromRenditionAuto)

      Dim pageNum As Integer = 0
      Dim img As Bitmap = Nothing
      Dim pHeight, pWidth As Integer
      For Each pagearr In pages
        ' One stream is reused for every page by rewinding and overwriting it. The bitmap is
        ' decoded only to read the pixel size.
        ms.Seek(0, SeekOrigin.Begin)
        ms.Write(pagearr, 0, pagearr.Count)
        img = New System.Drawing.Bitmap(ms)
        pWidth = img.Width
        pHeight = img.Height

        Dim p As New Page(Me.ID, PageNumbers(pageNum),
              Rendition.ExtensionFromFormatType(RenditionFormat),
        FBEnumerations.PageStatus.Active, _
        pWidth, pHeight, pagearr)
        p.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
        p.BinarySize = pagearr.Length

        Me.PageImages.Add(p)
        pageNum += 1
        img.Dispose()
        ms.Flush()

      Next
    Catch ex As Exception
      ' Any failure is wrapped and rethrown. Pages already added to PageImages stay there.
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
    Finally
      ms.Dispose()
    End Try


  End Sub

  '''<code>Function</code>
  ''' <summary>
  ''' Gets document's Eform related variables for printing.
  ''' </summary>
  ''' <param name="eform">Configures eform specific key values for printing a stamp</param>
  ''' <param name="forPrinting">Indicates if the eform data variables should be returned
  ''' as an xml encoded string</param>
  ''' <returns>String containing Eform data variables as key/value pairs.</returns>
  ''' <remarks></remarks>
  Public Function GetEformVariables(ByVal eform As Eform, Optional ByVal forPrinting As Boolean = False) As String

    Dim bus As Business.Standard = CType(FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
    Dim earr As List(Of FBEFData) = GetEformDataVariables(forPrinting, bus, eform)


    'encode json string to html string
    Dim jsonString As String = FBFunctions.SerializeObjectToJson(earr)
    ' The JSON is HTML-encoded so it can be embedded in markup. The receiver must decode it before
    ' parsing.
    Return System.Web.HttpUtility.HtmlEncode(jsonString)

  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' Gets document's Eform related variables for printing.
  ''' </summary>
  ''' <param name="business">Configures eform specific key values for printing a stamp</param>
  ''' <returns>String containing Eform data variables as key/value pairs.</returns>
  ''' <remarks></remarks>
  Public Function GetEformData(ByVal business As Business.BaseBusiness) As List(Of FBEFData)

    Return GetEformDataVariables(False, business, Nothing)

  End Function

  '''<code>Function</code>
  ''' <summary>
  ''' Gets document's Eform related variables for printing.
  ''' </summary>
  ''' <param name="business">Configures eform specific key values for printing a stamp</param>
  ''' <param name="eform">Setup the specific eform requirements for data manipulation when sharing data and 
  ''' other date related functions 
  ''' </param>
  ''' <returns>String containing Eform data variables as key/value pairs.</returns>
  ''' <remarks></remarks>
  Public Function GetEformData(ByVal business As Business.BaseBusiness, _
                          ByVal eform As Eform) As List(Of FBEFData)

    Return GetEformDataVariables(False, business, eform)

  End Function

  '' <summary>
  '' This function is use to manupulate the EFormVariables screen format on Print page and Map Fields and Overlay Text control text format
  '' </summary>
  '' <param name="forPrinting"></param>
  '' <param name="business"></param>
  '' <param name="eform"></param>
  '' <returns></returns>
  Private Function GetEformDataVariables(ByVal forPrinting As Boolean, _
                                     ByVal business As Business.BaseBusiness, _
                                     ByVal eform As Eform) As List(Of FBEFData)

    ' The merge variables are built in a fixed order. Stored eform values come first, then shared
    ' file extra data, then four aliases per project field, then the fixed file, document, user,
    ' eform and clock variables. Names are not de-duplicated, so the same name can appear more
    ' than once.
    Dim dict As New List(Of FBEFData)

    Dim webCulture As CultureInfo = FBFunctions.GetDatabaseCulture(CType(business, Business.Standard))
    Dim threadCulture As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

    ' Stored eform values are loaded only for a saved document. A new document contributes none.
    If Me.EformData.Filled = False AndAlso Me.DocumentID > 0 Then
      Me.EformData.Fill()
    End If

    For Each d As EformData In Me.EformData
      ' The FBEFData constructor escapes the value and writes the escaped text back into
      ' d.FieldValue. The EformData item in this document's collection is therefore changed as
      ' well, not just the copy in the list.
      Dim fbData As New FBEFData(d)
      ' For web eforms, values whose field name contains "date" are parsed in the database culture
      ' and rewritten in the short date pattern of the thread culture. A value that does not parse
      ' is kept as stored.
      If (eform IsNot Nothing AndAlso eform.IsWeb = True AndAlso fbData.FieldName.ToLower.Contains("date") AndAlso Not String.IsNullOrEmpty(fbData.FieldValue)) Then
        Try
          Dim dateVal As DateTime = DateTime.Parse(fbData.FieldValue, webCulture)
          fbData.FieldValue = dateVal.ToString("d", threadCulture)
        Catch
        End Try
      End If
      dict.Add(fbData)
    Next

    ' The parent file supplies the project fields and the ID variables. It is disposed at the end
    ' of this method.
    Dim FB As File = CType(business.GetObjectItem(FBEnumerations.ObjectType.File, Me.FileID), File)

    If Not IsNothing(eform) Then
      If eform.ShareData = True Then
        FB.ExtraData.Fill()

        For Each ed As ExtraData In FB.ExtraData

          Dim fbData As New FBEFData(ed.Variable, ed.Value)
          If (eform.IsWeb = True AndAlso fbData.FieldName.ToLower.Contains("date") AndAlso Not String.IsNullOrEmpty(fbData.FieldValue)) Then
            Try
              Dim dateVal As DateTime = DateTime.Parse(fbData.FieldValue, webCulture)
              fbData.FieldValue = dateVal.ToString("d", threadCulture)
            Catch
            End Try
          End If
          dict.Add(fbData)

        Next
      End If
    End If


    Dim FieldCol As New FieldCollection()
    FieldCol.Filter.ProjectID = FB.ProjectID
    business.GetCollection(FieldCol)
    Dim keyVariable As String = String.Empty
    Dim keyVisualVariable As String = String.Empty

    Dim cascadeFieldsLevel2 As List(Of Field)
    Dim cascadeFieldsLevel3 As List(Of Field)
    Dim cascadeFieldsLevel4 As List(Of Field)
    Dim cascadeFields As List(Of Field)
    Dim cascadeFirstLevelList As List(Of Field)

    ' Cascade fields are grouped by level. A lookup at level 2 or deeper passes, as parent keys,
    ' the stored values of the first field found at each of levels 1 to 4.
    cascadeFields = FieldCol.Cast(Of Field)().Where(Function(f) f.Type = FBEnumerations.FieldType.Cascade).ToList()
    cascadeFirstLevelList = cascadeFields.Cast(Of Field)().Where(Function(x) x.CascadeLevel = 1).ToList()

    'get the cascade child list field according to Cascade Level.
    cascadeFieldsLevel2 = cascadeFields.Cast(Of Field)().Where(Function(x) x.CascadeLevel = 2).ToList()
    cascadeFieldsLevel3 = cascadeFields.Cast(Of Field)().Where(Function(x) x.CascadeLevel = 3).ToList()
    cascadeFieldsLevel4 = cascadeFields.Cast(Of Field)().Where(Function(x) x.CascadeLevel = 4).ToList()

    For i As Integer = 0 To FieldCol.Count - 1
      Dim fieldNum As Integer = FieldCol(i).Number
      Dim fbFieldName As String = "FBFIELD" & CStr(fieldNum)
      Dim fieldValue As String = String.Empty
      If (FieldCol(i).Type = FBEnumerations.FieldType.Cascade) Then
        Dim dtCascadeData As DataSet
        If FieldCol(i).CascadeLevel = 1 Then
          dtCascadeData = FieldCol(i).GetCascadeFieldDataSet(business, FB.ProjectID, FieldCol(i).Number, "", "", "", "")
          If dtCascadeData.Tables.Count > 0 AndAlso dtCascadeData.Tables(0).Columns.Contains("Key") Then
            ' The stored key is looked up in the cascade table, with single quotes doubled for
            ' DataTable.Select syntax, so A'B becomes 'A''B'. The Visual column becomes the value,
            ' and if nothing matches the value stays empty.
            Dim cascadeRow As DataRow = dtCascadeData.Tables(0).Select("Key = '" & (FB.Field(FieldCol(i).Number).Trim).Replace("'", "''") & "'").FirstOrDefault()
            If Not cascadeRow Is Nothing Then
              fieldValue = CStr(cascadeRow("Visual"))
            End If
          End If
        Else
          Dim levelOneVal As String = String.Empty
          Dim levelTwoVal As String = String.Empty
          Dim levelThreeVal As String = String.Empty
          Dim levelFourVal As String = String.Empty
          If cascadeFirstLevelList.Any() Then levelOneVal = FBFunctions.ReplaceCharacters(FB.Field(cascadeFirstLevelList.Item(0).Number).ToString())
          If cascadeFieldsLevel2.Any() Then levelTwoVal = FBFunctions.ReplaceCharacters(FB.Field(cascadeFieldsLevel2.Item(0).Number).ToString())
          If cascadeFieldsLevel3.Any() Then levelThreeVal = FBFunctions.ReplaceCharacters(FB.Field(cascadeFieldsLevel3.Item(0).Number).ToString())
          If cascadeFieldsLevel4.Any() Then levelFourVal = FBFunctions.ReplaceCharacters(FB.Field(cascadeFieldsLevel4.Item(0).Number).ToString())
          dtCascadeData = FieldCol(i).GetCascadeFieldDataSet(business, FB.ProjectID, FieldCol(i).Number, levelOneVal, levelTwoVal, levelThreeVal, levelFourVal)
          If dtCascadeData.Tables.Count > 0 AndAlso dtCascadeData.Tables(0).Columns.Contains("Key") Then
            Dim cascadeRow As DataRow = dtCascadeData.Tables(0).Select("Key = '" & (FB.Field(FieldCol(i).Number).Trim).Replace("'", "''") & "'").FirstOrDefault()
            If Not cascadeRow Is Nothing Then
              fieldValue = CStr(cascadeRow("Visual"))
            End If
          End If
        End If
      Else
        fieldValue = FB.Field(FieldCol(i).Number)
      End If

      'formate value text as per the report designer property
      Dim escapedValue As String = FBFunctions.EscapeValueForJSON(fieldValue, eform Is Nothing OrElse "HTML,HTM".Contains(eform.Extension.ToUpper()))

      ' Each project field is exposed under four names with the same value. Field number 7 gives
      ' FBFIELD7, F7, Field7 and FILE.FIELD7. The object initializer assigns the already escaped
      ' value directly, which skips the escaping the two-argument constructor would apply.
      dict.Add(New FBEFData() With {
        .FieldName = fbFieldName,
        .FieldValue = escapedValue
        })

      dict.Add(New FBEFData() With {
        .FieldName = "F" & CStr(fieldNum),
        .FieldValue = escapedValue
        })

      'Forms subtitute
      dict.Add(New FBEFData() With {
        .FieldName = "Field" & CStr(fieldNum),
        .FieldValue = escapedValue
        })

      dict.Add(New FBEFData() With {
        .FieldName = "FILE.FIELD" & CStr(fieldNum),
        .FieldValue = escapedValue
        })

      ' If several fields carry the key or key visual flag, the last one in collection order wins.
      If FieldCol(i).KeyField = True Then keyVariable = fieldValue
      If FieldCol(i).KeyVisualField = True Then keyVisualVariable = fieldValue

    Next

    Dim user As User = business.LoggedInUser

    dict.Add(New FBEFData("FILE.PROJECTID", FB.ProjectID))

    dict.Add(New FBEFData("PROJECTID", FB.ProjectID))
    dict.Add(New FBEFData("FILE.FILEID", FB.FileID))
    dict.Add(New FBEFData("FILE.DATECHANGED", Me.GetDateString(FB.DateChanged)))
    dict.Add(New FBEFData("FILE.DATESTARTED", Me.GetDateString(FB.DateStarted)))
    dict.Add(New FBEFData("FILE.DESTRUCTION", Me.GetDateString(FB.Destruction)))
    dict.Add(New FBEFData("FILE.KEYVALUE", keyVariable))
    dict.Add(New FBEFData("FILE.KEYVISUALVALUE", keyVisualVariable))
    dict.Add(New FBEFData("DOCUMENT.DOCUMENTID", CStr(Me.DocumentID)))
    dict.Add(New FBEFData("DOCUMENT.DIVIDER", FBFunctions.EscapeValueForJSON(Me.Divider)))
    dict.Add(New FBEFData("DIVIDER", FBFunctions.EscapeValueForJSON(Me.Divider)))
    dict.Add(New FBEFData("DOCUMENT.SEPARATOR", FBFunctions.EscapeValueForJSON(Me.Separator)))
    dict.Add(New FBEFData("SEPARATOR", FBFunctions.EscapeValueForJSON(Me.Separator)))
    ' The barcode form is wrapped in asterisks, the Code 39 start and stop character. With FileID
    ' 12 and OriginID 345 it reads *EF12X345*, while ID and DOCID below carry EF12X345 without
    ' them.
    dict.Add(New FBEFData("DOCUMENT.BARCODEID", "*EF" & CStr(FB.FileID) & "X" &
                          CStr(Me.OriginID) & "*"))

    dict.Add(New FBEFData("DOCUMENT.BATCHDATE", GetDateString(Me.BatchDate)))
    dict.Add(New FBEFData("DOCUMENT.DATECREATED", GetDateString(Me.DateCreated)))
    dict.Add(New FBEFData("DOCUMENT.DATEFILED", GetDateString(Me.DateFiled)))
    dict.Add(New FBEFData("DOCUMENT.DOCUMENTDATE", GetDateString(Me.DocumentDate)))
    dict.Add(New FBEFData("DOCUMENT.EXTENSION", Me.Extension))
    dict.Add(New FBEFData("USER", user.Name))
    dict.Add(New FBEFData("USER.NAME", user.Name))
    dict.Add(New FBEFData("USER.DISPLAYNAME", FBFunctions.EscapeValueForJSON(user.DisplayName)))

    dict.Add(New FBEFData("USER.CONTACT", FBFunctions.EscapeValueForJSON(user.DisplayName)))
    dict.Add(New FBEFData("USER.USERID", user.UserID.ToString()))
    dict.Add(New FBEFData("USER.ADMIN", user.Admin.ToString()))
    dict.Add(New FBEFData("USER.ACCESSADMIN", user.AccessAdmin))
    dict.Add(New FBEFData("USER.ADDRESS1", FBFunctions.EscapeValueForJSON(user.Address1)))
    dict.Add(New FBEFData("USER.ADDRESS2", FBFunctions.EscapeValueForJSON(user.Address2)))
    dict.Add(New FBEFData("USER.CITY", FBFunctions.EscapeValueForJSON(user.City)))
    dict.Add(New FBEFData("USER.STATE", user.State))
    dict.Add(New FBEFData("USER.ZIP", user.Zip))
    dict.Add(New FBEFData("USER.PHONE", user.Phone))
    dict.Add(New FBEFData("USER.FAX", user.Fax))
    dict.Add(New FBEFData("USER.EMAIL", user.Email))
    dict.Add(New FBEFData("USER.TIMEZONE", user.TimeZone))
    dict.Add(New FBEFData("USER.WEBSITE", user.Website))
    dict.Add(New FBEFData("USER.FBGUID", user.FBGUID))
    ' DOCUMENTID is OriginID, so a pointer document reports the document it points at.
    ' DOCUMENT.DOCUMENTID above holds its own ID.
    dict.Add(New FBEFData("DOCUMENTID", Me.OriginID))
    dict.Add(New FBEFData("ID", "EF" & FB.FileID & "X" & CStr(Me.OriginID)))
    dict.Add(New FBEFData("DOCID", "EF" & FB.FileID & "X" & CStr(Me.OriginID)))
    dict.Add(New FBEFData("DOCUMENT.DESCRIPTION", Me.Description))
    dict.Add(New FBEFData("DOCUMENT.PAGES", Me.Pages.ToString))
    dict.Add(New FBEFData("FILE.LABELPRINTED", Me.GetDateString(FB.LabelPrinted)))

    'Add EForm Variables, if found
    If Not IsNothing(eform) Then
      'put rest of eform variables
      dict.Add(New FBEFData("EFORM.SEPARATOR", eform.Separator))
      dict.Add(New FBEFData("EFORM.DIVIDER", eform.Divider))
      dict.Add(New FBEFData("EFORM.EFORMID", eform.EformID))
      dict.Add(New FBEFData("EFORM.EXTENSION", eform.Extension))
      dict.Add(New FBEFData("EFORM.NAME", eform.Name))
      dict.Add(New FBEFData("EFORM.PROJECTID", eform.ProjectID))
    End If
    ' DATE, TIME and DATETIME use the current culture. NOW uses the invariant culture, so its text
    ' does not depend on the user's locale.
    dict.Add(New FBEFData("DATE", DateTime.Today.ToString("d")))
    dict.Add(New FBEFData("TIME", DateTime.Now.ToString("t")))
    dict.Add(New FBEFData("DATETIME", DateTime.Today.ToString("d") & " " & DateTime.Now.ToString("t")))
    dict.Add(New FBEFData("NOW", DateTime.Now.ToString(CultureInfo.InvariantCulture)))
    ' FB and FieldCol are disposed here. The returned list holds only strings.
    FB.Dispose()
    FieldCol.Dispose()

    Return dict
  End Function

  ''' <summary>
  ''' The 1990/01/01 unset sentinel becomes an empty string. Any other date uses the current
  ''' culture's default format.
  ''' </summary>
  Private Function GetDateString(ByVal dateObj As DateTime) As String
    If DateTime.Compare(dateObj, New DateTime(1990, 1, 1)) = 0 Then
      Return String.Empty
    Else
      Return dateObj.ToString
    End If

  End Function

  '''<code>Property</code>
  ''' <summary>
  ''' handles addition of new objects from the collections and assigns the current object ID to the added
  ''' object's parent ID
  ''' </summary>
  ''' <param name="NewObject">new object being added</param>
  ''' <param name="Cancel">boolean cancel flag.. if set to true the object will not be added</param>
  ''' <remarks></remarks>
  Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)

    'Test the NewObject for types of child objects so we can set the ObjectID
    If TypeOf (NewObject) Is Annotation Then
      ' Every child added to a wired collection is keyed to OriginID, so the children of a pointer
      ' document attach to the document it points at. Types not listed here keep whatever ID they
      ' came with.
      DirectCast(NewObject, Annotation).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is DocumentComment Then
      DirectCast(NewObject, DocumentComment).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is DocumentRel Then
      DirectCast(NewObject, DocumentRel).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is DocumentSec Then
      DirectCast(NewObject, DocumentSec).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is DocumentSig Then
      DirectCast(NewObject, DocumentSig).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is EformData Then
      DirectCast(NewObject, EformData).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is EformDetail Then
      DirectCast(NewObject, EformDetail).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is Word Then
      DirectCast(NewObject, Word).DocumentID = Me.OriginID
    ElseIf TypeOf (NewObject) Is Page Then
      DirectCast(NewObject, Page).DocumentID = Me.OriginID
    End If

  End Sub

  ''' <summary>
  ''' When DocPtr is non-zero, it holds the ID of the document this one points at. Child records and
  ''' annotations are keyed by that ID instead of this object's own ID.
  ''' </summary>
  Public Function OriginID() As Long
    If Me.DocPtr <> 0 Then
      Return Me.DocPtr
    Else
      Return Me.m_ObjectID
    End If
  End Function

#End Region

#Region "IDisposable Implementation"

  ''' <summary>
  ''' This lock is shared by all instances. SetBITMAP holds it while encoding multi-frame TIFFs.
  ''' </summary>
  Private Shared oLock As New Object

  Private disposedValue As Boolean = False        ' To detect redundant calls

  ' IDisposable
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    ' The child collections are disposed and released only on an explicit Dispose. The finalizer
    ' path only marks the object as disposed.
    If Not Me.disposedValue Then
      If disposing Then
        ' dispose managed state (managed objects).
        If Not Me.m_Annotations Is Nothing Then Me.m_Annotations.Dispose()
        If Not Me.m_DocumentComments Is Nothing Then Me.m_DocumentComments.Dispose()
        If Not Me.m_DocumentRels Is Nothing Then Me.m_DocumentRels.Dispose()
        If Not Me.m_DocumentSecs Is Nothing Then Me.m_DocumentSecs.Dispose()
        If Not Me.m_DocumentSigs Is Nothing Then Me.m_DocumentSigs.Dispose()
        If Not Me.m_EformData Is Nothing Then Me.m_EformData.Dispose()
        If Not Me.m_EformDetails Is Nothing Then Me.m_EformDetails.Dispose()
        If Not Me.m_Words Is Nothing Then Me.m_Words.Dispose()
        If Not Me.m_settings Is Nothing Then Me.m_settings.Dispose()

        Me.m_Annotations = Nothing
        Me.m_DocumentComments = Nothing
        Me.m_DocumentRels = Nothing
        Me.m_DocumentSecs = Nothing
        Me.m_DocumentSigs = Nothing
        Me.m_EformData = Nothing
        Me.m_EformDetails = Nothing
        Me.m_Words = Nothing
        Me.m_settings = Nothing


        ' release base resources
        MyBase.Dispose()
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Overrides Sub Dispose()
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

  Protected Overrides Sub Finalize()
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(False)
    MyBase.Finalize()
  End Sub

#End Region

#Region "TemporaryMethods"

#Region " EForms - Remove these once eforms is live "

  '''<code>EFORM MEHOD</code>
  ''' <summary>
  ''' Allows the user to Convert an Existing object to a Document Setup for indexing
  ''' </summary>
  ''' <param name="DocSetRole">Indicates the document type.</param>
  ''' <param name="Resolution">Resolution of the created TIFF pages.</param>
  ''' <param name="FromAutomationProcess">Indicates if the conversion is from Automation Process.</param>
  ''' <param name="ProcessType">Route type of the calling automation process.</param>
  ''' <remarks></remarks>
  Public Sub ConvertToDocSet(Optional ByVal DocSetRole As FBEnumerations.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Excluded,
                                                Optional ByVal Resolution As Integer = 300,
       Optional ByVal FromAutomationProcess As Boolean = False, Optional ByVal ProcessType As FBEnumerations.RouteType = FBEnumerations.RouteType.Unknown)

    ' The extension is upper-cased in place before the supported-type check.
    m_Extension = m_Extension.ToUpper

    'Checking the Document Extension should be among non-native but Aspose Support Exnxtensions only. This is to prevent execution for file docbreaks, native outlook etc
    If ("PDF,DOC,DOCX,XLS,XLSX,TIF,TIFF").Contains(m_Extension) = True Then

      Dim nTiffResolution As Integer = Resolution
      Dim oStream3 As MemoryStream
      Dim licenseByteData = My.Resources.Aspose_Total
      ' The temp file is created here. The final delete below swallows errors, covering the
      ' branches that already removed it and the TIFF branch that never used it.
      Dim tmpFile As String = System.IO.Path.GetTempFileName 'temp path

      'For future: Why does this method clone THIS document for the conversion to Docset?  It had to be cloned
      'back to itself as the sortorder, condidtions, etc of this document are then updated anyways!! 
      Dim doc As Document = Me.Clone
      ' The clone gets ID 0 so it is stored as a new document. Its extension becomes TIF unless
      ' the source is already a TIFF.
      doc.ID = 0
      doc.Extension = IIf(Me.IsTIFF, Me.Extension, "TIF")

      Select Case m_Extension

        Case "PDF"

          If FromAutomationProcess = True Then
            Dim Bus As JalneVan.Business.Standard = CType(Me.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)

            ' The OCR engine is created on the business object only when it has none, with deskew,
            ' despeckle, rotation and word calculation turned on.
            If Not Bus Is Nothing AndAlso Bus.OCREngine Is Nothing Then
              Bus.OCREngine =
                New FBOCRA With
                {
                  .ApplyDeskew = True,
                  .ApplyDespeckle = True,
                  .ApplyRotation = True,
                  .CalculateWords = True
                }
            End If

            ' For AutoIndex and AutoOCR, the route type is handed to the engine before the
            ' conversion.
            If ProcessType = JalneVan.FBEnumerations.RouteType.AutoIndex Or ProcessType = JalneVan.FBEnumerations.RouteType.AutoOCR Then
              'Used for TIFF Conversion - Control passes on via Aspose.Pdf while calling from the OCR High Level Implementation for TIFF conversion. 
              Bus.OCREngine.ParentRouteType = ProcessType
            End If

            doc.BinaryData = Bus.OCREngine.ConvertPDFToTiff(Me.BinaryData)

          Else

            Dim license As New Aspose.Pdf.License()
            oStream3 = New MemoryStream(licenseByteData)
            license.SetLicense(oStream3)
            Dim data2 As New MemoryStream(BinaryData)
            Dim tmpPdfPath As String = System.IO.Path.GetTempFileName
            Dim sw As Aspose.Pdf.Facades.PdfConverter = Nothing
            Try

              ' The PDF is converted from a temporary copy on disk. Both temp files are deleted in
              ' Finally, whether or not the conversion succeeds.
              SaveToDisk(tmpPdfPath)

              sw = New Aspose.Pdf.Facades.PdfConverter
              sw.Resolution = New Aspose.Pdf.Devices.Resolution(Resolution)
              sw.BindPdf(tmpPdfPath)
              sw.DoConvert()

              Dim ts As New Aspose.Pdf.Devices.TiffSettings
              ts.Depth = Aspose.Pdf.Devices.ColorDepth.Format4bpp
              ts.Compression = Aspose.Pdf.Devices.CompressionType.CCITT4

              sw.SaveAsTIFF(tmpFile, ts, New WinAPIIndexBitmapConverter())
              sw.Close()

              doc.BinaryData = System.IO.File.ReadAllBytes(tmpFile)
              doc.Path = String.Empty
              System.IO.File.Delete(tmpFile)
            Catch ex As Exception
              If Not sw Is Nothing Then sw.Close()
              Throw New JalneVan.FBException(JalneVan.FBEnumerations.ErrorCodes.Error_None, ex)
            Finally
              System.IO.File.Delete(tmpFile)
              System.IO.File.Delete(tmpPdfPath)
              oStream3.Dispose()
              data2.Dispose()
            End Try
          End If
          Me.DocSet.Add(doc, True, True, Resolution)

        Case "DOC", "DOCX"

          Dim license As New Aspose.Words.License
          oStream3 = New MemoryStream(licenseByteData)
          license.SetLicense(oStream3)
          Dim data2 As New MemoryStream(BinaryData)
          Dim wrd As Aspose.Words.Document = New Aspose.Words.Document(data2)

          Dim sve As Aspose.Words.Saving.ImageSaveOptions = Nothing
          sve = New Aspose.Words.Saving.ImageSaveOptions(Aspose.Words.SaveFormat.Tiff)
          sve.TiffCompression = Aspose.Words.Saving.TiffCompression.Ccitt4
          sve.Resolution = CSng(nTiffResolution)
          sve.JpegQuality = 65

          wrd.Save(tmpFile, sve)
          data2.Dispose()
          doc.BinaryData = System.IO.File.ReadAllBytes(tmpFile)
          System.IO.File.Delete(tmpFile)
          Me.DocSet.Add(doc, True, True, Resolution)

        Case "XLS", "XLSX"

          Dim license As New Aspose.Cells.License
          oStream3 = New MemoryStream(licenseByteData)
          license.SetLicense(oStream3)

          Dim data2 As New MemoryStream(BinaryData)
          Dim wb As Aspose.Cells.Workbook = New Aspose.Cells.Workbook(data2)
          Dim options = New Aspose.Cells.Rendering.ImageOrPrintOptions
          options.ImageFormat = ImageFormat.Tiff
          options.TiffCompression = Aspose.Cells.Rendering.TiffCompression.CompressionCCITT4
          options.HorizontalResolution = (nTiffResolution)
          options.VerticalResolution = (nTiffResolution)
          options.Quality = 65
          Dim sr As New Aspose.Cells.Rendering.WorkbookRender(wb, options)

          sr.ToImage(tmpFile)
          data2.Dispose()
          doc.BinaryData = System.IO.File.ReadAllBytes(tmpFile)
          System.IO.File.Delete(tmpFile)
          Me.DocSet.Add(doc, True, True, Resolution)

        Case "TIF", "TIFF"

          'need to work on this render
          doc.BinaryData = Me.BinaryData
          Me.DocSet.Add(doc, True, True, Resolution)
      End Select

      Try
        System.IO.File.Delete(tmpFile)
      Catch
      End Try

      ' This document takes the doc set GUID of the first converted item and the requested role.
      If Me.DocSet.Count >= 1 Then
        Me.DocSetGUID = Me.DocSet(0).DocSetGUID
        Me.DocSetRole = DocSetRole

        'If we retained the first page of the document, or if this document is a TIFF to begin with
        If DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included Or Me.IsTIFF() Then
          ' When the first document is kept, or the source was already a TIFF, this document takes
          ' over the first item's content and extension with sort order 1, and the others follow
          ' from 2. With four items, this document becomes 1 and the remaining three become 2, 3
          ' and 4.
          Me.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
          Me.BinaryData = Me.DocSet(0).BinaryData
          Me.Extension = Me.DocSet(0).Extension
          Me.SortOrder = 1
          Me.DocSet.RemoveAt(0)

          For i As Integer = 0 To Me.DocSet.Count - 1
            Me.DocSet(i).SortOrder = i + 2
          Next
        Else 'where first page was excluded AND not a TIFF

          ' When the first document is not kept, the doc set items are numbered 1, 2, 3 and so on.
          For i As Integer = 0 To Me.DocSet.Count - 1
            'setting RemoveAt(0) for sort order of document from 1
            Me.DocSet(i).SortOrder = i + 1
          Next
        End If
      End If
    End If
  End Sub

#End Region


  ''' <summary>
  ''' One merge variable, holding a name, a value and an optional type. Both constructors escape
  ''' non-empty values for JSON. For SignatureChunk fields and empty values they only swap double
  ''' quotes for single quotes.
  ''' </summary>
  Public Class FBEFData
    Public FieldName As String = ""
    Public FieldValue As String = ""
    Public FieldType As String = ""

    Sub New()
    End Sub
    Sub New(ByVal fieldName As String, ByVal fieldValue As String, Optional ByVal fieldType As String = "")
      Me.FieldName = fieldName
      If Not String.IsNullOrEmpty(fieldValue) AndAlso Not fieldName.Contains("SignatureChunk") Then
        fieldValue = FBFunctions.EscapeValueForJSON(fieldValue)
      Else
        ' Empty values and SignatureChunk fields only have their double quotes swapped for single
        ' quotes.
        fieldValue = fieldValue.Replace("""", "'")
      End If

      Me.FieldValue = fieldValue
      '' Bind the field type in the binding to the rows 
      Me.FieldType = fieldType
    End Sub

    Sub New(ByVal data As EformData)
      Me.FieldName = data.FieldName
      If Not String.IsNullOrEmpty(data.FieldValue) AndAlso Not Me.FieldName.Contains("SignatureChunk") Then
        ' The escaped value is written back into the EformData item that was passed in, so the
        ' caller's object is modified in place.
        data.FieldValue = FBFunctions.EscapeValueForJSON(data.FieldValue)
      Else
        data.FieldValue = data.FieldValue.Replace("""", "'")
      End If

      Me.FieldValue = data.FieldValue

      Me.FieldType = ""

    End Sub
  End Class

#End Region


End Class
