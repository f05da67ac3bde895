' Holds one access code for a project: a short code string, its created, expiry and used dates, a
' note and a status. The ID and sync flag come from the shared Base object. Every setter promotes
' a NoChange sync flag to Edit, so a changed object can be told from an untouched one.
' GenerateAccessCode builds the code from a fresh random GUID and writes the field directly, so
' generating a code leaves the sync flag as it was.
Imports JalneVan.Business
<Serializable()>
Public Class SearchPortalAccessCode
    Inherits Base
    Private m_ProjectID As Long = 0
    ''' <summary>
    ''' All three dates start at 1 January 1990 rather than Date.MinValue. Day and month are both 1,
    ''' so CDate reads the string the same way under a day-first or a month-first culture.
    ''' </summary>
    Private m_CreatedDate As Date = CDate("1/1/1990")
    Private m_ExpireDate As Date = CDate("1/1/1990")
    Private m_UsedDate As Date = CDate("1/1/1990")
    Private m_Code As String = ""
    Private m_Note As String = ""
    Private m_Status As FBEnumerations.AccessCodeStatus = FBEnumerations.AccessCodeStatus.Active

#Region "Object Properties"
    ''' <summary>
    ''' The ID is stored in the base field m_ObjectID, so this property and the base object ID are
    ''' one value.
    ''' </summary>
    Public Property SearchPortalAccessCodeID() As Long
        Get
            Return MyBase.m_ObjectID
        End Get
        Set(value As Long)
            ' Only NoChange is promoted to Edit. Any other flag, such as Add, is kept, so an edit
            ' never overwrites it.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            MyBase.m_ObjectID = value
        End Set
    End Property
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProjectID = value
        End Set
    End Property
    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CreatedDate = value
        End Set
    End Property
    Public Property ExpireDate() As Date
        Get
            Return m_ExpireDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ExpireDate = value
        End Set
    End Property
    Public Property UsedDate() As Date
        Get
            Return m_UsedDate
        End Get
        Set(value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UsedDate = value
        End Set
    End Property
    Public Property Code() As String
        Get
            Return m_Code
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Code = value
        End Set
    End Property
    Public Property Note() As String
        Get
            Return m_Note
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Note = value
        End Set
    End Property
    Public Property Status() As FBEnumerations.AccessCodeStatus
        Get
            Return m_Status
        End Get
        Set(value As FBEnumerations.AccessCodeStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = value
        End Set
    End Property
#End Region

#Region "Object Methods"
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
    ''' <summary>
    ''' Sets the type tag kept by Base, then wires collections. This class has none of its own, so
    ''' only the base wiring runs.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.SearchPortalAccessCode
        WireCollections()
    End Sub
    Public Overrides Sub UpdateChildIDs()
        'NO CHILDREN
    End Sub
    Public Sub GenerateAccessCode(Optional length As Int32 = 5)
        ' A GUID is 16 random bytes, and Base64 turns them into 24 characters whose last two are
        ' '=' padding.
        Dim oGuid As Guid = Guid.NewGuid()
        Dim Base64String As String = Convert.ToBase64String(oGuid.ToByteArray())

        ' Removing '+', '/' and '=' leaves only A-Z, a-z and 0-9. That is at most 22 characters,
        ' and fewer when '+' or '/' occurred.
        Base64String = Base64String.Replace("+", "").Replace("=", "").Replace("/", "")
        ' For example, the default length 5 keeps the first 5 of about 22 characters, and a length
        ' of 30 keeps them all. A length of 0 gives an empty code, and a negative length makes
        ' Substring throw.
        If Base64String.Length > length Then
            m_Code = Base64String.Substring(0, length)
        Else
            m_Code = Base64String
        End If
    End Sub
#End Region
End Class
