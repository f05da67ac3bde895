' Defines a graph of report structure objects: a collection of structures, each owning a
' collection of item rows and a collection of configuration rows. Each collection accepts only its
' own element type, raises a cancelable ItemAdded event before storing an element, and wires the
' element into the graph through the base class. Populate methods turn DataSet rows into objects,
' and the parent collection also builds each structure's items from a second table matched on
' FormsReportStructureID. Property setters switch a NoChange sync flag to Edit, and populating
' ends by setting the flag to unknown so loaded values do not count as edits. Fill delegates to
' the base class and afterwards resets the filter when the filter's ClearOnFill asks for it.
Imports JalneVan.Filter

#Region "Parent object"
Public Class UpdateFieldMap
    Public Property MainProjectField As Integer = 0
    Public Property UpdateProjectField As Integer = 0

End Class
<Serializable()> _
Public Class FormsReportStructureCollection
    Inherits BaseCollection

#Region "Events"
    ''' <summary>
    ''' Raised before an element is stored; a handler that sets Cancel to True keeps the element out
    ''' of the list and, in AddNew, makes the call return Nothing.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region
#Region "Private Member Variables"
    ''' <summary>
    ''' Shadows the base filter with a typed one; Fill swaps in a fresh instance when ClearOnFill is
    ''' set, so a reference held to the old filter no longer affects later fills.
    ''' </summary>
    Private m_Filter As FormsReportStructureFilter = New FormsReportStructureFilter
#End Region
#Region "Properties"
    Public Shadows Property Filter() As FormsReportStructureFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As FormsReportStructureFilter)
            m_Filter = value
        End Set
    End Property
#End Region
#Region "Collection Implementation"
    ''' <summary>
    ''' The single-argument form always rewires the new element into this collection.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Anything that is not a FormsReportStructure throws an FBException before ItemAdded is
    ''' raised. Passing Rewire as False stores the element without WireChild. A canceled add stores
    ''' nothing and gives the caller no sign that it was canceled.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is FormsReportStructure Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Unlike Add, the new element is always wired, and the caller learns of a cancel only through
    ''' a Nothing result, so check the result before using it.
    ''' </summary>
    Public Function AddNew() As FormsReportStructure
        Dim NewChild As New FormsReportStructure
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewChild, Cancel)
        If Not Cancel Then
            WireChild(NewChild)
            List.Add(NewChild)
            Return NewChild
        Else
            Return Nothing
        End If

    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As FormsReportStructure
        Get
            ' Any index at or past Count yields Nothing instead of an exception; with 3 elements,
            ' index 2 returns the last one and index 3 returns Nothing.
            If index <= List.Count - 1 Then
                Return List.Item(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region
#Region "Populate (from DataSet)"
    ''' <summary>
    ''' Builds one FormsReportStructure per row of the first table and returns how many rows it
    ''' read, or -1 when ds is Nothing. Only columns that IsValidColumn accepts are copied, so
    ''' absent columns keep the property defaults. The dataset must also hold a second table of item
    ''' rows, which are attached to the structure whose ID they carry.
    ''' </summary>
    Public Overrides Function Populate(ds As DataSet) As Long
        Dim r As DataRow
        Dim c As Long = 0

        If ds Is Nothing Then Return -1

        For Each r In ds.Tables(0).Rows
            c += 1
            ' The new object is read back as the last element, which relies on Add appending to
            ' the end of the list.
            Add(New FormsReportStructure)

            Dim child As FormsReportStructure = Item(Count - 1)
            With child
                ' The ID is set before any items are built, because Items_ItemAdded copies it into
                ' each new item.
                If IsValidColumn(r, "FormsReportStructureID") Then .FormsReportStructureID = r("FormsReportStructureID")
                If IsValidColumn(r, "EformID") Then .EformID = r("EformID")
                If IsValidColumn(r, "Question") Then .Question = r("Question")
                If IsValidColumn(r, "CreatedDate") Then .CreatedDate = r("CreatedDate")
                If IsValidColumn(r, "ModifiedDate") Then .ModifiedDate = r("ModifiedDate")
                If IsValidColumn(r, "Type") Then .Type = r("Type")
                ' Set after the field copies: the setters above turn NoChange into Edit, and this
                ' overwrite marks the object as loaded rather than edited.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.unknown
#Region "Populate FormsReportStructureItem Objects"
                Dim tbl As DataTable
                Dim objView As DataView

                tbl = ds.Tables(1)
                objView = tbl.AsDataView()
                ' Keeps only the item rows for this structure; for an ID of 42 the filter string
                ' is FormsReportStructureID = 42.
                objView.RowFilter = $"FormsReportStructureID = {.FormsReportStructureID}"
                For Each detailRow As DataRowView In objView

                    ' AddNew raises the Items collection's ItemAdded, which the owning structure
                    ' handles by stamping its ID on the item before the row's own
                    ' FormsReportStructureID column is copied over it.
                    Dim newItem As FormsReportStructureItem = child.Items.AddNew
                    If IsValidColumn(detailRow, "FormsReportStructureItemID") Then newItem.FormsReportStructureItemID = detailRow("FormsReportStructureItemID")
                    If IsValidColumn(detailRow, "FormsReportStructureID") Then newItem.FormsReportStructureID = detailRow("FormsReportStructureID")
                    If IsValidColumn(detailRow, "ControlText") Then newItem.ControlText = detailRow("ControlText")
                    If IsValidColumn(detailRow, "ControlID") Then newItem.ControlID = detailRow("ControlID")
                    If IsValidColumn(detailRow, "ControlName") Then newItem.ControlName = detailRow("ControlName")
                    If IsValidColumn(detailRow, "ControlValue") Then newItem.ControlValue = detailRow("ControlValue")
                    If IsValidColumn(detailRow, "CreatedDate") Then newItem.CreatedDate = detailRow("CreatedDate")
                    If IsValidColumn(detailRow, "ModifiedDate") Then newItem.ModifiedDate = detailRow("ModifiedDate")
                Next
#End Region
            End With
        Next

        ' Runs only once every row, with its items, has been turned into an object.
        MyBase.Populate(ds)

        ' The count covers first-table rows only, not the item rows attached to them.
        Return c

    End Function
#End Region
    ''' <summary>
    ''' Passes a column name and direction to the base Sort, putting the highest ID first.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("FormsReportStructureID desc")
    End Sub

    ''' <summary>
    ''' Loads through the base Fill, then replaces the filter with a fresh one when ClearOnFill is
    ''' set, so the filter criteria apply to a single fill only.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim ret As Long = MyBase.Fill

        If Filter.ClearOnFill Then
            Filter = New FormsReportStructureFilter
        End If

        Return ret

    End Function

