''' <summary>
''' Notice about a record due for retention or destruction. Only the RecordNotificationID setter
''' takes part in sync tracking.
''' </summary>
<Serializable()> _
Public Class RecordNotification
    Inherits Base

#Region "Member Variables"
    ''' <summary>
    ''' Each public property except RecordNotificationID reads and writes exactly one of these
    ''' fields, with no checks, so any validation or conversion has to be added in its setter.
    ''' </summary>
    Private m_RecordNotificationID As Int64
    Private m_RecordID As Int64
    Private m_UserID As Int64
    ''' <summary>
    ''' Save never writes this field, unlike m_UserID, which Save replaces with the signed-in user's
    ''' id; whatever ByUserID was set to stays as it is.
    ''' </summary>
    Private m_ByUserID As Int64
    Private m_Status As FBEnumerations.RecordNotificationStatus
    Private m_Comment As String
    ''' <summary>
    ''' Date is a value type and can never be Nothing. The constructors give every date field
    ''' 1990/01/01, so a date that was never set reads as that value and not as Date.MinValue.
    ''' </summary>
    Private m_DateCreated As Date
    Private m_DateModified As Date
    Private m_UserCreated As Int64
    Private m_UserModified As Int64
    ''' <summary>
    ''' The destruction period is held as three separate whole-number parts, each starting at 0.
    ''' Nothing in this class links them to m_DestructionDate, so changing one does not recompute
    ''' the other.
    ''' </summary>
    Private m_DestructionDays As Integer
    Private m_DestructionMonths As Integer
    Private m_DestructionYears As Integer
    Private m_PolicyID As Int64
    Private m_ProjectID As Int64
    Private m_DocumentID As Int64
    Private m_FileID As Int64
    Private m_RecordClass As String
    Private m_DestructionDate As Date
    Private m_ProjectName As String
    Private m_Extension As String
    Private m_KeyFieldName As String
    ''' <summary>
    ''' The Key and KeyVisual fields come in parallel pairs (name, value, options, mask, type, id)
    ''' and are stored exactly as given; this class never checks that the two halves of a pair
    ''' agree.
    ''' </summary>
    Private m_KeyVisualFieldName As String
    Private m_KeyValue As String
    Private m_KeyVisualValue As String
    Private m_KeyFieldOptions As String
    Private m_KeyVisualFieldOptions As String
    Private m_KeyFieldMask As String
    Private m_KeyVisualFieldMask As String
    Private m_KeyFieldType As Integer
    Private m_KeyVisualFieldType As Integer
    Private m_KeyFieldID As Integer
    Private m_KeyVisualFieldID As Integer
    Private m_DocumentName As String
    Private m_NewDestructionDateOptions As FBEnumerations.NewDestructionDateOptions
    Private m_SpecificDate As Date
#End Region

