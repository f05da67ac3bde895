Imports JalneVan.FBEnumerations
Imports JalneVan.Filter

''' <summary>
''' Typed collection of Page objects, filled for the document it sits under.
''' </summary>
<Serializable()> _
    Public Class PageCollection
    Inherits JalneVan.BaseCollection
#Region "Routine Description"
    ''*************************************************************************************************************
    '' Purpose: Collection of Page objects
    ''*************************************************************************************************************
#End Region
#Region "Events"
    ''' <summary>
    ''' Raised before an item joins the list. A handler that sets Cancel to True keeps it out.
    ''' </summary>
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
#End Region
#Region "Private Variables"
    Private m_Filter As New PageFilter

#End Region
#Region "Object Specific Properties"
    Public Shadows Property Filter() As PageFilter
        Get
            Return (m_Filter)
        End Get
        Set(value As PageFilter)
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
        m_ObjectType = FBEnumerations.ObjectType.PageCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Page
        m_IsData = True
        m_IsTransactional = False
    End Sub
    ''*************************************************************************************************************
    '' Function : Add
    '' Purpose  : Adds a item to the collection
    ''*************************************************************************************************************
    Public Overloads Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''*************************************************************************************************************
    '' Function : Add
    '' Purpose  : Adds a item to the collection optionally rewiring it.
    ''*************************************************************************************************************
    Public Overloads Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is Page Then
            RaiseEvent ItemAdded(CType(NewItem, Page), Cancel)

            If Not (Cancel) Then

                ' With Rewire False the item is added without WireChild and keeps whatever wiring
                ' it already has.
                If Rewire Then WireChild(CType(NewItem, Base))

                List.Add(NewItem)
                m_DataSetDirty = True					'Mark the dataset dirty
            End If
        Else
            ' Any type other than Page is rejected with an exception rather than ignored.
            Throw (New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing))
        End If

    End Sub

    ''*************************************************************************************************************
    '' Function : AddNew
    '' Purpose  : Add's a new item to the collection.
    ''*************************************************************************************************************
    Public Function AddNew() As JalneVan.Page
        Dim oItem As New JalneVan.Page
        Dim Cancel As Boolean = False

        ' Returns Nothing when a handler cancels, so callers must check the result.
        RaiseEvent ItemAdded(oItem, Cancel)

        If Not Cancel Then
            WireChild(CType(oItem, Base))
            List.Add(oItem)
            m_DataSetDirty = True					'Mark the dataset dirty
            Return (oItem)
        End If
        Return (Nothing)
    End Function
    ''*************************************************************************************************************
    '' Property : Item
    '' Purpose  : Allows access to item in collection.
    ''*************************************************************************************************************
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As JalneVan.Page
        Get
            ' An index past the end returns Nothing. A negative index is passed on to List.Item.
            If index <= (Me.List.Count - 1) Then
                Return (CType(List.Item(index), JalneVan.Page))
            End If
            Return (Nothing)
        End Get
    End Property

    ''*************************************************************************************************************
    '' Function : Populate
    '' Purpose  : Add the Page's in the dataset to the current collection
    ''*************************************************************************************************************
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        ' A missing dataset returns -1, kept apart from 0 for an empty result. Only the first
        ' table is read.
        If ds Is Nothing Then Return (-1)

        Populate = 0

        For Each myRow As DataRow In ds.Tables(0).Rows
            ' Each row adds a blank Page through AddNew, which wires it, and then fills it. A row
            ' whose page a handler keeps out is skipped and not counted.
            Dim oPage As JalneVan.Page = AddNew()
            If oPage Is Nothing Then Continue For
            Populate = Populate + 1         'keep track of number of records
            With oPage
                ' A column is copied only when IsValidColumn accepts it. Otherwise the page keeps
                ' its default value.
                If IsValidColumn(myRow, "DocumentID") Then .DocumentID = CType(myRow("DocumentID"), Long)
                If IsValidColumn(myRow, "PageID") Then .PageID = CType(myRow("PageID"), Long)
                ' PageNumber maps to Number, which stores it as an Integer.
                If IsValidColumn(myRow, "PageNumber") Then .Number = CType(myRow("PageNumber"), Long)
                If IsValidColumn(myRow, "Extension") Then .Extension = CType(myRow("Extension"), String)
                If IsValidColumn(myRow, "Status") Then .Status = CType(myRow("Status"), PageStatus)
                If IsValidColumn(myRow, "CreatedDate") Then .CreatedDate = CType(myRow("CreatedDate"), Date)
                If IsValidColumn(myRow, "CreatedBy") Then .CreatedBy = CType(myRow("CreatedBy"), Long)
                If IsValidColumn(myRow, "Width") Then .Width = CType(myRow("Width"), Integer)
                If IsValidColumn(myRow, "Height") Then .Height = CType(myRow("Height"), Integer)
                If IsValidColumn(myRow, "BinarySize") Then .BinarySize = CType(myRow("BinarySize"), Long)
                ' This must come after the assignments, since each setter turns NoChange into
                ' Edit. Setting it here leaves a freshly loaded page marked unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        ' The base result is ignored. The return value is the number of rows read.
        MyBase.Populate(ds)
    End Function
    ''*************************************************************************************************************
    '' Function : FindPage
    '' Return  : returns a page object from collection given PageNumber
    ''*************************************************************************************************************
    Public Function FindPage(ByVal Number As Long) As Page
        Dim T As Object

        For Each T In Me
            ' Returns the first page with that number, or Nothing when none matches.
            If CType(T, Page).Number = Number Then Return CType(T, Page)
        Next

        Return (Nothing)
    End Function
    ''*************************************************************************************************************
    '' Function : Sort
    '' Purpose  : Sorts the collection using the Extension property
    ''*************************************************************************************************************
    Public Overloads Sub Sort()
        MyBase.Sort("Extension")
    End Sub

#End Region
#Region "Fill"
    ''*************************************************************************************************************
    '' Function : Fill
    '' Purpose  : Fills the collection with objects from the database.
    ''            overloads Base.Fill.
    ''*************************************************************************************************************
    Public Overrides Function Fill() As Long
        Dim FindObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Only a Document parent narrows the filter to its pages. Any other parent leaves the
        ' filter as it is.
        If TypeOf (FindObject) Is Document Then
            Dim oDoc As Document = CType(FindObject, Document)
            m_Filter.DocumentID = oDoc.m_ObjectID
        End If

        'Call the base object
        Dim intRecordCount As Long = MyBase.Fill

        'clear the filter to allow filling all in the future
        If Filter.ClearOnFill Then Filter = New PageFilter

        Return (intRecordCount)

    End Function
#End Region
End Class
