''' <summary>
''' Holds a list of FormCategory objects and loads them from storage through a filter that is set
''' from the collection's parent. Items go in through Add, AddNew or Populate, and an ItemAdded
''' event lets a handler veto each one. Fill sets the project or eform ID on the filter from the
''' nearest parent, then calls the base Fill. Populate turns each row of the first DataSet table
''' into a category and resets its sync flag afterwards.
''' </summary>
<Serializable()> _
	Public Class FormCategoryCollection
		Inherits BaseCollection

#Region "Public Events"

		''' <summary>
		''' Cancel is passed by reference; a handler that sets it to True stops the item from being
		''' added.
		''' </summary>
		Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' The filter that Fill sends to the base Fill; Fill sets its ProjectID or EformID from the
    ''' parent.
    ''' </summary>
    Private m_Filter As New JalneVan.Filter.FormCategoryFilter

#End Region

		#Region "Public Properties"

    Public Shadows Property Filter() As JalneVan.Filter.FormCategoryFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.FormCategoryFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Single-argument Add always rewires the new child to this collection.
    ''' </summary>
    Public Overloads Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        Dim Cancel As Boolean = False

        ' Only FormCategory instances are accepted; any other type throws.
        If TypeOf NewItem Is FormCategory Then
            RaiseEvent ItemAdded(DirectCast(NewItem, FormCategory), Cancel)

            ' A cancelled add is dropped silently, with no exception and no item added.
            If Not Cancel Then
                If Rewire Then Me.WireChild(DirectCast(NewItem, Base))
                Me.List.Add(NewItem)
                Exit Sub
            End If

        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub


    ''' <summary>
    ''' Creates a new instance and adds it to the correct collection.
    ''' </summary>
    ''' <returns>A new instance of the object created.FormCategory object.</returns>
    ''' <remarks></remarks>
    Public Function AddNew() As FormCategory
        Dim Cancel As Boolean = False
        Dim NewFormCategory = New FormCategory
        ' The new category is offered to ItemAdded handlers before it is wired or stored.
        RaiseEvent ItemAdded(NewFormCategory, Cancel)
        If Not Cancel Then
            Me.WireChild(NewFormCategory)
            Me.List.Add(NewFormCategory)
            Return NewFormCategory
        Else
            ' Callers must allow for Nothing when a handler cancels the add.
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As FormCategory
        Get
            ' An index past the last item returns Nothing rather than throwing.
            If index <= Me.List.Count - 1 Then
                Return DirectCast(Me.List(index), FormCategory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        ' A missing DataSet returns -1, which is different from 0 for an empty table.
        If ds Is Nothing Then Return -1

        Dim lCount As Long = 0
        Dim dr As DataRow


        ' Only the first table is read; each row becomes one category.
        For Each dr In ds.Tables(0).Rows
            lCount = lCount + 1
            ' The row's values are written to the category just added at the end of the list.
            Me.Add(New FormCategory)
            With Me.Item(Me.Count - 1)
                ' Each column is applied only if IsValidColumn accepts it, so rows that lack a
                ' column keep that property's default.
                If FBFunctions.IsValidColumn(dr, "FormCategoryID") Then .FormCategoryID = CType(dr("FormCategoryID"), Long)
                If FBFunctions.IsValidColumn(dr, "PortalType") Then .PortalType = CType(dr("PortalType"), FBEnumerations.PortalType)
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CType(dr("Name"), String)
                If FBFunctions.IsValidColumn(dr, "Description") Then .Description = CType(dr("Description"), String)
                If FBFunctions.IsValidColumn(dr, "InMaster") Then .InMaster = CType(dr("InMaster"), Boolean)
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CType(dr("ProjectID"), Long)
                If FBFunctions.IsValidColumn(dr, "ProjectName") Then .ProjectName = CType(dr("ProjectName"), String)
                If FBFunctions.IsValidColumn(dr, "CreatedDate") Then .CreatedDate = CType(dr("CreatedDate"), Date)
                If FBFunctions.IsValidColumn(dr, "ModifiedDate") Then .ModifiedDate = CType(dr("ModifiedDate"), Date)
                If FBFunctions.IsValidColumn(dr, "DisplayOrder") Then .DisplayOrder = CType(dr("DisplayOrder"), Integer)
                ' The setters above may have marked the object edited; this final assignment sets
                ' Unchanged, so freshly loaded rows do not count as changes.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.Unchanged
            End With
        Next

        ' The base Populate runs after every row has been turned into a category.
        MyBase.Populate(ds)

        Return lCount

    End Function

    Public Function FindFormCategory(ByVal FormCategoryID As Long) As FormCategory
        For Each FormCategory As FormCategory In Me
            If FormCategory.FormCategoryID = FormCategoryID Then Return FormCategory
        Next
        Return Nothing
    End Function

    Public Function FindFormCategory(ByVal Name As String) As FormCategory
        For Each FormCategory As FormCategory In Me
            ' Both names are trimmed and upper-cased, so " forms" matches "FORMS".
            If UCase$(Trim$(FormCategory.Name)) = UCase$(Trim$(Name)) Then
                Return FormCategory
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sorts the items in the collection. Sorts by Name.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub Sort()
        ' Passes the Name property to the base Sort.
        Sort("Name")
    End Sub
#End Region

#Region "Overrides"

    Public Overrides Function Fill() As Long

        ' The nearest base or business parent decides the filter. A Project parent limits the load
        ' by project ID, an Eform parent limits it by eform ID, and any other parent leaves the
        ' filter unchanged.
        Dim CurObject As Object = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf CurObject Is Project Then

            Dim CurProject As Project = DirectCast(CurObject, Project)
            ' The project's ID is read from its m_ObjectID field.
            Me.m_Filter.ProjectID = CurProject.m_ObjectID

        ElseIf TypeOf CurObject Is Eform Then

            Dim CurEform As Eform = DirectCast(CurObject, Eform)
            Me.m_Filter.EformID = CurEform.EformID

        End If

        Fill = MyBase.Fill()

        ' With ClearOnFill set, the filter is replaced by a new one after loading, so values set
        ' for this fill do not carry into the next.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.FormCategoryFilter()
        End If

    End Function

#End Region

#Region "New"

    Public Sub New()
        ' Both the collection's own type and the type of its children are set here.
        m_ObjectType = FBEnumerations.ObjectType.FormCategoryCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FormCategory
    End Sub

#End Region

End Class
