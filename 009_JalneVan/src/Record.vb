' Holds one record as a serializable Base-derived object: the policy, document and file IDs it
' belongs to, its status, planned and actual destruction dates, who or what destroyed it, settings
' for a new destruction date, and audit stamps. Every property except RecordID simply wraps its
' own field; RecordID keeps its value in the base object ID field and updates the base sync flag.
' Both constructors tag the object as a Record and wire collections through the base class. Save
' needs the object to sit under a Business object in its parent tree, because it takes the
' logged-in user from there to stamp the audit fields before handing off to the base save.
Imports Core.Models.Enums
Imports Core.Models.Helpers

<Serializable()> _
Public Class Record
    Inherits Base

#Region "Private Members"
    Private m_RecordID As Long = 0
    Private m_PolicyID As Long = 0
    Private m_DocumentID As Long = 0
    Private m_FileID As Long = 0
    Private m_Status As FBEnumerations.RecordStatus = FBEnumerations.RecordStatus.Active
    ''' <summary>
    ''' Each Date field starts as the string 1990/01/01 converted to a Date, so an untouched date
    ''' always holds that value.
    ''' </summary>
    Private m_DestructionDate As Date = "1990/01/01"
    Private m_ActualDestructionDate As Date = "1990/01/01"
    Private m_DestructionUser As Long = 0
    Private m_Reason As String = String.Empty
    Private m_DestructionSource As FBEnumerations.DestructionSource = FBEnumerations.DestructionSource.AutomationProcess
    ''' <summary>
    ''' Save treats this default as meaning the record was never saved, so setting DateCreated to a
    ''' real 1990/01/01 would make the next Save stamp it again as new.
    ''' </summary>
    Private m_DateCreated As Date = "1990/01/01"
    Private m_DateModified As Date = "1990/01/01"
    Private m_UserCreated As Long = 0
    Private m_UserModified As Long = 0
    Private m_DestructionDays As Integer = 0
    Private m_DestructionMonths As Integer = 0
    Private m_DestructionYears As Integer = 0
    ''' <summary>
    ''' Defaults to None, so no new destruction date option is chosen until a caller sets one.
    ''' </summary>
    Private m_NewDestructionDateOptions As FBEnumerations.NewDestructionDateOptions = JalneVan.FBEnumerations.NewDestructionDateOptions.None
    Private m_SpecificDate As Date = "1990/01/01"
    ''' <summary>
    ''' Starts True, unlike the other flag-like fields, which start at zero or their first default.
    ''' </summary>
    Private m_RetainRecordFile As Boolean = True
    Private m_RemainingRecordInFile As Integer = 0
    Private m_DocumentIDs As String = String.Empty
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The ID is read from and written to the base object ID field, so Base and any code that reads
    ''' that field see the same value.
    ''' </summary>
    Public Property RecordID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Assigning an ID moves an unchanged object into the Edit sync state, while a flag
            ' already in any other state is kept as it is.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ObjectID = Value
        End Set
    End Property
    Public Property PolicyID() As Long
        Get
            Return Me.m_PolicyID
        End Get
        Set(ByVal Value As Long)
            Me.m_PolicyID = Value
        End Set
    End Property
    Public Property DocumentID() As Long
        Get
            Return Me.m_DocumentID
        End Get
        Set(ByVal Value As Long)
            Me.m_DocumentID = Value
        End Set
    End Property
    Public Property FileID() As Long
        Get
            Return Me.m_FileID
        End Get
        Set(ByVal Value As Long)
            Me.m_FileID = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.RecordStatus
        Get
            Return Me.m_Status
        End Get
        Set(ByVal Value As FBEnumerations.RecordStatus)
            Me.m_Status = Value
        End Set
    End Property
    Public Property DestructionDate() As Date
        Get
            Return Me.m_DestructionDate
        End Get
        Set(ByVal Value As Date)
            Me.m_DestructionDate = Value
        End Set
    End Property
    Public Property ActualDestructionDate() As Date
        Get
            Return Me.m_ActualDestructionDate
        End Get
        Set(ByVal Value As Date)
            Me.m_ActualDestructionDate = Value
        End Set
    End Property
    Public Property DestructionUser() As Long
        Get
            Return Me.m_DestructionUser
        End Get
        Set(ByVal Value As Long)
            Me.m_DestructionUser = Value
        End Set
    End Property
    Public Property Reason() As String
        Get
            Return Me.m_Reason
        End Get
        Set(ByVal Value As String)
            Me.m_Reason = Value
        End Set
    End Property
    Public Property DestructionSource() As FBEnumerations.DestructionSource
        Get
            Return Me.m_DestructionSource
        End Get
        Set(ByVal Value As FBEnumerations.DestructionSource)
            Me.m_DestructionSource = Value
        End Set
    End Property
    Public Property DateCreated() As Date
        Get
            Return Me.m_DateCreated
        End Get
        Set(ByVal Value As Date)
            Me.m_DateCreated = Value
        End Set
    End Property

    Public Property DateModified() As Date
        Get
            Return Me.m_DateModified
        End Get
        Set(ByVal Value As Date)
            Me.m_DateModified = Value
        End Set
    End Property
    Public Property UserCreated() As Long
        Get
            Return Me.m_UserCreated
        End Get
        Set(ByVal Value As Long)
            Me.m_UserCreated = Value
        End Set
    End Property

    Public Property UserModified() As Long
        Get
            Return Me.m_UserModified
        End Get
        Set(ByVal Value As Long)
            Me.m_UserModified = Value
        End Set
    End Property
    Public Property DestructionDays() As Integer
        Get
            Return Me.m_DestructionDays
        End Get
        Set(value As Integer)
            Me.m_DestructionDays = value
        End Set
    End Property
    Public Property DestructionMonths() As Integer
        Get
            Return Me.m_DestructionMonths
        End Get
        Set(Value As Integer)
            Me.m_DestructionMonths = Value
        End Set
    End Property
    Public Property DestructionYears() As Integer
        Get
            Return Me.m_DestructionYears
        End Get
        Set(Value As Integer)
            Me.m_DestructionYears = Value
        End Set
    End Property
    Public Property NewDestructionDateOptions() As FBEnumerations.NewDestructionDateOptions
        Get
            Return Me.m_NewDestructionDateOptions
        End Get
        Set(ByVal Value As FBEnumerations.NewDestructionDateOptions)
            Me.m_NewDestructionDateOptions = Value
        End Set
    End Property
    Public Property SpecificDate() As Date
        Get
            Return Me.m_SpecificDate
        End Get
        Set(ByVal Value As Date)
            Me.m_SpecificDate = Value
        End Set
    End Property
    Public Property RetainRecordFile() As Boolean
        Get
            Return Me.m_RetainRecordFile
        End Get
        Set(ByVal Value As Boolean)
            Me.m_RetainRecordFile = Value
        End Set
    End Property
    Public Property RemainingRecordInFile() As Integer
        Get
            Return Me.m_RemainingRecordInFile
        End Get
        Set(ByVal Value As Integer)
            Me.m_RemainingRecordInFile = Value
        End Set
    End Property
    Public Property DocumentIDs() As String
        Get
            Return Me.m_DocumentIDs
        End Get
        Set(ByVal Value As String)
            Me.m_DocumentIDs = Value
        End Set
    End Property

