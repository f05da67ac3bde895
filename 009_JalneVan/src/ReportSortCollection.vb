' Keeps the ReportSort entries of a report and loads them from a dataset. Fill takes the report ID
' from a Report found among the parents and lets the base run the query. Populate then turns each
' row into a ReportSort and resets its sync flag to NoChange. Both add paths raise ItemAdded
' first, so a handler can veto an item before it is wired and stored.
Imports JalneVan.FBEnumerations
Imports JalneVan.Filter
''*************************************************************************************************************
'' Collection                : ReportSortCollection
'' Purpose                   : Collection of ReportSort objects
'' Base Class Befriends      : ReportSort
''*************************************************************************************************************
<Serializable()> _
    Public Class ReportSortCollection
    Inherits JalneVan.BaseCollection

#Region "Events"
    ''' <summary>
    ''' Raised before an item is stored. A handler that sets Cancel to True keeps the item out of
    ''' the list and leaves the dirty flag unchanged.
    ''' </summary>
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
#End Region
#Region "Private Variables"

    ''' <summary>
    ''' Query filter used by Fill. It is replaced with a fresh filter after a fill when ClearOnFill
    ''' is set.
    ''' </summary>
    Private m_Filter As New ReportSortFilter

#End Region
#Region "Object Specific Properties"
    Public Shadows Property Filter() As ReportSortFilter
        Get
            Return (m_Filter)
        End Get
        Set(value As ReportSortFilter)
            m_Filter = value
        End Set
    End Property
#End Region
#Region "Methods"
    ''*************************************************************************************************************
    '' Function : New
    '' Purpose  : Class Constructor.
    ''*************************************************************************************************************
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ReportSortCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ReportSort
    End Sub
#Region "Add"
    Public Overloads Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Accepts only ReportSort objects. With Rewire set to False, the item is stored without being
    ''' wired to this collection.
    ''' </summary>
    Public Overloads Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is ReportSort Then
            RaiseEvent ItemAdded(CType(NewItem, ReportSort), Cancel)

            If Not (Cancel) Then
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
                ' Every accepted item marks the dataset dirty, including each item added by
                ' Populate.
                m_DataSetDirty = True					'Mark the dataset dirty
            End If
        Else
            ' Any other type is rejected with an exception rather than ignored.
            Throw (New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing))
        End If
    End Sub

    ''*************************************************************************************************************
    '' Function : AddNew
    '' Purpose  : Add's a new item to the collection.
    ''*************************************************************************************************************
    Public Function AddNew() As ReportSort
        ' Creates a blank entry and returns it wired and stored, or returns Nothing when an
        ' ItemAdded handler cancels.
        Dim oItem As New ReportSort
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(oItem, Cancel)

        If Not Cancel Then
            WireChild(CType(oItem, Base))
            List.Add(oItem)
            m_DataSetDirty = True					'Mark the dataset dirty
            Return (oItem)
        End If
        Return (Nothing)
    End Function
#End Region
#Region "Item"
    Default Public Overloads ReadOnly Property Item(ByVal SortString As String) As ReportSort
        Get
            For Each T As ReportSort In Me
                ' Matching ignores case and surrounding spaces, so " name asc " finds an entry
                ' stored as "NAME ASC". The first match wins, Nothing is returned when none
                ' matches, and a Nothing argument throws.
                If T.SortString.ToUpper.Trim = SortString.ToUpper.Trim Then Return (T)
            Next
            Return (Nothing)
        End Get
    End Property
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ReportSort
        Get
            ' An index past the end returns Nothing. A negative index is passed on to the list,
            ' which throws.
            If index <= (Me.List.Count - 1) Then
                Return (CType(List.Item(index), ReportSort))
            End If
            Return (Nothing)
        End Get
    End Property
#End Region
#Region "Populate"
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return (-1)

        Populate = 0

        ' Only the first table of the dataset is read, and each row counts toward the returned
        ' total.
        For Each myRow As DataRow In ds.Tables(0).Rows
            Populate = Populate + 1         'keep track of number of records
            Add(New ReportSort)
            ' The entry just appended is reached as the last item, at position Count - 1.
            With Me.Item(Me.Count - 1)
                ' Every column is optional. Each value is copied only when IsValidColumn accepts
                ' the column, so a missing column leaves the default.
                If IsValidColumn(myRow, "ReportSortID") Then .ReportSortID = CType(myRow("ReportSortID"), Long)
                If IsValidColumn(myRow, "ReportID") Then .ReportID = CType(myRow("ReportID"), Long)
                If IsValidColumn(myRow, "SortString") Then .SortString = CType(myRow("SortString"), String)
                ' The setters above marked the entry Edit. Resetting it to NoChange records that
                ' it matches the stored row.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base receives the same dataset after the rows are copied. The count computed here is
        ' what this function returns.
        MyBase.Populate(ds)
    End Function
#End Region
    ''*************************************************************************************************************
    '' Function : Sort
    '' Purpose  : Sorts the collection using the Name property
    ''*************************************************************************************************************
    Public Overloads Sub Sort()
        MyBase.Sort("Name")
    End Sub

#End Region
#Region "Fill"
    ''*************************************************************************************************************
    '' Function : Fill
    '' Purpose  : Fills the collection with objects from the database.
    ''            overloads Base.Fill.
    ''*************************************************************************************************************
    Public Overrides Function Fill() As Long
        Dim T As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Only a Report parent narrows the query; with any other parent, the filter is left as it
        ' is.
        If TypeOf (T) Is Report Then
            Dim oReport As Report = CType(T, Report)
            m_Filter.ReportID = oReport.m_ObjectID
        End If

        'Call the base object
        Dim intRecordCount As Long = MyBase.Fill

        'clear the filter to allow filling all in the future
        If Filter.ClearOnFill Then Filter = New ReportSortFilter

        ' Returns the count from the base fill, after the filter may have been reset.
        Return (intRecordCount)

    End Function
#End Region

End Class
