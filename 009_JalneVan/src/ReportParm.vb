''' <summary>
''' Holds one report parameter: its name, description, type, size, current value, display settings
''' and a list of field options. It is identified by the base object ID and linked to a report
''' through ReportID. Most setters move the sync flag from NoChange to Edit, while Hidden,
''' SortOrder, Skip, DisplayNone and Required change only their value. It owns no child collections,
''' so wiring defers to Base and child-ID updates do nothing.
''' </summary>
<Serializable()>
Public Class ReportParm
    Inherits Base

    ''' <summary>
    ''' Assigned by the owning Report's ItemAdded handler and UpdateChildIDs and by Populate, each
    ''' time through the flag-setting setter.
    ''' </summary>
    Private m_ReportID As Long = 0
    Private m_Name As String = String.Empty
    Private m_Description As String = String.Empty
    Private m_Type As FBEnumerations.ReportParmType = FBEnumerations.ReportParmType.Text
    Private m_Value As String = String.Empty
    ''' <summary>
    ''' Stored as Long but only ever assigned Integer values, through the constructor or the Size
    ''' setter; defaults to 50.
    ''' </summary>
    Private m_Size As Long = 50
    Private m_Hidden As Boolean = False
    Private m_SortOrder As Integer = 0
    Private m_TOParmName As String = String.Empty
    Private m_TOParmValue As String = String.Empty
    ''' <summary>
    ''' Each instance starts with its own empty list; Populate either replaces it outright or clears
    ''' and refills it.
    ''' </summary>
    Private m_FieldOptions As New ArrayList
    Private m_Skip As Boolean = False
    Private m_DisplayNone As Boolean = False

    Public Property ReportID() As Long
        Get
            Return m_ReportID
        End Get
        Set(ByVal Value As Long)
            ' As in the other flagged setters here, only NoChange becomes Edit, so Add and Delete
            ' flags are kept.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ReportID = Value
        End Set
    End Property

    Public Property ReportParmID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            ' ReportParmID reads and writes the base object ID directly.
            m_ObjectID = Value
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

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = Value
        End Set
    End Property

    Public Property Type() As FBEnumerations.ReportParmType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As FBEnumerations.ReportParmType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Type = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Value = Value
        End Set
    End Property

    Public Property Size() As Integer
        Get
            ' CInt cannot overflow here, because m_Size only ever receives Integer values.
            Return CInt(m_Size)
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Size = Value
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return m_Hidden
        End Get
        Set(ByVal Value As Boolean)
            ' Hidden and SortOrder are plain values: changing them does not flag the parameter for
            ' sync.
            m_Hidden = Value
        End Set
    End Property

    Public Property SortOrder() As Integer
        Get
            Return m_SortOrder
        End Get
        Set(ByVal Value As Integer)
            m_SortOrder = Value
        End Set
    End Property


    Public Property TOParmName() As String
        Get
            Return m_TOParmName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_TOParmName = Value
        End Set
    End Property

    Public Property TOParmValue() As String
        Get
            Return m_TOParmValue
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_TOParmValue = Value
        End Set
    End Property

    Public Property FieldOptions As ArrayList
        Get
            Return m_FieldOptions
        End Get
        Set(ByVal Value As ArrayList)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            ' Assigning a new list marks the parameter edited, but adding to or clearing the
            ' existing list leaves the flag alone.
            m_FieldOptions = Value
        End Set
    End Property

    ' Skip (for interface use only)
    Public Property Skip() As Boolean
        Get
            Return m_Skip
        End Get
        Set(value As Boolean)
            m_Skip = value
        End Set
    End Property

    ' DisplayNone (for interface use only)
    Public Property DisplayNone() As Boolean
        Get
            Return m_DisplayNone
        End Get
        Set(ByVal value As Boolean)
            m_DisplayNone = value
        End Set
    End Property
    ''' <summary>
    ''' Auto-implemented, defaults to False and, like Hidden, changes no sync flag.
    ''' </summary>
    Public Property Required As Boolean

    Friend Overrides Sub WireCollections()

        MyBase.WireCollections()

    End Sub

    '------------------------------------------------------------------------------------------------------
    Public Sub New()

        ' The implicit base constructor runs first; this only tags the object type and wires.
        m_ObjectType = FBEnumerations.ObjectType.ReportParm

        WireCollections()

    End Sub

    Public Sub New(ByVal Name As String, ByVal Description As String, ByVal InType As FBEnumerations.ReportParmType, ByVal Size As Integer, ByVal InValue As String)

        ' Fields are set directly rather than through the setters, so constructing a parameter
        ' does not move its sync flag.
        m_Name = Name
        m_Description = Description
        m_Type = InType
        m_Size = Size
        m_Value = InValue

        m_ObjectType = FBEnumerations.ObjectType.ReportParm

        WireCollections()

    End Sub

    Public Overrides Function ToString() As String

        Return m_Name

    End Function

    ''' <summary>
    ''' Left empty because a parameter owns no children whose IDs would need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()


    End Sub

End Class