#End Region

#Region "Internal Methods"
    ''' <summary>
    ''' Adds nothing beyond the base wiring; both constructors call it right after setting the
    ''' object type.
    ''' </summary>
    Friend Overrides Sub WireCollections()

        MyBase.WireCollections()

    End Sub

#End Region

#Region "Constructors"
    Public Sub New()

        MyBase.New()
        ' Tags the instance as a Record before its collections are wired.
        Me.m_ObjectType = FBEnumerations.ObjectType.Record

        ' Wire this objects collections
        Me.WireCollections()

    End Sub

    ''' <summary>
    ''' Sets the object up in the same order as the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New()
        Me.m_ObjectType = FBEnumerations.ObjectType.Record

        ' Wire this objects collections
        Me.WireCollections()

    End Sub

    ''' <summary>
    ''' Stamps the audit fields from the logged-in user of the owning Business object, then returns
    ''' whatever Long the base Save returns.
    ''' </summary>
    Public Overrides Function Save() As Long
        ' Searches the parent tree for an object of type Business; a Record that is not attached
        ' under one cannot be saved.
        Dim vBusiness As JalneVan.Business.BaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
        ' The exception is raised before any field is changed, so a failed lookup leaves the audit
        ' stamps as they were.
        If vBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New System.Exception("Business Object not found in parent tree"), vBusiness)
        End If

        ' The created stamps are written only while DateCreated is still unset; the modified
        ' stamps are overwritten on every save. Date.Now is read twice, so the two values
        ' can differ by a tick.
        Dim vIsNew As Boolean = (Me.m_DateCreated = CDate("1990/01/01"))
        ' For example, on a first save DateCreated still equals 1990/01/01, so vIsNew is True and
        ' both created and modified stamps are set; on a later save only DateModified and
        ' UserModified change.
        If vIsNew Then
            Me.m_DateCreated = Date.Now
        End If
        Me.m_DateModified = Date.Now
        If vIsNew Then
            ' UserCreated is kept from the first save, while UserModified is replaced with the
            ' current user every time.
            Me.m_UserCreated = vBusiness.LoggedInUser.UserID
        End If
        Me.m_UserModified = vBusiness.LoggedInUser.UserID

        ' The base save runs only after the stamps are in place, so it sees the updated values.
        Return MyBase.Save()

    End Function

    ''' <summary>
    ''' Left empty, so a call here changes no IDs at this level.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

    Public Overrides Sub Dispose()
        ' Call the Dispose method on the base class.
        MyBase.Dispose()
        ' Ensure no Finalize method (below) is called.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' This runs only if Dispose was never called, because Dispose suppresses finalization for this
    ''' instance.
    ''' </summary>
    Protected Overrides Sub Finalize()
        ' Make sure the Dispose method (above) has been called.
        Me.Dispose()
    End Sub
#End Region
End Class
