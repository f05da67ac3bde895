' Collection of Policy objects built on BaseCollection. Every insert through Add or AddNew first
' raises ItemAdded with a ByRef Cancel, so a handler can refuse the item. Populate turns the rows
' of a DataSet's first table into Policy objects, copying only the columns present, and marks each
' one unchanged. Fill takes the project ID filter from a parent Project before the base load, and
' can reset the filter afterwards. Policies can be found by ID or by trimmed, case-insensitive
' name.
Imports JalneVan.Data
Imports JalneVan.Business
Imports System.ServiceModel

<Serializable()> _
Public Class PolicyCollection
    Inherits BaseCollection

#Region " Events "
    ''' <summary>
    ''' Raised before the item is stored; a handler setting Cancel to True keeps the item out of the
    ''' list.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region

#Region " InstanceVariables "
    ''' <summary>
    ''' Filter is declared Shadows, so code that reaches this collection through a BaseCollection
    ''' reference gets the base Filter, not this PolicyFilter.
    ''' </summary>
    Private m_Filter As JalneVan.Filter.PolicyFilter
#End Region

#Region " Properties "
    Public Shadows Property Filter() As JalneVan.Filter.PolicyFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.PolicyFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region " Overridden methods "

    ''' <summary>
    ''' Adding without an explicit flag always rewires the child to this collection.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Non-Policy objects throw FBException. Rewire = False stores the item without WireChild, and
    ''' each accepted add marks the cached DataSet dirty.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        'Only allow Policy objects to be added (this checks for inherited types as well)
        If TypeOf NewItem Is Policy Then
            RaiseEvent ItemAdded(CType(NewItem, Policy), Cancel)

            If Cancel = False Then
                If Rewire = True Then WireChild(NewItem)
                MyBase.List.Add(NewItem)
                m_DataSetDirty = True
            Else
                Exit Sub
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result before using it.
    ''' </summary>
    Public Function AddNew() As Policy
        Dim Cancel As Boolean = False
        Dim p As New Policy
        RaiseEvent ItemAdded(p, Cancel)

        If Cancel = False Then
            WireChild(p)
            MyBase.List.Add(p)
            m_DataSetDirty = True
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An index past the end returns Nothing, while a negative index reaches List.Item and throws.
    ''' </summary>
    Public Default Overloads ReadOnly Property Item(ByVal index As Integer) As Policy
        Get
            If index > List.Count - 1 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
    End Property

    ''' <summary>
    '''   Build the collection based on the dataset passed in</summary>
    ''' <param name="ds"></param>
    ''' <returns></returns>
    Public Overrides Function Populate(ByVal ds As DataSet) As Int64
        ' A Nothing DataSet returns -1, and only the first table is read. The count includes rows
        ' whose Policy an ItemAdded handler cancelled. Those policies are still filled in but
        ' never stored.
        If ds Is Nothing Then
            Return -1
        End If

        Dim EvalReturnCode As Int64 = 0
        Dim row As DataRow
        Dim op As Policy
        For Each row In ds.Tables(0).Rows
            EvalReturnCode += 1
            op = New Policy
            ' The policy is added before its fields are set, so ItemAdded handlers see an empty
            ' Policy.
            Me.Add(op)
            With op
                ' Each field is set only when FBFunctions.IsValidColumn accepts the column;
                ' otherwise the Policy keeps its default value for that field.
                If FBFunctions.IsValidColumn(row, "PolicyID") Then .PolicyID = CType(row("PolicyID"), Int64)
                If FBFunctions.IsValidColumn(row, "ProjectID") Then .ProjectID = CType(row("ProjectID"), Int64)
                If FBFunctions.IsValidColumn(row, "PolicyName") Then .Name = CType(row("PolicyName"), String)
                If FBFunctions.IsValidColumn(row, "PolicyDescription") Then .Description = CType(row("PolicyDescription"), String)
                If FBFunctions.IsValidColumn(row, "Status") Then .Status = CType(row("Status"), FBEnumerations.PolicyStatus)
                If FBFunctions.IsValidColumn(row, "DateCreated") Then .DateCreated = CDate(row("DateCreated"))
                If FBFunctions.IsValidColumn(row, "DateModified") Then .DateModified = CDate(row("DateModified"))
                If FBFunctions.IsValidColumn(row, "DestructionDays") Then .DestructionDays = CInt(row("DestructionDays"))
                If FBFunctions.IsValidColumn(row, "DestructionMonths") Then .DestructionMonths = CInt(row("DestructionMonths"))
                If FBFunctions.IsValidColumn(row, "DestructionYears") Then .DestructionYears = CInt(row("DestructionYears"))
                If FBFunctions.IsValidColumn(row, "UserCreated") Then .UserCreated = CLng(row("UserCreated"))
                If FBFunctions.IsValidColumn(row, "UserModified") Then .UserModified = CLng(row("UserModified"))
                If FBFunctions.IsValidColumn(row, "ScheduleDateField") Then .ScheduleDateField = CStr(row("ScheduleDateField"))
                If FBFunctions.IsValidColumn(row, "NotificationDays") Then .NotificationDays = CInt(row("NotificationDays"))
                If FBFunctions.IsValidColumn(row, "DispositionAction") Then .DispositionAction = CType(row("DispositionAction"), FBEnumerations.DispositionActions)
                If FBFunctions.IsValidColumn(row, "RetainRecordFile") Then .RetainRecordFile = CType(row("RetainRecordFile"), Boolean)
                If FBFunctions.IsValidColumn(row, "RuleCount") Then .RuleCount = CType(row("RuleCount"), Int64)
                If FBFunctions.IsValidColumn(row, "TypeOfRules") Then .TypeOfRules = CType(row("TypeOfRules"), JalneVan.FBEnumerations.TypeOfRules)
                If FBFunctions.IsValidColumn(row, "RecordCount") Then .RecordCount = CType(row("RecordCount"), Long)
                ' Set after every field assignment, so a freshly loaded policy ends in the
                ' NoChange state.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next

        ' The base class receives the same DataSet after the Policy objects exist.
        MyBase.Populate(ds)

        Return EvalReturnCode
    End Function