#Region "Properties"
    ''' <summary>
    ''' The id is held in the base m_ObjectID. The constructors set m_RecordNotificationID, but this
    ''' property reads and writes m_ObjectID.
    ''' </summary>
    Public Property RecordNotificationID() As Int64
        Get
            ' The getter returns the base m_ObjectID, so the value read back is whatever that
            ' field currently holds.
            Return m_ObjectID
        End Get
        Set(ByVal Value As Int64)
            ' Only Change Value If It Is Being Modified;
            'Necessary For Dirty Object Tracking
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' The id is written without comparing it to the old value. Writing the same value, for
            ' example 5 over 5, still moves a NoChange object to Edit.
            m_ObjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike RecordNotificationID, this setter and the ones after it do not touch m_SyncFlag.
    ''' Changing only these fields leaves the flag as it was.
    ''' </summary>
    Public Property RecordID() As Int64
        Get
            Return m_RecordID
        End Get
        Set(ByVal Value As Int64)
            m_RecordID = Value
        End Set
    End Property

    Public Property UserID() As Int64
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Int64)
            m_UserID = Value
        End Set
    End Property

    Public Property ByUserID() As Int64
        Get
            Return m_ByUserID
        End Get
        Set(ByVal Value As Int64)
            m_ByUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores any value of the enumeration type, including one that is not a declared
    ''' member, because VB does not range-check enum values on assignment.
    ''' </summary>
    Public Property Status() As FBEnumerations.RecordNotificationStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.RecordNotificationStatus)
            m_Status = Value
        End Set
    End Property

    ''' <summary>
    ''' The field starts as String.Empty, but the setter accepts Nothing, so code that reads Comment
    ''' cannot assume a non-null string.
    ''' </summary>
    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal Value As String)
            m_Comment = Value
        End Set
    End Property

    Public Property DateCreated() As Date
        Get
            Return m_DateCreated
        End Get
        Set(ByVal Value As Date)
            m_DateCreated = Value
        End Set
    End Property

    Public Property DateModified() As Date
        Get
            Return m_DateModified
        End Get
        Set(ByVal Value As Date)
            m_DateModified = Value
        End Set
    End Property

    Public Property UserCreated() As Int64
        Get
            Return m_UserCreated
        End Get
        Set(ByVal Value As Int64)
            m_UserCreated = Value
        End Set
    End Property

    Public Property UserModified() As Int64
        Get
            Return m_UserModified
        End Get
        Set(ByVal Value As Int64)
            m_UserModified = Value
        End Set
    End Property

    Public Property PolicyID() As Int64
        Get
            Return m_PolicyID
        End Get
        Set(ByVal Value As Int64)
            m_PolicyID = Value
        End Set
    End Property

    Public Property ProjectID() As Int64
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Int64)
            m_ProjectID = Value
        End Set
    End Property

    Public Property DocumentID() As Int64
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Int64)
            m_DocumentID = Value
        End Set
    End Property


    Public Property FileID() As Int64
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Int64)
            m_FileID = Value
        End Set
    End Property
    Public Property RecordClass() As String
        Get
            Return m_RecordClass
        End Get
        Set(ByVal Value As String)
            m_RecordClass = Value
        End Set
    End Property

    Public Property DestructionDate() As Date
        Get
            Return m_DestructionDate
        End Get
        Set(ByVal Value As Date)
            m_DestructionDate = Value
        End Set
    End Property

    Public Property DestructionDays() As Integer
        Get
            Return m_DestructionDays
        End Get
        Set(ByVal Value As Integer)
            m_DestructionDays = Value
        End Set
    End Property

    Public Property DestructionMonths() As Integer
        Get
            Return m_DestructionMonths
        End Get
        Set(ByVal Value As Integer)
            m_DestructionMonths = Value
        End Set
    End Property

    Public Property DestructionYears() As Integer
        Get
            Return m_DestructionYears
        End Get
        Set(ByVal Value As Integer)
            m_DestructionYears = Value
        End Set
    End Property
    Public Property ProjectName() As String
        Get
            Return m_ProjectName
        End Get
        Set(ByVal Value As String)
            m_ProjectName = Value
        End Set
    End Property


    Public Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(ByVal Value As String)
            m_Extension = Value
        End Set
    End Property
    Public Property KeyFieldName() As String
        Get
            Return m_KeyFieldName
        End Get
        Set(ByVal Value As String)
            m_KeyFieldName = Value
        End Set
    End Property
    Public Property KeyVisualFieldName() As String
        Get
            Return m_KeyVisualFieldName
        End Get
        Set(ByVal Value As String)
            m_KeyVisualFieldName = Value
        End Set
    End Property

    Public Property KeyValue() As String
        Get
            Return m_KeyValue
        End Get
        Set(ByVal Value As String)
            m_KeyValue = Value
        End Set
    End Property
    Public Property KeyVisualValue() As String
        Get
            Return m_KeyVisualValue
        End Get
        Set(ByVal Value As String)
            m_KeyVisualValue = Value
        End Set
    End Property

    Public Property KeyFieldOptions() As String
        Get
            Return m_KeyFieldOptions
        End Get
        Set(ByVal Value As String)
            m_KeyFieldOptions = Value
        End Set
    End Property

    Public Property KeyVisualFieldOptions() As String
        Get
            Return m_KeyVisualFieldOptions
        End Get
        Set(ByVal Value As String)
            m_KeyVisualFieldOptions = Value
        End Set
    End Property

    Public Property KeyFieldMask() As String
        Get
            Return m_KeyFieldMask
        End Get
        Set(ByVal Value As String)
            m_KeyFieldMask = Value
        End Set
    End Property

    Public Property KeyVisualFieldMask() As String
        Get
            Return m_KeyVisualFieldMask
        End Get
        Set(ByVal Value As String)
            m_KeyVisualFieldMask = Value
        End Set
    End Property

    Public Property KeyFieldType() As Integer
        Get
            Return m_KeyFieldType
        End Get
        Set(ByVal Value As Integer)
            m_KeyFieldType = Value
        End Set
    End Property

    Public Property KeyVisualFieldType() As Integer
        Get
            Return m_KeyVisualFieldType
        End Get
        Set(ByVal Value As Integer)
            m_KeyVisualFieldType = Value
        End Set
    End Property

    ''' <summary>
    ''' Key field ids and types are 32-bit Integer, while the record, user and document ids are
    ''' Int64. Converting an Int64 above 2,147,483,647 into one of them raises an OverflowException
    ''' under VB's default overflow checking.
    ''' </summary>
    Public Property KeyVisualFieldID() As Integer
        Get
            Return m_KeyVisualFieldID
        End Get
        Set(ByVal Value As Integer)
            m_KeyVisualFieldID = Value
        End Set
    End Property

    Public Property KeyFieldID() As Integer
        Get
            Return m_KeyFieldID
        End Get
        Set(ByVal Value As Integer)
            m_KeyFieldID = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as AddTimeToCurrentSchedule from the constructors. Populate never sets it, so loaded
    ''' items keep that default.
    ''' </summary>
    Public Property NewDestructionDateOptions() As FBEnumerations.NewDestructionDateOptions
        Get
            Return m_NewDestructionDateOptions
        End Get
        Set(ByVal Value As FBEnumerations.NewDestructionDateOptions)
            m_NewDestructionDateOptions = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 1990/01/01 and is not set by Populate.
    ''' </summary>
    Public Property SpecificDate() As Date
        Get
            Return m_SpecificDate
        End Get
        Set(ByVal Value As Date)
            m_SpecificDate = Value
        End Set
    End Property

    Public Property DocumentName() As String
        Get
            Return m_DocumentName
        End Get
        Set(ByVal Value As String)
            m_DocumentName = Value
        End Set
    End Property
