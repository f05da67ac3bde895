' Represents one stored page of a document: its identifying and layout fields, the page's raw
' bytes, an encryption flag and a Settings collection that supplies the decryption parameters.
' Every data setter moves the inherited sync flag from NoChange to Edit, so code that fills a page
' from stored data must reset the flag afterwards. A page is built either from known dimensions or
' from image bytes scaled to a maximum dimension. PopulatePage later loads the bytes through
' GetByteData, decrypts them with values from Settings and can log a view audit through the
' business object found among the page's parents. SaveToDisk writes the bytes out, switching to
' the process identity when that business object has AD enabled.
Imports JalneVan.FBEnumerations
Imports JalneVan.Business
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Xml.Serialization
Imports JalneVan.UI

<Serializable()> _
Public Class Page
    Inherits JalneVan.Base
#Region "Private Variables"
    ''' <summary>
    ''' Foreign key to the owning document. It is also the first part of ToString and the ID written
    ''' to the view audit in PopulatePage.
    ''' </summary>
    Private m_DocumentID As Long = 0
    Private m_PageNumber As Integer = 0
    Private m_Extension As String = String.Empty
    Private m_Status As PageStatus = PageStatus.Active
    ''' <summary>
    ''' Default creation date, kept until a load or the CreatedDate setter replaces it.
    ''' </summary>
    Private m_CreatedDate As Date = CDate("1990/01/01")
    Private m_CreatedBy As Integer = 0
    Private m_Width As Integer = 0
    Private m_Height As Integer = 0
    ''' <summary>
    ''' Byte count of the page data. The BinaryData setter keeps it equal to the array length, but
    ''' the BinarySize setter and dataset population can set it while no data is loaded.
    ''' </summary>
    Private m_BinarySize As Long = 0
    ''' <summary>
    ''' Page content. It is Nothing until loaded, and PopulatePage replaces it with the decrypted
    ''' bytes.
    ''' </summary>
    Private m_BinaryData As Byte() = Nothing
    ''' <summary>
    ''' Excluded from both binary and XML serialization. Field initializers do not run on binary
    ''' deserialization, so a page restored that way has this field as Nothing.
    ''' </summary>
    <NonSerialized(), XmlIgnore()> Private m_settings As SettingCollection = New SettingCollection
    ''' <summary>
    ''' True when the stored bytes are encrypted. PopulatePage also tests the data itself and
    ''' rewrites this flag after each decrypt pass.
    ''' </summary>
    Private m_Encrypted As Boolean = False

#End Region

#Region "Accessors"
    ''*************************************************************************************************************
    '' Property : DocumentID
    '' Purpose  : DocumentID Accessor.
    ''*************************************************************************************************************
    Public Property DocumentID() As Long
        Set(value As Long)
            ' Only a NoChange object is promoted to Edit, and any other sync state is left as it
            ' was. Every data setter below follows this rule; the Settings setter does not touch
            ' the flag.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_DocumentID = value
        End Set
        Get
            Return (m_DocumentID)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : PageID
    '' Purpose  : PageID Accessor.
    ''*************************************************************************************************************
    Public Property PageID() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' The page's own ID is kept in the inherited m_ObjectID, not in a field of this class.
            m_ObjectID = value
        End Set
        Get
            Return (m_ObjectID)
        End Get
    End Property

    ''*************************************************************************************************************
    '' Property : Number
    '' Purpose  : Page Number Accessor.
    ''*************************************************************************************************************
    Public Property Number() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' The property is Long but the storage is Integer, so a value outside the Integer
            ' range throws an OverflowException here.
            m_PageNumber = CType(value, Integer)
        End Set
        Get
            Return (m_PageNumber)
        End Get
    End Property

    ''*************************************************************************************************************
    '' Property : Status
    '' Purpose  : Status Accessor.
    ''*************************************************************************************************************
    Public Property Status() As PageStatus
        Set(value As PageStatus)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Status = value
        End Set
        Get
            Return (m_Status)
        End Get
    End Property

    ''*************************************************************************************************************
    '' Property : Extension
    '' Purpose  : Extension Accessor.
    ''*************************************************************************************************************
    Public Property Extension() As String
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Extension = value
        End Set
        Get
            Return (m_Extension)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : CreatedDate
    '' Purpose  : CreatedDate Accessor.
    ''*************************************************************************************************************
    Public Property CreatedDate() As Date
        Set(value As Date)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CreatedDate = value
        End Set
        Get
            Return (m_CreatedDate)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : CreatedBy
    '' Purpose  : CreatedBy Accessor.
    ''*************************************************************************************************************
    Public Property CreatedBy() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' The same narrowing applies as for Number: a Long creator ID beyond the Integer range
            ' throws on conversion.
            m_CreatedBy = CType(value, Integer)
        End Set
        Get
            Return (m_CreatedBy)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : Width
    '' Purpose  : Width Accessor.
    ''*************************************************************************************************************
    Public Property Width() As Integer
        Set(value As Integer)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Width = value
        End Set
        Get
            Return (m_Width)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : Height
    '' Purpose  : Height Accessor.
    ''*************************************************************************************************************
    Public Property Height() As Integer
        Set(value As Integer)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Height = value
        End Set
        Get
            Return (m_Height)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : BinarySize
    '' Purpose  : BinarySize Accessor.
    ''*************************************************************************************************************
    Public Property BinarySize() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' Sets only the recorded size and leaves BinaryData untouched, so the two can differ,
            ' as they do after PageCollection.Populate fills BinarySize from a row.
            m_BinarySize = value
        End Set
        Get
            Return (m_BinarySize)
        End Get
    End Property

    ''*************************************************************************************************************
    '' Property : BinaryData
    '' Purpose  : BinaryData Accessor.
    ''*************************************************************************************************************
    Public Property BinaryData() As Byte()
        Set(value As Byte())
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_BinaryData = value
            ' Keeps BinarySize consistent with the array: a 2048-byte array sets it to 2048, and
            ' Nothing sets it to 0.
            If Not (value Is Nothing) Then
                m_BinarySize = value.Length
            Else
                m_BinarySize = 0
            End If
        End Set
        Get
            Return (m_BinaryData)
        End Get
    End Property

    ''*************************************************************************************************************
    '' Property : Encrypted
    '' Purpose  : Encrypted Accessor.
    ''*************************************************************************************************************
    Public Property Encrypted As Boolean
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Encrypted = value
        End Set
        Get
            Return m_Encrypted
        End Get
    End Property
#End Region
#Region "Object Specific Properties"
    ''*************************************************************************************************************
    '' Property : Settings
    '' Purpose  : Object's Metadata.
    ''*************************************************************************************************************
    <XmlIgnore()> Public Property Settings As SettingCollection
        Get
            Return (m_settings)
        End Get
        Set(value As SettingCollection)
            ' Replacing the collection does not change the sync flag and does not wire the new
            ' collection; only WireCollections does the wiring.
            m_settings = value
        End Set
    End Property
#End Region

#Region "Object Collections"
#End Region

#Region "Wire Collections"
    ''*************************************************************************************************************
    '' Function : WireCollections
    '' Purpose  : Wires the collections needed for CRUD operations.
    ''*************************************************************************************************************
    Friend Overrides Sub WireCollections()


        ' Registers the Settings collection with the base wiring. Every constructor calls this as
        ' its last step, so each new Page starts with Settings wired.
        MyBase.WireCollection(Settings)

    End Sub
#End Region

#Region "Constructors/Destructors"
    ''*************************************************************************************************************
    '' Function : New
    '' Purpose  : Class Constructor.
    ''*************************************************************************************************************
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Page
        WireCollections()
    End Sub
    ''*************************************************************************************************************
    '' Function : New 2
    '' Purpose  : Class Constructor.
    ''*************************************************************************************************************
    Public Sub New(ByVal DocumentID As Long, _
                    ByVal PageNumber As Integer, _
                    ByVal Extension As String, _
                    ByVal Status As FBEnumerations.PageStatus, _
                    ByVal Width As Integer, _
                    ByVal Height As Integer, _
                    ByVal BinaryData As Byte())

        m_ObjectType = FBEnumerations.ObjectType.Page

        ' Fields are assigned directly rather than through the properties, so construction does
        ' not promote the sync flag to Edit.
        m_DocumentID = DocumentID
        m_PageNumber = PageNumber
        m_Extension = Extension
        m_Status = Status
        m_Width = Width
        m_Height = Height
        m_BinaryData = BinaryData

        WireCollections()
    End Sub
    ''*************************************************************************************************************
    '' Function : New 2
    '' Purpose  : Class Constructor.  Preferred way Given width and height calculate proper size
    ''*************************************************************************************************************
    Public Sub New(ByVal DocumentID As Long, _
                ByVal PageNumber As Integer, _
                ByVal Extension As String, _
                ByVal Status As FBEnumerations.PageStatus, _
                ByVal MaximumDimension As Integer, _
                ByVal BinaryData As Byte())


        'Create Page and send back to thumbnail creator
        Dim oBitmap As Bitmap = Nothing
        ' The bytes must decode as an image. Nothing makes the MemoryStream constructor throw, and
        ' bytes that cannot be decoded make FromStream throw, so the constructor fails.
        Dim oMS As New System.IO.MemoryStream(BinaryData)
        oBitmap = CType(Bitmap.FromStream(oMS), Bitmap)
        oMS.Dispose()

        ' The scale factor is MaximumDimension divided by the longer side, which keeps the aspect
        ' ratio. For an 800 by 600 image and a MaximumDimension of 200, the factor is 200 / 800 =
        ' 0.25.
        Dim decPercentage As Decimal = (MaximumDimension / IIf(oBitmap.Width >= oBitmap.Height, oBitmap.Width, oBitmap.Height))

        ' The Decimal results are converted to Integer with rounding: 0.25 * 800 = 200 and 0.25 *
        ' 600 = 150, so the page records 200 by 150. The bitmap is only measured, and BinaryData
        ' keeps the original bytes.
        m_Width = decPercentage * oBitmap.Width
        m_Height = decPercentage * oBitmap.Height
        oBitmap.Dispose()

        m_ObjectType = FBEnumerations.ObjectType.Page

        m_DocumentID = DocumentID
        m_PageNumber = PageNumber
        m_Extension = Extension
        m_Status = Status
        m_BinaryData = BinaryData

        WireCollections()
    End Sub
#End Region

#Region "Tostring"
    Public Overloads Overrides Function ToString() As String
        ' Builds a name from the document ID, the dimensions and the extension. For example,
        ' DocumentID 42, a 200 by 150 page and Extension png give 42-200-150.png.
        Return String.Format("{0}-{1}-{2}.{3}", m_DocumentID, m_Width, m_Height, m_Extension)
    End Function
#End Region

#Region "SaveToDisk"
    Public Function SaveToDisk(ByVal outPath As String) As Boolean

        ' This check sits outside the Try, so it reaches the caller as Page_Save_Error with no
        ' business object and is not wrapped a second time below.
        If Me.BinaryData Is Nothing Then Throw (New FBException(ErrorCodes.Page_Save_Error, New Exception("Error saving page to disk. Binary data is undefined."), Nothing))

        Dim oRB As BaseBusiness = Nothing

        Try
            Dim oDS As New FBIO.Disk

            ' A failed parent lookup is swallowed. oRB stays Nothing, and the write takes the
            ' plain path below.
            Try
                'See if we are using AD for document permissions
                oRB = CType(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), BaseBusiness)
            Catch ex As Exception
            End Try

            'get file to disk
            If Not (IsNothing(oRB)) AndAlso oRB.IsADEnabled Then

                'Write the file under the process identity
                Using System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                    ' Impersonate with IntPtr.Zero switches to the process identity for the
                    ' duration of the Using block. The previous context is restored when the block
                    ' ends, even if PutData throws.
                    oDS.PutData(outPath, Me.BinaryData, 0)
                End Using
            Else
                'no AD checking
                oDS.PutData(outPath, Me.BinaryData, 0)
            End If

            Return (True)
        Catch ex As Exception
            ' Any failure, including one from PutData, is wrapped as Page_Save_Error along with
            ' the business object if one was found; a successful write always returns True.
            Throw (New FBException(ErrorCodes.Page_Save_Error, ex, oRB))

        End Try
    End Function
#End Region

#Region "Delete"
    ''*************************************************************************************************************
    '' Function : Delete
    '' Purpose  : Changes object status to deleted
    ''*************************************************************************************************************
    Public Overrides Function Delete() As Boolean
        ' Deletion is a soft delete: the page stays and only its status becomes Inactive. The
        ' field is written directly, so this line does not move the sync flag.
        m_Status = PageStatus.Inactive

        ' The return value of Save is ignored, so Delete reports True whenever Save does not
        ' throw.
        Save()
        Return (True)
    End Function
#End Region

#Region "Populate From Disk"
    ''*************************************************************************************************************
    '' Function : PopulatePage
    '' Purpose  : Populates the page from the disk.  All of the metadata is already loaded from getting the base
    ''            documents.
    '' Input    : None.
    '' Output   : True/False.
    ''*************************************************************************************************************
    Public Function PopulatePage() As Boolean
        ' The parameterless form always logs a document view.
        Return (PopulatePage(True))
    End Function
    ''' <summary>
    ''' Reloads the page content. Any bytes already loaded are first zeroed in place, so any other
    ''' holder of that same array sees zeros from then on.
    ''' </summary>
    Public Function PopulatePage(LogDocumentView As Boolean) As Boolean
        'Check if need to delete binary from object
        If Not (Me.BinaryData Is Nothing) Then Array.Clear(Me.BinaryData, 0, Me.BinaryData.Length)

        Dim oRB As BaseBusiness = Nothing

        Try
            'Get Page
            Dim bBinary() As Byte = New [Byte](-1) {}
            ' GetByteData supplies the stored bytes, and its result replaces the empty array
            ' allocated above.
            bBinary = GetByteData(Me, 0, 0)

            ' Assigning through the property updates BinarySize to the loaded length and, on a
            ' NoChange page, sets the sync flag to Edit.
            Me.BinaryData = bBinary

            'decrypt data
            If (Encrypted = True) Or (FBFunctions.IsDataEncrypted(Me.BinaryData)) Then
                'Get Encryption Key
                If Not (Settings.Filled) Then Settings.Fill()
                'Decrypt data
                Me.BinaryData = JalneVan.FBFunctions.DecryptData(BinaryData, Settings.GetPropertyValue("EncryptionType"), Settings.GetPropertyValue("EncryptionKey"), Settings.GetPropertyValue("EncryptionIV"))
                ' The flag is recomputed from the decrypted bytes. If they still test as
                ' encrypted, one more pass runs below, so at most two decrypt passes are made,
                ' both using the same Settings values.
                Encrypted = JalneVan.FBFunctions.IsDataEncrypted(BinaryData)

                'we will do one more decrypt if the data is still encrypted
                If Encrypted Then
                    'decrypt data
                    Me.BinaryData = FBFunctions.DecryptData(BinaryData, Settings.GetPropertyValue("EncryptionType"), Settings.GetPropertyValue("EncryptionKey"), Settings.GetPropertyValue("EncryptionIV"))
                    ' After the second pass the flag stays True if the data still tests as
                    ' encrypted. No further attempt is made, and the bytes are kept as they are.
                    Encrypted = JalneVan.FBFunctions.IsDataEncrypted(BinaryData)
                End If
            End If

            'For now we want to make document views an activity auditable item
            'we can revisit this though.  We simply do not want to log the document view when
            'say we check the pages only.
            If LogDocumentView Then
                ' A business object among the parents is required here. If none is available, the
                ' failure surfaces as Page_Load_Error.
                oRB = CType(Me.FindParent(FBEnumerations.ObjectType.Business), BaseBusiness)
                ' The view is recorded against the owning document rather than the page, with the
                ' logged-in user and the current local time.
                oRB.LogActivityAudit(Me.m_DocumentID, FBEnumerations.ObjectType.Document, oRB.LoggedInUser.ID, DateTime.Now, ChangeLogType.View)
            End If

            Return (True)
        Catch ex As Exception
            ' Any failure, including a decrypt error, is rethrown as Page_Load_Error. By then
            ' BinaryData may already hold the newly read bytes.
            Throw (New FBException(ErrorCodes.Page_Load_Error, ex, oRB))
        End Try

    End Function
#End Region


#Region "Private Functions"

    ''*************************************************************************************************************
    '' Procedure : Items_ItemAdded
    '' Purpose  : When item added give it the parent's ID
    ''*************************************************************************************************************
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        ' Casts to Page, so a non-Page object throws InvalidCastException. Setting PageID through
        ' the property also promotes a NoChange object to Edit.
        CType(NewObject, Page).PageID = m_ObjectID
    End Sub

#End Region

#Region "Update Child IDs"
    ''' <summary>
    ''' Empty override, so no child IDs are updated for a page, including any in Settings.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub
#End Region
End Class