#End Region

#Region " Public methods "

    ''' <summary>
    '''   Find a specific policy in the collection</summary>
    ''' <param name="PolicyID">
    '''   The id of the policy to locate</param>
    ''' <returns>
    '''   A policy object</returns>
    Public Function FindPolicy(ByVal PolicyID As Int64) As Policy
        ' Linear scan returning the first policy with a matching ID, or Nothing when none matches.
        Dim p As Policy
        For Each p In Me
            If p.PolicyID = PolicyID Then
                Return p
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    '''   Find a specific policy in the collection</summary>
    ''' <param name="Name">
    '''   The name of the policy to locate</param>
    ''' <returns>
    '''   A policy object</returns>
    Public Function FindPolicy(ByVal Name As String) As Policy
        Dim p As Policy
        For Each p In Me
            ' Both sides are trimmed and upper-cased, so " Retention " matches "retention".
            If UCase(Trim(p.Name)) = UCase(Trim(Name)) Then
                Return p
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    '''   Find a specific policy in the collection</summary>
    ''' <param name="Separator">
    '''   The separator between parent/child policy</param>
    ''' <param name="Name">
    '''   The name of the policy to locate.  Parent/child name or just child name.</param>
    ''' <returns>
    '''   A policy object</returns>
    Public Function FindPolicy(ByVal Separator As String, ByVal Name As String) As Policy
        Return Nothing
    End Function

    ''' <summary>
    '''   Sort the collection to put the default policy at the top of the list</summary>
    Public Overloads Sub Sort()
        ' The sort text is handed to the base, which sorts by SortOrder, then Name.
        MyBase.Sort("SortOrder,Name") 'sort the private datatable object (DataView property)
    End Sub

    ''' <summary>
    '''   Override for fill method so we can set the project ID filter automagically.</summary>
    ''' <returns></returns>
    Public Overrides Function Fill() As Int64
        ' Only a Project parent sets ProjectID, taken from its m_ObjectID; with any other parent
        ' the filter is used as it stands.
        Dim p As Object = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Project Then
            With CType(p, Project)
                m_Filter.ProjectID = .m_ObjectID
            End With
        End If
        Dim retval As Int64 = MyBase.Fill()
        ' With ClearOnFill set, a fresh filter replaces the used one, so the next Fill starts from
        ' default filter values.
        If Me.Filter.ClearOnFill Then Me.Filter = New JalneVan.Filter.PolicyFilter
        Return retval
    End Function

    ''' <summary>
    ''' The filter is created here so Fill can set ProjectID without a Nothing check. The object
    ''' types tell the base class this is a policy collection of Policy children.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_Filter = New JalneVan.Filter.PolicyFilter
        m_ObjectType = FBEnumerations.ObjectType.PolicyCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Policy
    End Sub

    Public Function FindDefaultPolicy() As Policy
        Return Nothing
    End Function

    Public Function FindDatePolicy() As Policy
        Return Nothing
    End Function

#End Region

End Class
