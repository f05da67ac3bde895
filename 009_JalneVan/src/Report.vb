' Represents one report definition that owns its parameter, sort and group collections and is
' executed through the business object found above it in the parent chain. Most property setters
' mark the report as edited for synchronisation. WireCollections links the child collections to
' this report and hooks their ItemAdded events, so each new parameter or sort is stamped with this
' report's ID. Run hands the report to that business object's RunReport, keeps the returned
' DataSet and reads a total row count from it. Dispose releases the DataSet and the collections
' before deferring to Base.
Imports System.Xml.Serialization
Imports JalneVan.Business

<Serializable()>
Public Class Report
    Inherits Base

    ' Fields
    Private m_Name As String = String.Empty
    Private m_StandardReportType As FBEnumerations.ReportStandard
    Private m_Source As String = String.Empty
    ''' <summary>
    ''' Defaults to StoredProcedure and LevelGlobal below; the parameterless constructor passes
    ''' these defaults back through New_Int unchanged.
    ''' </summary>
    Private m_Type As CommandType = CommandType.StoredProcedure
    Private m_Level As FBEnumerations.ReportLevel = FBEnumerations.ReportLevel.LevelGlobal
    Private m_ItemLink As String = String.Empty
    Private m_Sort As String = String.Empty
    ''' <summary>
    ''' RangeBegin and RangeLength start at 0 and 100; Run never reads them itself, they reach
    ''' RunReport only as part of the report passed to it.
    ''' </summary>
    Private m_RangeBegin As Long = 0
    Private m_RangeLength As Long = 100
    ''' <summary>
    ''' Only Run writes this. It stays 0 until a run returns a TotalCount table with at least one
    ''' row, and otherwise keeps the previous run's value.
    ''' </summary>
    Private m_TotalCount As Long = 0

    Private m_ReportCategoryID As Integer = 0

    ' Collections
    <Xml.Serialization.XmlIgnoreAttribute()> <NonSerialized()> Private m_ReportParms As New ReportParmCollection
    <Xml.Serialization.XmlIgnoreAttribute()> <NonSerialized()> Private m_ReportSorts As New ReportSortCollection

    ' Collections of Synchronization Objects
    <Xml.Serialization.XmlIgnoreAttribute()> <NonSerialized()> Private m_Groups As New SyncReportGroupCollection

    ' Reports Fields
    Private m_DataSet As DataSet


#Region " Dispose "

    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

