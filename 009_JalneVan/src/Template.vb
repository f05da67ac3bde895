' Represents a zonal OCR template record with its ID, name, project, status, audit fields and a
' ZonalOCRTemplate map whose document carries the template image bytes. Most setters move the sync
' flag from NoChange to Edit, which marks the object as changed. Template data comes in two steps:
' TemplateCollection.Populate stores the raw map XML in m_TemplateMapXML, then PopulateTemplate
' deserializes it and loads the image bytes separately through GetByteData. LoadFromDisk and
' SaveToDisk move those bytes between a file and the map. Save needs a Business parent and a
' Project parent. It stamps the audit fields and checks that the name is unique within the project
' before calling the base Save.
Imports FBToolKit
Imports System.Management
Imports System.Xml.Serialization

Public Class Template
    Inherits JalneVan.Base

#Region "Object member variables"

    ''' <summary>
    ''' Written through the TemplateName setter, which cleans the value, but the named constructor
    ''' stores its argument raw.
    ''' </summary>
    Private m_Name As String
    ''' <summary>
    ''' Save's name-uniqueness check filters by this value, so it must be set before saving.
    ''' </summary>
    Private m_ProjectID As Long = 0
    ''' <summary>
    ''' Both constructors replace this Unknown default with Active.
    ''' </summary>
    Private m_Status As FBEnumerations.TemplateStatus = FBEnumerations.TemplateStatus.Unknown
    ''' <summary>
    ''' This default lasts until Populate loads a row or the first Save sets the current time.
    ''' </summary>
    Private m_DateCreated As DateTime = CDate("1990/01/01")
    Private m_UserCreated As Long = 0
    Private m_UserNameCreated As String = ""
    Private m_LastModified As DateTime = CDate("1990/01/01")
    Private m_UserLastModified As Long = 0
    Private m_UserNameLastModified As String = ""
    ''' <summary>
    ''' Created with the object, so TemplateMap is not Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private m_TemplateMap As ZonalOCRTemplate = New ZonalOCRTemplate
    Private m_Extension As String = ""
    ''' <summary>
    ''' Friend so TemplateCollection.Populate can store the raw database XML here; PopulateTemplate
    ''' later turns it into TemplateMap.
    ''' </summary>
    Friend m_TemplateMapXML As String = ""
    Private m_IsDocumentType As Boolean = False

#End Region

#Region "Properties"

    ''' <summary>
    ''' Maps onto the base object ID. The setter changes the flag only when it is NoChange, so any
    ''' other sync state is kept.
    ''' </summary>
    Public Property TemplateID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ObjectID = Value
        End Set
    End Property

    Public Property TemplateName() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' The getter may return something other than the assigned text, because the value
            ' passes through CleanupString first.
            Me.m_Name = CleanupString(Value)
        End Set
    End Property

    Public Property Status() As FBEnumerations.TemplateStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.TemplateStatus)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Status = Value
        End Set
    End Property

    Public Property ProjectID() As Long
        Get
            Return Me.m_ProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ProjectID = Value
        End Set
    End Property

    Public Property TemplateMap() As ZonalOCRTemplate
        Get
            Return m_TemplateMap
        End Get
        Set(ByVal Value As ZonalOCRTemplate)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_TemplateMap = Value
        End Set
    End Property

    Public Property Extension() As String
        Get
            ' Stored as given but always read back in upper case, so "tif" reads as "TIF".
            Return Me.m_Extension.ToUpper()
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_Extension = Value
        End Set
    End Property
    Public ReadOnly Property TemplateMapXML() As String
        Get
            Return Me.m_TemplateMapXML
        End Get

    End Property

    Public Property DateCreated() As DateTime
        Get
            Return Me.m_DateCreated
        End Get
        Set(ByVal Value As DateTime)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_DateCreated = Value
        End Set
    End Property

    Public Property UserCreated() As Long
        Get
            Return Me.m_UserCreated
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_UserCreated = Value
        End Set
    End Property

    Public Property UserNameCreated() As String
        Get
            Return m_UserNameCreated
        End Get
        Set(ByVal Value As String)
            ' Unlike most setters, this one leaves the sync flag alone, as do UserNameLastModified
            ' and IsDocumentType.
            m_UserNameCreated = Value
        End Set
    End Property


    Public Property LastModifiedDate() As DateTime
        Get
            Return Me.m_LastModified
        End Get
        Set(ByVal Value As DateTime)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_LastModified = Value
        End Set
    End Property

    Public Property LastModifiedUser() As Long
        Get
            Return Me.m_UserLastModified
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_UserLastModified = Value
        End Set
    End Property

    Public Property UserNameLastModified() As String
        Get
            Return m_UserNameLastModified
        End Get
        Set(ByVal Value As String)
            m_UserNameLastModified = Value
        End Set
    End Property

    Public Property IsDocumentType() As Boolean
        Get
            Return m_IsDocumentType
        End Get
        Set(ByVal Value As Boolean)
            m_IsDocumentType = Value
        End Set
    End Property

    Public ReadOnly Property IsNewTemplate() As Boolean
        Get
            ' A template counts as new only when it has no ID and its document size is 0, so any
            ' template loaded with an ID is not new.
            If Me.TemplateID = 0 AndAlso Me.TemplateMap.Document.DocumentSize = 0 Then
                Return True
            End If
            Return False
        End Get
    End Property

#End Region

#Region "Object methods"

    ' Wire up the object collections
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    '' Constructor
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Template
        ' Status is assigned through the property so the sync-flag rule applies to it.
        Me.Status = FBEnumerations.TemplateStatus.Active
        WireCollections()
    End Sub

    '' Constructor
    Public Sub New(ByVal Name As String)
        m_ObjectType = FBEnumerations.ObjectType.Template
        ' The field is set directly, which skips CleanupString and the sync flag.
        m_Name = Name
        Me.Status = FBEnumerations.TemplateStatus.Active
        WireCollections()
    End Sub

    '' Save class to the database
    Public Overrides Function Save() As Long

        ' Find the parent business object
        Dim objBusiness As Business.BaseBusiness = Me.FindParent(FBEnumerations.ObjectType.Business)

        ' A Business parent is required because it supplies the logged-in user for auditing and
        ' the wiring for the uniqueness query.
        If objBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), objBusiness)
        End If

        ' Find the project
        Dim objProject As Project
        Try
            ' If the Project lookup throws, the business object creates a Project parent for this
            ' template through MakeBaseObjectParent.
            objProject = Me.FindParent(FBEnumerations.ObjectType.Project)
        Catch Ex As Exception
            objProject = objBusiness.MakeBaseObjectParent(Me)
        End Try

        If objProject Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Template is not associated with a Project object"), objBusiness)
        End If

        ' Set the audit info
        With Me
            ' Audit fields are written to the members, bypassing the setters. Modified is
            ' set to now on every save, created only on the first save.
            .m_LastModified = Now
            If .m_ObjectID = 0 Then
                .m_DateCreated = Now
                .m_UserCreated = objBusiness.LoggedInUser.UserID
            End If
            .m_UserLastModified = objBusiness.LoggedInUser.UserID
        End With

        ' We are only allowing one unique template name within a project.  
        ' This includes document types!!

        Dim TemplateColl As New TemplateCollection
        ' The collection is wired to the business object before Fill so that it can load
        ' templates.
        objBusiness.WireCollection(TemplateColl)
        TemplateColl.Filter.ProjectID = Me.ProjectID
        ' Document-type templates are checked only against other document types; all other
        ' templates are checked against every template in the project.
        If IsDocumentType Then
            TemplateColl.Filter.IsDocumentType = True
        End If
        TemplateColl.Fill()
        ' Names are compared trimmed and case-insensitively, so " Invoice" and "INVOICE" count as
        ' the same name.
        Dim CheckTemplate As Template = TemplateColl.FindTemplate(Me.TemplateName)
        ' A match is allowed only when it is this same template being re-saved. A new template (ID
        ' 0) whose name matches a stored template with ID 5 throws.
        If CheckTemplate Is Nothing OrElse CheckTemplate.TemplateID = Me.TemplateID Then
            ' Call save from the base class
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Template_Name_Already_Exists, New Exception(Me.TemplateName & " already exists."), objBusiness)
        End If

    End Function

    Public Overrides Function ToString() As String
        ' Returns the name field, which is Nothing until a name is set.
        Return Me.m_Name
    End Function

    Public Overrides Sub UpdateChildIDs()
        ' No children
    End Sub

#End Region

#Region "Template Data"

    Public Function PopulateTemplate() As Boolean

        ' With no stored XML, the current TemplateMap is left untouched.
        If Not String.IsNullOrEmpty(TemplateMapXML) Then
            'Deserialize XML Data into the Template Object
            Me.TemplateMap = CType(FBFunctions.DeserializeFromString(TemplateMapXML, New ZonalOCRTemplate().GetType), ZonalOCRTemplate)

            ' Free memory for Image/Template
            If Not Me.TemplateMap.Document.BinaryData Is Nothing Then
                ' The bytes that came from the XML are zeroed before being replaced by the bytes
                ' fetched below.
                Array.Clear(Me.TemplateMap.Document.BinaryData, 0, Me.TemplateMap.Document.BinaryData.Length)
            End If

            Try
                ' The image bytes are fetched separately from the map XML and attached to the
                ' freshly deserialized document.
                Me.TemplateMap.Document.BinaryData = GetByteData(Me, 0, 0)
            Catch e As FBException
                ' FBException is caught first so that it also becomes the inner error of a
                ' Template_Load_Error.
                Throw New FBException(FBEnumerations.ErrorCodes.Template_Load_Error, e, Nothing)
            Catch e As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Template_Load_Error, e, Nothing)
            End Try
        Else
            'No Data Coming back.
        End If
    End Function

    Public Function LoadFromDisk(ByVal inPath As String, Optional ByVal CheckJPEG As Boolean = True) As Boolean

        If Not My.Computer.FileSystem.FileExists(inPath) = True Or inPath.Trim() = "" Then
            ' This check runs outside the Try, so a missing or blank path raises
            ' Template_Does_Not_Exist rather than Template_Load_Error.
            Throw New FBException(FBEnumerations.ErrorCodes.Template_Does_Not_Exist, New Exception(), Nothing)
        End If

        Try

            ' Only check for jpeg encoded tiffs if this is a NEW template
            If CheckJPEG Then
                ' IsNewTemplate short-circuits the test, so the JPEG-TIFF probe runs only for
                ' templates that are not new. The image utility reads new templates and
                ' JPEG-encoded TIFFs, and all other files are read raw from disk.
                If Me.IsNewTemplate OrElse FBImageUtility.IsJpegEncodedTIFF(inPath) Then
                    Me.TemplateMap.Document.BinaryData = FBImageUtility.GetBinaryData(inPath)
                Else
                    Dim objDisk As New FBIO.Disk
                    Me.TemplateMap.Document.BinaryData = objDisk.GetData(inPath, 0, 0)
                End If
            Else
                Dim objDisk As New FBIO.Disk
                Me.TemplateMap.Document.BinaryData = objDisk.GetData(inPath, 0, 0)
            End If

            ' The dot must come after the first character of the file name and must not be the
            ' last character. For "C:\dir\a.tif" the separator is at 6 and the dot at 8, so the
            ' extension is "tif". For "C:\dir\.tif" or "a." no extension is taken, and the
            ' previous one is kept.
            If inPath.LastIndexOf(".") > inPath.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1 And _
                inPath.LastIndexOf(".") < inPath.Length - 1 Then
                ' Written to the field directly, so loading a file does not change the sync flag.
                m_Extension = inPath.Substring(inPath.LastIndexOf(".") + 1)
            End If

            Return True
        Catch ex As Exception
            ' Any read failure is rethrown as Template_Load_Error with the original exception
            ' inside.
            Throw (New FBException(FBEnumerations.ErrorCodes.Template_Load_Error, ex, Nothing))
        End Try

    End Function

    Public Function SaveToDisk(ByVal outPath As String) As Boolean

        If Me.TemplateMap.Document.BinaryData Is Nothing Then
            ' Saving needs image bytes, either from LoadFromDisk or from PopulateTemplate.
            Throw (New FBException(FBEnumerations.ErrorCodes.Template_Save_Error, New Exception(), Nothing))
        End If

        Try

            Dim objDisk As New FBIO.Disk
            ' Writes the whole byte array to outPath starting at offset 0.
            objDisk.PutData(outPath, Me.TemplateMap.Document.BinaryData, 0)


            Return True
        Catch ex As Exception
            Throw (New FBException(FBEnumerations.ErrorCodes.Template_Save_Error, ex, Nothing))
        End Try

    End Function

#End Region

End Class
