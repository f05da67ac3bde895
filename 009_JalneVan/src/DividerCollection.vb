' Keeps a typed list of Divider objects and loads them from the first table of a DataSet. It finds
' them by ID, by name, by name plus separator, by the default flag or by the date placeholder.
' Every insertion raises ItemAdded first, and a handler can set the ByRef Cancel flag to stop the
' item before it is wired or stored. Fill sets the filter to the nearest Group or Project ancestor
' before calling the base Fill, and it can reset the filter afterwards. A name search falls back
' to the divider stored as "$$DATE$$" when the searched text parses as a date.
#Region "Divider Collection"
<Serializable()> Public Class DividerCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.DividerFilter
    Public Shadows Property Filter() As Filter.DividerFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.DividerFilter)
            m_Filter = Value
        End Set
    End Property
    ''' <summary>
    ''' The one-argument form always wires the child to this collection, and a caller that has
    ''' already wired the item uses the two-argument form with Rewire False.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Any object that is not a Divider is rejected with an FBException. A cancelled item is
    ''' neither wired nor added, and no error is raised.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is Divider Then
            RaiseEvent ItemAdded(CType(NewItem, Divider), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when an ItemAdded handler cancels, so callers must check the result before
    ''' using it.
    ''' </summary>
    Public Function AddNew() As Divider
        Dim Cancel As Boolean = False
        Dim NewInstance As Divider = New Divider()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' An index past the last element returns Nothing instead of raising an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Divider
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), Divider)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 when there is no DataSet. Otherwise it returns the number of rows read from the
    ''' first table, which need not equal the collection's total count.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New Divider)
            ' The row's values are written into the last element of the list. Each column is
            ' copied only when IsValidColumn accepts it for this row, so a missing column leaves
            ' that property at its default.
            With Item(Me.Count - 1)
                If FBFunctions.IsValidColumn(dr, "DividerID") Then .DividerID = CLng(dr("DividerID"))
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CStr(dr("Name"))
                If FBFunctions.IsValidColumn(dr, "AliasName") Then .AliasName = CStr(dr("AliasName"))
                If FBFunctions.IsValidColumn(dr, "NormalizedName") Then .NormalizedName = CStr(dr("NormalizedName"))
                If FBFunctions.IsValidColumn(dr, "Mastersheet") Then .MasterSheet = CBool(dr("Mastersheet"))
                If FBFunctions.IsValidColumn(dr, "MasterSheetHeader") Then .MasterSheetHeader = CStr(dr("MasterSheetHeader"))
                If FBFunctions.IsValidColumn(dr, "MasterSheetFooter") Then .MasterSheetFooter = CStr(dr("MasterSheetFooter"))
                If FBFunctions.IsValidColumn(dr, "MasterSheetEntry") Then .MasterSheetEntry = CStr(dr("MasterSheetEntry"))
                If FBFunctions.IsValidColumn(dr, "SortOrder") Then .SortOrder = CLng(dr("SortOrder"))
                If FBFunctions.IsValidColumn(dr, "Separator") Then .Separator = CStr(dr("Separator"))
                If FBFunctions.IsValidColumn(dr, "Required") Then .Required = CBool(dr("Required"))
                If FBFunctions.IsValidColumn(dr, "Default") Then .IsDefault = CBool(dr("Default"))
                If FBFunctions.IsValidColumn(dr, "Access") Then .Access = CType(CInt(dr("Access")), FBEnumerations.AccessRights)
                ' Marks the item as unchanged once all loaded values are assigned, so loading
                ' alone does not flag it for saving.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function
    Public Function FindDivider(ByVal DividerID As Long) As Divider
        For Each o As Divider In Me
            If o.DividerID = DividerID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matching ignores case and surrounding spaces. When no name matches and the text parses as a
    ''' date, the divider stored under the $$DATE$$ token is returned.
    ''' </summary>
    Public Function FindDivider(ByVal Name As String) As Divider
        For Each o As Divider In Me
            If UCase(Trim(o.Name)) = UCase(Trim(Name)) Then Return o
        Next
        If JalneVan.Extensions.Text.IsDate(Name, Nothing) Then
            Dim d As Divider = FindDateDivider()
            If d IsNot Nothing Then Return d
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Both the name and the separator text must match, and each is compared without regard to case
    ''' or surrounding spaces.
    ''' </summary>
    Public Function FindDivider(ByVal Separator As String, ByVal Name As String) As Divider
        For Each d As Divider In Me
            If d.Name.ToUpper.Trim = Name.ToUpper.Trim And d.Separator.ToUpper.Trim = Separator.ToUpper.Trim Then Return d
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Orders by SortOrder first and breaks ties by Name.
    ''' </summary>
    Public Overloads Sub Sort()
        MyBase.Sort("SortOrder,Name")
    End Sub

    ''' <summary>
    ''' A Group ancestor sets the filter's GroupID and a Project ancestor sets its ProjectID. With
    ''' neither ancestor, the filter is used as it stands.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Group Then
            Dim g As Group = CType(p, Group)
            m_Filter.GroupID = g.m_ObjectID
        ElseIf TypeOf p Is Project Then
            Dim prj As Project = CType(p, Project)
            m_Filter.ProjectID = prj.m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        ' When ClearOnFill is set, a fresh filter replaces the used one, so the next Fill starts
        ' without the previous criteria.
        If Filter.ClearOnFill Then Filter = New Filter.DividerFilter
        Return c
    End Function

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.DividerCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Divider
    End Sub

    ''' <summary>
    ''' Returns the first divider in list order whose IsDefault is set, or Nothing if there is none.
    ''' </summary>
    Public Function FindDefaultDivider() As Divider
        For Each o As Divider In Me
            If o.IsDefault Then Return o
        Next
        Return Nothing
    End Function

    Public Function FindDateDivider() As Divider
        For Each Divider As Divider In Me
            ' Compares the raw stored name, not the display Name. The whole name must equal the
            ' token, ignoring case.
            If Divider.OriginalName.ToUpper.Equals("$$DATE$$") Then
                Return Divider
            End If
        Next
        Return Nothing
    End Function

End Class
#End Region
