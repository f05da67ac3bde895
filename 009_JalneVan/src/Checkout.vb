' Holds one checkout record linking a file to the user holding it, with check-out and check-in
' times, the check-in user and IP, the target container and a reason. Every setter except Field
' turns a NoChange SyncFlag into Edit on the first change and leaves any other flag as it is, so
' the object reports itself modified. The constructor sizes the Field array, sets the object type,
' then wires collections, in that order.
Imports JalneVan.FBEnumerations

<Serializable()> _
Public Class Checkout
    Inherits Base

#Region "Private Variables"
    Private m_FileID As Long = 0
    Private m_UserID As Long = 0 'user that is currently assigned to the file
    Private m_UserName As String = String.Empty
    Private m_UserDisplayName As String = String.Empty
    Private m_UserByDisplayName As String = String.Empty
    Private m_LoggedInUserID As Long = 0
    ''' <summary>
    ''' Defaults to the moment the object is constructed.
    ''' </summary>
    Private m_CheckedOut As System.DateTime = Date.Now
    ''' <summary>
    ''' Check-in starts at a fixed past date rather than the construction time.
    ''' </summary>
    Private m_CheckedIn As System.DateTime = CDate("1990/01/01")
    Private m_Container As String = String.Empty 'used to check in to container
    Private m_Description As String = String.Empty 'used on checkout, consumed on check in. Permanently stored only in tbl_file
    Private m_CheckInUserID As Long = 0
    Private m_CheckinIP As String = String.Empty
    ''' <summary>
    ''' Sized by SetFieldSize in the constructor and exposed through Field, whose setter does not
    ''' touch SyncFlag.
    ''' </summary>
    Friend m_Field() As String
#End Region

#Region "Public Properties"
    Public Property FileID() As Long
        Get
            Return m_FileID
        End Get
        Set(ByVal value As Long)
            ' Only NoChange becomes Edit, so a flag already set to another state is preserved.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_FileID = value
        End Set
    End Property
    Public Property CheckoutID() As Long
        Get
            ' The checkout ID is stored in the base object's m_ObjectID.
            Return m_ObjectID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_ObjectID = value
        End Set
    End Property
    Public Property LoggedInUserID() As Long
        Get
            Return m_LoggedInUserID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_LoggedInUserID = value
        End Set
    End Property
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_UserID = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_UserName = value
        End Set
    End Property
    Public Property UserDisplayName() As String
        Get
            Return m_UserDisplayName
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_UserDisplayName = value
        End Set
    End Property
    Public Property UserByDisplayName() As String
        Get
            Return m_UserByDisplayName
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_UserByDisplayName = value
        End Set
    End Property
    Public Property CheckedOut() As System.DateTime
        Get
            Return m_CheckedOut
        End Get
        Set(ByVal value As System.DateTime)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CheckedOut = value
        End Set
    End Property
    Public Property CheckedIn() As System.DateTime
        Get
            Return m_CheckedIn
        End Get
        Set(ByVal value As System.DateTime)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CheckedIn = value
        End Set
    End Property
    Public Property Field() As String()
        Get
            Return m_Field
        End Get
        Set(ByVal value As String())
            m_Field = value
        End Set
    End Property
    Public Property Container() As String
        Get
            Return m_Container
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Container = value
        End Set
    End Property
    ''' <summary>
    ''' Reason reads and writes m_Description, the same value that ToString reports.
    ''' </summary>
    Public Property Reason() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Description = value
        End Set
    End Property

    Public Property CheckInUserID() As Long
        Get
            Return m_CheckInUserID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CheckInUserID = value
        End Set
    End Property
    Public Property CheckInIP() As String
        Get
            Return m_CheckinIP
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_CheckinIP = value
        End Set
    End Property

    ''' <summary>
    ''' Checkout has no child collections of its own, so only the base wiring runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()

    End Sub
#End Region

#Region "Public Methods"


#End Region

#Region "Construction / Destruction"
    Public Sub New()
        MyBase.New()

        ' The array is sized before the object type is set and before collections are wired.
        SetFieldSize()
        m_ObjectType = FBEnumerations.ObjectType.Checkout
        WireCollections()
    End Sub
#End Region

#Region "Private Methods"
    Private Sub SetFieldSize()
        ' ReDim takes an upper bound, so a FieldCount of 5 gives six slots, indexed 0 through 5,
        ' and Preserve keeps any entries already present.
        ReDim Preserve m_Field(FBFunctions.FieldCount)
    End Sub
#End Region

#Region "Overridable Methods"
    Public Overrides Function ToString() As String
        ' The checkout time is concatenated using the default date-to-string conversion, followed
        ' by the reason.
        Return m_CheckedOut & "; " & m_Description
    End Function
    ''' <summary>
    ''' Checkout has no child objects whose IDs would need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        'Nada
    End Sub
#End Region

End Class