#Region " Collection Properties "

    ''' <summary>
    ''' Unlike the scalar setters, replacing a collection leaves the sync flag alone and does not
    ''' rewire it; WireCollections must run again before the new collection's ItemAdded reaches this
    ''' report.
    ''' </summary>
    Public Property ReportParms As ReportParmCollection
        Get
            Return m_ReportParms
        End Get
        Set(ByVal value As ReportParmCollection)
            m_ReportParms = value
        End Set
    End Property

    Public Property ReportSorts As ReportSortCollection
        Get
            Return m_ReportSorts
        End Get
        Set(ByVal value As ReportSortCollection)
            m_ReportSorts = value
        End Set
    End Property

    Public Property ItemLink() As String
        Get
            Return m_ItemLink
        End Get
        Set(ByVal Value As String)
            ' A setter only moves NoChange to Edit, so a report already flagged Add or Delete
            ' keeps that flag; the other scalar setters, apart from ReportCategoryID, follow the
            ' same rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ItemLink = Value
        End Set
    End Property

    Public Property Level() As FBEnumerations.ReportLevel
        Get
            Return m_Level
        End Get
        Set(ByVal Value As FBEnumerations.ReportLevel)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Level = Value
        End Set
    End Property

    ''' <summary>
    ''' ReportID is the base object ID under another name; both accessors go straight to m_ObjectID.
    ''' </summary>
    Public Property ReportID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            ' The display name is looked up in the assembly's Resources table using Source as the
            ' key: a non-empty entry for that key wins, otherwise the stored m_Name is returned. A
            ' new ResourceManager is built on every read.
            Dim rm As New Resources.ResourceManager("Resources", System.Reflection.Assembly.GetExecutingAssembly())
            Dim tmp As String = rm.GetString(m_Source)
            If Not String.IsNullOrEmpty(tmp) Then
                Return tmp
            Else
                Return m_Name
            End If
        End Get
        Set(ByVal Value As String)
            ' Only m_Name changes, so a resource entry keyed by Source still overrides this value
            ' when Name is read.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = Value
        End Set
    End Property

    Public Property Source() As String
        Get
            Return m_Source
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Source = Value
        End Set
    End Property

    Public Property StandardReportType() As FBEnumerations.ReportStandard
        Get
            Return m_StandardReportType
        End Get
        Set(ByVal Value As FBEnumerations.ReportStandard)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_StandardReportType = Value
        End Set
    End Property

    Public Property Type() As CommandType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As CommandType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Type = Value
        End Set
    End Property


    Public Property Sort() As String
        Get
            Return m_Sort
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Sort = Value
        End Set
    End Property

    Public Property RangeBegin() As Long
        Get
            Return m_RangeBegin
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RangeBegin = Value
        End Set
    End Property

    Public Property RangeLength() As Long
        Get
            Return m_RangeLength
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RangeLength = Value
        End Set
    End Property

    Public ReadOnly Property TotalCount() As Long
        Get
            Return m_TotalCount
        End Get
    End Property

    Public ReadOnly Property DataSet() As DataSet
        Get
            Return m_DataSet
        End Get
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()>
    Public Property Groups() As SyncReportGroupCollection
        Get
            Return m_Groups
        End Get
        Set(ByVal value As SyncReportGroupCollection)
            m_Groups = value
        End Set
    End Property

    ''' <summary>
    ''' No sync flag change here, so setting only the category does not mark the report as edited.
    ''' </summary>
    Public Property ReportCategoryID() As Integer
        Get
            Return m_ReportCategoryID
        End Get
        Set(ByVal value As Integer)
            m_ReportCategoryID = value
        End Set
    End Property

    ''' <summary>
    ''' Wires each child collection to this report, then attaches Items_ItemAdded to all three
    ''' before letting Base wire its own children.
    ''' </summary>
    Friend Overrides Sub WireCollections()

        ' Collections
        WireCollection(Me.ReportParms)
        WireCollection(Me.ReportSorts)

        ' SyncCollections
        WireCollection(Me.Groups)

        ' Remove event handlers
        RemoveHandler Me.ReportParms.ItemAdded, AddressOf Items_ItemAdded
        ' Removing first keeps repeated calls from stacking duplicate handlers; RemoveHandler on a
        ' handler that was never attached does nothing.
        RemoveHandler Me.ReportSorts.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Me.Groups.ItemAdded, AddressOf Items_ItemAdded

        ' Attach event handlers
        AddHandler Me.ReportParms.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Me.ReportSorts.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Me.Groups.ItemAdded, AddressOf Items_ItemAdded

        ' Wire any children attached to parent
        MyBase.WireCollections()

    End Sub

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Gives a default report an empty name, source and item link, StoredProcedure type and global
    ''' level.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        New_Int(m_Name, m_Source, m_Type, m_Level, m_ItemLink)
    End Sub

    Public Sub New(ByVal Name As String, ByVal Source As String, ByVal InType As CommandType, ByVal Level As FBEnumerations.ReportLevel)
        MyBase.New()
        ' ItemLink is not a parameter of this overload, so the empty m_ItemLink default is passed
        ' through.
        New_Int(Name, Source, InType, Level, m_ItemLink)
    End Sub

    Private Sub New_Int(ByVal Name As String, ByVal Source As String, ByVal InType As CommandType, ByVal Level As FBEnumerations.ReportLevel, ByVal ItemLink As String)

        m_Name = Name
        m_Source = Source
        m_Type = InType
        m_Level = Level
        m_ItemLink = ItemLink

        ' Tags the object type, then wires the collections as the last construction step.
        m_ObjectType = FBEnumerations.ObjectType.Report

        WireCollections()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds the group first, then forces its flag to Add whatever it was before.
    ''' </summary>
    Public Sub AddGroup(ByVal Group As Group)
        Groups.Add(Group)
        Group.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
    End Sub

    ''' <summary>
    ''' Removal is only a flag: the group stays in Groups marked Delete, so anything iterating
    ''' Groups still sees it.
    ''' </summary>
    Public Sub RemoveGroup(ByVal Group As Group)
        Group.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
    End Sub

    Public Overrides Function ToString() As String
        Return m_Name
    End Function

    ''' <summary>
    ''' Finds the nearest Business ancestor, lets it run this report, then scans the returned tables
    ''' for one named TotalCount. If that table's first row holds 250, Run returns 250 whatever
    ''' RangeLength is. With no such table, or an empty one, the previous total is returned.
    ''' </summary>
    Public Function Run() As Long

        Dim objBusiness As BaseBusiness

        objBusiness = CType(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), BaseBusiness)

        m_DataSet = objBusiness.RunReport(Me)

        For Each dt As DataTable In m_DataSet.Tables
            If dt.TableName = "TotalCount" Then
                If dt.Rows.Count > 0 Then
                    ' Only row 0, column 0 is read and converted to Long.
                    m_TotalCount = CType(dt.Rows(0)(0), Long)
                End If
            End If
        Next

        Return m_TotalCount

    End Function

    ''' <summary>
    ''' Pushes this report's ID into every parameter and sort. The comparison skips the assignment
    ''' when the ID already matches, because the ReportParm setter turns NoChange into Edit and
    ''' would flag unchanged children. Groups are not touched.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

        'Parent object ID
        For Each objChild As ReportParm In ReportParms
            If Not objChild.ReportID = Me.ID Then
                objChild.ReportID = Me.ID
            End If
        Next

        'Parent object ID
        For Each objChild As ReportSort In ReportSorts
            If Not objChild.ReportID = Me.ID Then
                objChild.ReportID = Me.ID
            End If
        Next

    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Shared handler for ItemAdded on all three collections. ReportParmCollection raises it before
    ''' storing the item. Parameters and sorts receive this report's m_ObjectID, groups pass through
    ''' unchanged, and Cancel is never set, so no addition is vetoed here.
    ''' </summary>
    Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)

        If TypeOf NewObject Is ReportParm Then
            CType(NewObject, ReportParm).ReportID = m_ObjectID
        ElseIf TypeOf NewObject Is ReportSort Then
            CType(NewObject, ReportSort).ReportID = m_ObjectID
        End If

    End Sub

#End Region

#Region " Dispose "

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The guard makes repeated calls harmless. Managed members are released only on the
        ' Dispose() path, not from the finalizer, and disposedValue is set on both paths.
        If Not Me.disposedValue Then
            If disposing Then
                If m_DataSet IsNot Nothing Then m_DataSet.Dispose()
                m_ReportParms.Dispose()
                m_ReportSorts.Dispose()

                m_Groups.Dispose()

                m_DataSet = Nothing
                m_ReportParms = Nothing
                m_ReportSorts = Nothing
                m_Groups = Nothing

                ' MyBase.Dispose calls Base's implementation, not this class's override, so it
                ' does not recurse back into Dispose(True).
                MyBase.Dispose()

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overrides Sub Dispose()
        ' Do not change this code.  Put clean up code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' After the managed cleanup, Finalize and its Dispose(False) call will no longer run for
        ' this object.
        GC.SuppressFinalize(Me)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overrides Sub Finalize()
        ' Do not change this code.  Put clean up code in Dispose(ByVal disposing As Boolean) above.
        Dispose(False)
        MyBase.Finalize()
    End Sub

#End Region

End Class