#End Region


#Region " Public Methods "


    ''' <summary>
    ''' Only forwards to the base. None of this class's fields is a collection, so there is nothing
    ''' extra to wire here. Both constructors call it as their last step.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub


    ' New Record Notification
    Public Sub New()
        ' Numeric fields would already be 0 by default. The explicit assignments matter for the
        ' strings and dates, which would otherwise be Nothing and 0001-01-01.
        m_RecordNotificationID = 0
        m_RecordID = 0
        m_UserID = 0
        m_ByUserID = 0
        ' New notices start Active. Populate overwrites this only when a valid Status column is
        ' present.
        m_Status = FBEnumerations.RecordNotificationStatus.Active
        m_Comment = String.Empty
        ' The string literal is converted to Date on assignment. 1990/01/01 is the default for the
        ' created, modified, destruction and specific dates.
        m_DateCreated = "1990/01/01"
        m_DateModified = "1990/01/01"
        m_UserCreated = 0
        m_UserModified = 0
        m_DestructionDays = 0
        m_DestructionMonths = 0
        m_DestructionYears = 0
        m_PolicyID = 0
        m_ProjectID = 0
        m_DocumentID = 0
        m_FileID = 0
        m_RecordClass = String.Empty
        m_DestructionDate = "1990/01/01"
        m_ProjectName = String.Empty
        m_Extension = String.Empty
        m_KeyFieldName = String.Empty
        m_KeyVisualFieldName = String.Empty
        m_KeyValue = String.Empty
        m_KeyVisualValue = String.Empty
        m_KeyFieldOptions = String.Empty
        m_KeyVisualFieldOptions = String.Empty
        m_KeyFieldMask = String.Empty
        m_KeyVisualFieldMask = String.Empty
        m_KeyFieldType = 0
        m_KeyVisualFieldType = 0
        m_KeyFieldID = 0
        m_KeyVisualFieldID = 0
        m_DocumentName = String.Empty
        m_NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.AddTimeToCurrentSchedule
        m_SpecificDate = "1990/01/01"
        ' Records this object's kind in the base. It uses the same ObjectType enumeration that
        ' Save passes to FindParent to locate the Business ancestor.
        m_ObjectType = FBEnumerations.ObjectType.RecordNotification
        ' Called only after every field has its default, so any override reached from here sees a
        ' fully initialized object.
        WireCollections()
    End Sub

    'New Record Notification With Custom Name
    Public Sub New(Name As String)
        ' Sets the same defaults as the parameterless constructor.
        m_RecordNotificationID = 0
        m_RecordID = 0
        m_UserID = 0
        m_ByUserID = 0
        m_Status = FBEnumerations.RecordNotificationStatus.Active
        m_Comment = String.Empty
        m_DateCreated = "1990/01/01"
        m_DateModified = "1990/01/01"
        m_UserCreated = 0
        m_UserModified = 0
        m_DestructionDays = 0
        m_DestructionMonths = 0
        m_DestructionYears = 0
        m_PolicyID = 0
        m_ProjectID = 0
        m_DocumentID = 0
        m_FileID = 0
        m_RecordClass = String.Empty
        m_DestructionDate = "1990/01/01"
        m_ProjectName = String.Empty
        m_Extension = String.Empty
        m_KeyFieldName = String.Empty
        m_KeyVisualFieldName = String.Empty
        m_KeyValue = String.Empty
        m_KeyVisualValue = String.Empty
        m_KeyFieldOptions = String.Empty
        m_KeyVisualFieldOptions = String.Empty
        m_KeyFieldMask = String.Empty
        m_KeyVisualFieldMask = String.Empty
        m_KeyFieldType = 0
        m_KeyVisualFieldType = 0
        m_KeyFieldID = 0
        m_KeyVisualFieldID = 0
        m_DocumentName = String.Empty
        m_NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.AddTimeToCurrentSchedule
        m_SpecificDate = "1990/01/01"
        m_ObjectType = FBEnumerations.ObjectType.RecordNotification
        WireCollections()
    End Sub
    'Save Record Back To Database
    Public Overrides Function Save() As Int64
        ' Save needs a Business ancestor in the parent tree to supply the signed-in user.
        Dim ParentBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)

        ' Without one, Save throws Business_Object_Not_In_Parent_Tree before any field is changed.
        If ParentBusiness Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), ParentBusiness)

        ' UserID is overwritten with the signed-in user's id, whatever value was loaded or set
        ' before.
        m_UserID = ParentBusiness.LoggedInUser.UserID
        ' Both dates get the current local time on every save, so DateCreated does not keep a
        ' value from an earlier save or load.
        m_DateCreated = DateTime.Now()
        ' DateTime.Now is read twice, once per field. DateCreated and DateModified can therefore
        ' differ by the few ticks between the two calls.
        m_DateModified = DateTime.Now()
        ' The created and modified user are both the signed-in user on every save, the same as
        ' UserID.
        m_UserCreated = ParentBusiness.LoggedInUser.UserID
        ' These stamps are applied before the base Save runs, so the saved record carries them.
        m_UserModified = ParentBusiness.LoggedInUser.UserID

        'Call Base Object's Save Function
        Return MyBase.Save()

    End Function

#End Region

    ''' <summary>
    ''' This class holds no child objects, so there are no child ids to update and the override is
    ''' left empty.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub


End Class