#Region "Constructors"
    ''' <summary>
    ''' The type codes set here tell the base class what this collection is and which element type
    ''' it holds.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FormsReportStructureCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FormsReportStructure
    End Sub
#End Region
End Class
''' <summary>
''' The structure's own ID lives in the base m_ObjectID, and its item and config collections are
''' created with the object and wired in the constructor.
''' </summary>
<Serializable()> Public Class FormsReportStructure
    Inherits Base

#Region "Private member variables"
    Private m_EformID As Long = 0
    Private m_Question As String = String.Empty
    Private m_CreatedDate As Date = Date.MinValue
    Private m_ModifiedDate As Date = Date.MinValue
    Private m_Type As FBEnumerations.FormsReportStructureControlType = FBEnumerations.FormsReportStructureControlType.Unknown
    ''' <summary>
    ''' The child collections are excluded from both binary and XML serialization, so a serialized
    ''' structure carries only its own fields.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_Items As FormsReportStructureItemCollection = New FormsReportStructureItemCollection
    <NonSerialized(), Xml.Serialization.XmlIgnore()>
    Private m_ItemsConfig As FormsReportStructureConfigCollection = New FormsReportStructureConfigCollection
#End Region
#Region "ORICE2.0"
    ''' <summary>
    ''' Every setter in this class follows one rule: a NoChange flag becomes Edit and any other flag
    ''' is left as it is, so a new or unknown object is not marked as edited.
    ''' </summary>
    Public Property FormsReportStructureID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = value
        End Set
    End Property
