' Holds one sort entry of a report: the report's ID, this entry's own ID kept in the inherited
' object ID, and the sort string that also serves as its display text. Each setter promotes a
' NoChange object to Edit, and ReportSortCollection resets the flag after filling an entry from a
' row.
Imports JalneVan.FBEnumerations
Imports JalneVan.Business
''*************************************************************************************************************
'' Object             : ReportSort
'' Base Class         : Base
'' Purpose            : Encapsulates a physical ReportSort.
''*************************************************************************************************************
<Serializable()> _
Public Class ReportSort
    Inherits JalneVan.Base

#Region "Private Variables"
    ''' <summary>
    ''' ID of the report that owns this entry. ReportSortCollection.Fill sets its filter to this
    ''' value when the parent is a Report.
    ''' </summary>
    Private m_ReportID As Long = 0
    ''' <summary>
    ''' Sort expression, empty by default. The collection's string indexer compares it ignoring case
    ''' and surrounding spaces.
    ''' </summary>
    Private m_SortString As String = String.Empty

#End Region
#Region "Object Specific Properties"
    ''*************************************************************************************************************
    '' Property : ReportID
    '' Purpose  : Report ID Accessor.
    ''*************************************************************************************************************
    Public Property ReportID() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_ReportID = value
        End Set
        Get
            Return (m_ReportID)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : ReportSortID
    '' Purpose  : ReportSort ID Accessor.
    ''*************************************************************************************************************
    Public Property ReportSortID() As Long
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            ' The entry's own ID is kept in the inherited m_ObjectID, not in a field here.
            m_ObjectID = value
        End Set
        Get
            Return (m_ObjectID)
        End Get
    End Property
    ''*************************************************************************************************************
    '' Property : SortString
    '' Purpose  : Sort string selected
    ''*************************************************************************************************************
    Public Property SortString() As String
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_SortString = value
        End Set
        Get
            Return (m_SortString)
        End Get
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
        ' The class has no collections of its own, so wiring is left to the base.
        MyBase.WireCollections()

    End Sub
#End Region

#Region "Constructors/Destructors"
    ''*************************************************************************************************************
    '' Function : New
    '' Purpose  : Class Constructor.
    ''*************************************************************************************************************
    Public Sub New()
        ' The object type is set before wiring, the same order used by the other entity
        ' constructors.
        m_ObjectType = FBEnumerations.ObjectType.ReportSort
        WireCollections()
    End Sub

#End Region

#Region "Tostring"
    Public Overloads Overrides Function ToString() As String
        ' Returns the sort string itself, so a new entry displays as an empty string.
        Return SortString
    End Function
#End Region
#Region "Update Child IDs"
    ''' <summary>
    ''' Empty override, since a sort entry holds no child objects whose IDs need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub
#End Region
End Class