#End Region
    Public Property EformID() As Long
        Get
            Return m_EformID
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_EformID = value
        End Set
    End Property
    Public Property Question() As String
        Get
            Return m_Question
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Question = value
        End Set
    End Property
    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(ByVal value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_CreatedDate = value
        End Set
    End Property
    Public Property ModifiedDate() As Date
        Get
            Return m_ModifiedDate
        End Get
        Set(ByVal value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ModifiedDate = value
        End Set
    End Property
    Public Property Type() As FBEnumerations.FormsReportStructureControlType
        Get
            Return m_Type
        End Get
        Set(ByVal value As FBEnumerations.FormsReportStructureControlType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Type = value
        End Set
    End Property

#Region "Child Collections"
    ''' <summary>
    ''' The setter only swaps the reference; the wiring and handler from WireCollections stay on
    ''' whichever collection was present when it last ran.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property Items() As FormsReportStructureItemCollection
        Get
            Return m_Items
        End Get
        Set(ByVal value As FormsReportStructureItemCollection)
            m_Items = value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()>
    Public Property ItemsConfig() As FormsReportStructureConfigCollection
        Get
            Return m_ItemsConfig
        End Get
        Set(ByVal value As FormsReportStructureConfigCollection)
            m_ItemsConfig = value
        End Set
    End Property

#End Region
#Region "ORICE2.0"
    ''' <summary>
    ''' Removing each handler before adding it keeps repeated calls from subscribing twice, since
    ''' RemoveHandler on an absent handler does nothing. Both collections feed the same handler,
    ''' which ignores anything that is not a FormsReportStructureItem.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(m_Items)
        WireCollection(m_ItemsConfig)

        RemoveHandler Items.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler m_ItemsConfig.ItemAdded, AddressOf Items_ItemAdded

        AddHandler Items.ItemAdded, AddressOf Items_ItemAdded
        AddHandler m_ItemsConfig.ItemAdded, AddressOf Items_ItemAdded
        MyBase.WireCollections()
    End Sub
#End Region
#Region "Constructors/Initialization"
    ''' <summary>
    ''' WireCollections runs in the constructor so that the child handlers are in place before any
    ''' item is added.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FormsReportStructure
        WireCollections()
    End Sub
    ''' <summary>
    ''' Left empty: items take the parent ID only when they are added, through Items_ItemAdded, so a
    ''' later change to FormsReportStructureID does not reach items already in the collection.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub
#End Region
#Region "Child Collection Object Added"
    ''' <summary>
    ''' Never sets Cancel, so it only stamps IDs; with a parent ID of 42, every new item gets
    ''' FormsReportStructureID 42, while config entries pass through unchanged.
    ''' </summary>
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is FormsReportStructureItem Then
            CType(NewObject, FormsReportStructureItem).FormsReportStructureID = m_ObjectID
        End If
    End Sub
#End Region
End Class
#End Region




#Region "Child object"
<Serializable()> _
Public Class FormsReportStructureConfigCollection
    Inherits BaseCollection

#Region "Events"
    ''' <summary>
    ''' Same cancel contract as the structure collection; the owning FormsReportStructure listens
    ''' here but leaves config entries unchanged.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region
#Region "Private Member Variables"
    Private m_Filter As FormsReportStructureConfigFilter = New FormsReportStructureConfigFilter
#End Region
#Region "Properties"
    Public Shadows Property Filter() As FormsReportStructureConfigFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As FormsReportStructureConfigFilter)
            m_Filter = value
        End Set
    End Property
#End Region
#Region "Collection Implementation"
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Accepts only FormsReportStructureConfig; other types throw FBException without raising
    ''' ItemAdded.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is FormsReportStructureConfig Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    Public Function AddNew() As FormsReportStructureConfig
        Dim NewChild As New FormsReportStructureConfig
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewChild, Cancel)
        If Not Cancel Then
            WireChild(NewChild)
            List.Add(NewChild)
            Return NewChild
        Else
            Return Nothing
        End If

    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As FormsReportStructureConfig
        Get
            ' As in the other collections, an index past the end gives Nothing.
            If index <= List.Count - 1 Then
                Return List.Item(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region
#Region "Populate (from DataSet)"
    ''' <summary>
    ''' Reads the first table only, building one config per row, and returns the row count, or -1
    ''' for a Nothing dataset.
    ''' </summary>
    Public Overrides Function Populate(ds As DataSet) As Long
        Dim r As DataRow
        Dim c As Long = 0

        If ds Is Nothing Then Return -1

        For Each r In ds.Tables(0).Rows
            c += 1
            Add(New FormsReportStructureConfig)

            Dim child As FormsReportStructureConfig = Item(Count - 1)
            With child
                ' The ReportId column feeds FormsReportStructureConfigId, so the data column name
                ' and the property name differ here.
                If IsValidColumn(r, "ReportId") Then .FormsReportStructureConfigId = r("ReportId")
                If IsValidColumn(r, "FormsReportStructureId") Then .FormsReportStructureId = r("FormsReportStructureId")
                If IsValidColumn(r, "FormsReportStructureItemId") Then .FormsReportStructureItemId = r("FormsReportStructureItemId")
                If IsValidColumn(r, "ReportChartType") Then .ReportChartType = r("ReportChartType")
                If IsValidColumn(r, "ReportObjectOrder") Then .ReportObjectOrder = r("ReportObjectOrder")
                If IsValidColumn(r, "ReportObjectTitle") Then .ReportObjectTitle = r("ReportObjectTitle")
                If IsValidColumn(r, "ReportObjectType") Then .ReportObjectType = r("ReportObjectType")
                If IsValidColumn(r, "ShowAsPercent") Then .ShowAsPercent = r("ShowAsPercent")
                ' Overwrites any Edit flag the setters above may have set, marking the row as
                ' loaded.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.unknown
            End With
        Next

        MyBase.Populate(ds)

        Return c

    End Function
#End Region
    Public Overloads Sub Sort()
        ' Sorts on the ReportId column name rather than the property name, highest first.
        Sort("ReportId desc")
    End Sub

    ''' <summary>
    ''' Unlike the item collection's Fill, this one copies no parent ID into the filter before
    ''' loading.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim ret As Long = MyBase.Fill

        If Filter.ClearOnFill Then
            Filter = New FormsReportStructureConfigFilter
        End If

        Return ret

    End Function

#Region "Constructors"
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FormsReportStructureConfigCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FormsReportStructureConfig
    End Sub
#End Region
End Class
''' <summary>
''' Keeps its own ID in m_ReportId rather than the base m_ObjectID, and links to a structure and one
''' of its items through plain ID fields.
''' </summary>
<Serializable()> Public Class FormsReportStructureConfig
    Inherits Base

#Region "Private member variables"
    Private m_ReportId As Long = 0
    Private m_ReportObjectOrder As Integer
    Private m_ReportObjectType As Integer
    Private m_ReportChartType As Integer
    ''' <summary>
    ''' Starts as Nothing, unlike Question on FormsReportStructure, which starts as an empty string.
    ''' </summary>
    Private m_ReportObjectTitle As String
    Private m_FormsReportStructureId As Long
    Private m_FormsReportStructureItemId As Long
    Private m_ShowAsPercent As Boolean
#End Region
    Public Property FormsReportStructureConfigId() As Long
        Get
            Return m_ReportId
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ReportId = value
        End Set
    End Property
    Public Property ReportObjectOrder() As Integer
        Get
            Return m_ReportObjectOrder
        End Get
        Set(ByVal value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ReportObjectOrder = value
        End Set
    End Property
    Public Property ReportObjectType() As Integer
        Get
            Return m_ReportObjectType
        End Get
        Set(ByVal value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ReportObjectType = value
        End Set
    End Property
    Public Property ReportChartType() As Integer
        Get
            Return m_ReportChartType
        End Get
        Set(ByVal value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ReportChartType = value
        End Set
    End Property
    Public Property ReportObjectTitle() As String
        Get
            Return m_ReportObjectTitle
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ReportObjectTitle = value
        End Set
    End Property
    Public Property FormsReportStructureId() As Long
        Get
            Return m_FormsReportStructureId
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FormsReportStructureId = value
        End Set
    End Property
    Public Property FormsReportStructureItemId() As Long
        Get
            Return m_FormsReportStructureItemId
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FormsReportStructureItemId = value
        End Set
    End Property
    Public Property ShowAsPercent() As Boolean
        Get
            Return m_ShowAsPercent
        End Get
        Set(ByVal value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ShowAsPercent = value
        End Set
    End Property

#Region "Intialization/Events"
    ''' <summary>
    ''' There are no child collections to wire, so only the base wiring runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()

        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FormsReportStructureConfig
        WireCollections()
    End Sub

    ''' <summary>
    ''' Empty because a config entry owns no children.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region
End Class
#End Region


#Region "Child object"
''' <summary>
''' When owned by a FormsReportStructure, this collection's ItemAdded is handled by that structure,
''' which stamps its ID on each added item.
''' </summary>
<Serializable()> _
Public Class FormsReportStructureItemCollection
    Inherits BaseCollection

#Region "Events"
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region
#Region "Private Member Variables"
    Private m_Filter As FormsReportStructureItemFilter = New FormsReportStructureItemFilter
#End Region
#Region "Properties"
    Public Shadows Property Filter() As FormsReportStructureItemFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As FormsReportStructureItemFilter)
            m_Filter = value
        End Set
    End Property
#End Region
#Region "Collection Implementation"
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Same checks as the other collections: wrong types throw, and a canceled add stores nothing.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is FormsReportStructureItem Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The owning structure's ItemAdded handler runs before wiring, so the returned item already
    ''' carries the parent ID.
    ''' </summary>
    Public Function AddNew() As FormsReportStructureItem
        Dim NewChild As New FormsReportStructureItem
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewChild, Cancel)
        If Not Cancel Then
            WireChild(NewChild)
            List.Add(NewChild)
            Return NewChild
        Else
            Return Nothing
        End If

    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As FormsReportStructureItem
        Get
            If index <= List.Count - 1 Then
                Return List.Item(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region
#Region "Populate (from DataSet)"
    ''' <summary>
    ''' Reads item rows from the first table, unlike the structure collection's Populate, which
    ''' takes them from the second table. Returns the row count, or -1 for a Nothing dataset.
    ''' </summary>
    Public Overrides Function Populate(ds As DataSet) As Long
        Dim r As DataRow
        Dim c As Long = 0

        If ds Is Nothing Then Return -1

        For Each r In ds.Tables(0).Rows
            c += 1
            Add(New FormsReportStructureItem)

            Dim child As FormsReportStructureItem = Item(Count - 1)
            With child
                If IsValidColumn(r, "FormsReportStructureItemID") Then .FormsReportStructureItemID = r("FormsReportStructureItemID")
                If IsValidColumn(r, "FormsReportStructureID") Then .FormsReportStructureID = r("FormsReportStructureID")
                If IsValidColumn(r, "ControlText") Then .ControlText = r("ControlText")
                If IsValidColumn(r, "ControlID") Then .ControlID = r("ControlID")
                If IsValidColumn(r, "ControlName") Then .ControlName = r("ControlName")
                If IsValidColumn(r, "ControlValue") Then .ControlValue = r("ControlValue")
                If IsValidColumn(r, "CreatedDate") Then .CreatedDate = r("CreatedDate")
                If IsValidColumn(r, "ModifiedDate") Then .ModifiedDate = r("ModifiedDate")
                ' Set last so the Edit flag raised by the setters does not survive loading.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.unknown
            End With
        Next

        MyBase.Populate(ds)

        Return c

    End Function
#End Region
    Public Overloads Sub Sort()
        ' Puts the highest item ID first.
        Sort("FormsReportStructureItemID desc")
    End Sub

    ''' <summary>
    ''' When the nearest parent is a FormsReportStructure, its ID goes into the filter before the
    ''' base Fill, which scopes the load to that structure's items; a parent with ID 42 sets
    ''' Filter.FormsReportStructureID to 42.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is FormsReportStructure Then
            Dim c As FormsReportStructure = p
            Filter.FormsReportStructureID = c.FormsReportStructureID
        End If

        Dim ret As Long = MyBase.Fill

        ' With ClearOnFill, the fresh filter also drops the parent ID, and the next Fill sets it
        ' again from the parent.
        If Filter.ClearOnFill Then
            Filter = New FormsReportStructureItemFilter
        End If

        Return ret

    End Function

#Region "Constructors"
    ''' <summary>
    ''' Tells the base class that this is an item collection holding FormsReportStructureItem
    ''' elements.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FormsReportStructureItemCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FormsReportStructureItem
    End Sub
#End Region
End Class
#End Region
