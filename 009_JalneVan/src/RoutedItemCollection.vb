' Holds RoutedItem objects, loads them from the first table of a DataSet, and rebuilds a flat
' "RoutedItems" table from their properties by reflection. Add, AddNew and Populate all append
' through the ItemAdded event, which lets a handler cancel, then wire the item as a child and set
' m_DataSetDirty. GetDataset clears that flag after rebuilding m_DataSet, using MaskedDataSet and
' the definitions in m_Fields to mask Field values or to swap project link keys for their visual
' values. Fill narrows m_Filter by the ID of whichever parent it finds before calling the base
' Fill.
<Serializable()> _
Partial Public Class RoutedItemCollection
    Inherits BaseCollection

    'Used to return fields from ProjectLink objects
    Friend m_Fields As New FieldCollection

    ''' <summary>
    ''' Raised before the item is wired or listed; a handler that sets Cancel to True keeps the item
    ''' out of the collection.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_MaskedDataSet As Boolean = False
    ''' <summary>
    ''' Setting this marks the dataset dirty, because masking is applied only when GetDataset
    ''' rebuilds the table.
    ''' </summary>
    Public Property MaskedDataSet() As Boolean
        Get
            Return m_MaskedDataSet
        End Get
        Set(ByVal Value As Boolean)
            m_MaskedDataSet = Value
            m_DataSetDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Fill writes the parent's ID into this filter before the base Fill runs.
    ''' </summary>
    Private m_Filter As New JalneVan.Filter.RoutedItemFilter

    ''' <summary>
    ''' Declared Shadows, so code holding this object as a BaseCollection reaches the base member,
    ''' not this typed filter.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.RoutedItemFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.RoutedItemFilter)
            m_Filter = Value
        End Set
    End Property
    ''' <summary>
    ''' Always rewires, so items added this way are attached through WireChild.
    ''' </summary>
    Public Overrides Overloads Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Only RoutedItem instances are accepted; any other type throws FBException. With Rewire False
    ''' the item is listed without WireChild.
    ''' </summary>
    Public Overrides Overloads Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf NewItem Is RoutedItem Then
            RaiseEvent ItemAdded(CType(NewItem, RoutedItem), cancel)
            If Not cancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when a handler cancels, and the new item is then dropped.
    ''' </summary>
    Public Function AddNew() As RoutedItem
        Dim cancel As Boolean = False
        Dim o As New RoutedItem

        RaiseEvent ItemAdded(o, cancel)
        If Not cancel Then
            WireChild(o)
            List.Add(o)
            m_DataSetDirty = True
            Return o
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' An index past the end returns Nothing instead of throwing; a negative index is not checked
    ''' here and goes straight to List.Item.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As RoutedItem
        Get
            If index > List.Count - 1 Then Return Nothing
            Return CType(List.Item(index), RoutedItem)
        End Get
    End Property
    ''' <summary>
    ''' Field definitions that GetDataset looks up by field number to choose masking or project link
    ''' lookup.
    ''' </summary>
    Public ReadOnly Property Fields As FieldCollection
        Get
            Return m_Fields
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 for a Nothing DataSet, 0 when there is no table or no rows, and otherwise the
    ''' number of rows read. That count includes rows whose item a handler cancelled, so it can
    ''' exceed the number of items kept.
    ''' </summary>
    Public Overrides Overloads Function Populate(ByVal ds As DataSet) As Long

        If ds Is Nothing Then Return -1
        Dim tempLng As Long = 0
        Dim dr As DataRow
        If (ds.Tables.Count > 0) Then
            If ds.Tables(0).Rows.Count > 0 Then
                For Each dr In ds.Tables(0).Rows
                    tempLng += 1
                    ' Each row appends a new item, and the With block fills that item.
                    Dim newItem As New RoutedItem
                    ' The item is added before its properties are set, so ItemAdded handlers see
                    ' an empty RoutedItem.
                    Add(newItem)
                    With newItem

                        ' A column is copied only when FBFunctions.IsValidColumn accepts it, so
                        ' any column it rejects leaves that property at its default.
                        If FBFunctions.IsValidColumn(dr, "RoutedItemID") Then .RoutedItemID = CType(dr("RoutedItemID"), Long)
                        If FBFunctions.IsValidColumn(dr, "RouteID") Then .RouteID = CType(dr("RouteID"), Long)
                        If FBFunctions.IsValidColumn(dr, "RoutePathID") Then .RoutePathID = CType(dr("RoutePathID"), Long)
                        If FBFunctions.IsValidColumn(dr, "RouteStepID") Then .RouteStepID = CType(dr("RouteStepID"), Long)
                        If FBFunctions.IsValidColumn(dr, "CallingRoutedItemID") Then .CallingRoutedItemID = CType(dr("CallingRoutedItemID"), Long)
                        If FBFunctions.IsValidColumn(dr, "ParentRoutedItemID") Then .ParentRoutedItemID = CType(dr("ParentRoutedItemID"), Long)
                        If FBFunctions.IsValidColumn(dr, "SiblingRoutedItemID") Then .SiblingRoutedItemID = CType(dr("SiblingRoutedItemID"), Long)
                        If FBFunctions.IsValidColumn(dr, "RoutedObjectID") Then .RoutedObjectID = CType(dr("RoutedObjectID"), Long)
                        If FBFunctions.IsValidColumn(dr, "RoutedObjectType") Then .RoutedObjectType = CType(dr("RoutedObjectType"), FBEnumerations.ObjectType)
                        If FBFunctions.IsValidColumn(dr, "RouteStepTaskID") Then .RouteStepTaskID = CType(dr("RouteStepTaskID"), Long)
                        If FBFunctions.IsValidColumn(dr, "UserID") Then .UserID = CType(dr("UserID"), Long)
                        If FBFunctions.IsValidColumn(dr, "ByUserID") Then .ByUserID = CType(dr("ByUserID"), Long)
                        If FBFunctions.IsValidColumn(dr, "Comment") Then .Comment = CType(dr("Comment"), String)
                        If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(dr("Status"), FBEnumerations.RoutedItemStatus)
                        If FBFunctions.IsValidColumn(dr, "FinalStep") Then .FinalStep = CType(dr("FinalStep"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "Completed") Then .Completed = CType(dr("Completed"), Date)
                        If FBFunctions.IsValidColumn(dr, "StartDate") Then .StartDate = CType(dr("StartDate"), Date)
                        If FBFunctions.IsValidColumn(dr, "DueDate") Then .DueDate = CType(dr("DueDate"), Date)
                        If FBFunctions.IsValidColumn(dr, "OriginatorID") Then .OriginatorID = CType(dr("OriginatorID"), Long)
                        If FBFunctions.IsValidColumn(dr, "RouteWait") Then .RouteWait = CType(dr("RouteWait"), FBEnumerations.RouteWaitState)
                        If FBFunctions.IsValidColumn(dr, "Direction") Then .Direction = CType(dr("Direction"), FBEnumerations.RoutedItemDirection)
                        If FBFunctions.IsValidColumn(dr, "ProcessFlag") Then .ProcessFlag = CType(dr("ProcessFlag"), Long)
                        If FBFunctions.IsValidColumn(dr, "ProcessDate") Then .ProcessDate = CType(dr("ProcessDate"), Date)
                        If FBFunctions.IsValidColumn(dr, "RelFileID") Then .RelFileID = CType(dr("RelFileID"), Long)
                        If FBFunctions.IsValidColumn(dr, "ProjectId") Then .ProjectId = CType(dr("ProjectId"), Long)
                        If FBFunctions.IsValidColumn(dr, "Divider") Then .Divider = CType(dr("Divider"), String)
                        If FBFunctions.IsValidColumn(dr, "Separator") Then .Separator = CType(dr("Separator"), String)
                        If FBFunctions.IsValidColumn(dr, "BatchDate") Then .BatchDate = CType(dr("BatchDate"), Date)
                        If FBFunctions.IsValidColumn(dr, "Extension") Then .Extension = CType(dr("Extension"), String)
                        If FBFunctions.IsValidColumn(dr, "StepNumber") Then .StepNumber = CType(dr("StepNumber"), Long)
                        If FBFunctions.IsValidColumn(dr, "StepName") Then .StepName = CType(dr("StepName"), String)
                        If FBFunctions.IsValidColumn(dr, "PromptComplete") Then .PromptComplete = CType(dr("PromptComplete"), String)
                        If FBFunctions.IsValidColumn(dr, "PromptReject") Then .PromptReject = CType(dr("PromptReject"), String)
                        If FBFunctions.IsValidColumn(dr, "PromptUser") Then .PromptUser = CType(dr("PromptUser"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "ShowButtonComplete") Then .ShowButtonComplete = CType(dr("ShowButtonComplete"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "ShowButtonReject") Then .ShowButtonReject = CType(dr("ShowButtonReject"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "ShowButtonReassign") Then .ShowButtonReassign = CType(dr("ShowButtonReassign"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "ShowButtonAssignToMe") Then .ShowButtonAssignToMe = CType(dr("ShowButtonAssignToMe"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "ShowButtonReturnToAll") Then .ShowButtonReturnToAll = CType(dr("ShowButtonReturnToAll"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "Authenticate") Then .Authenticate = CType(dr("Authenticate"), Boolean)
                        If FBFunctions.IsValidColumn(dr, "StatusFlag") Then .StatusFlag = CType(dr("StatusFlag"), FBEnumerations.RouteStepStatusFlag)
                        If FBFunctions.IsValidColumn(dr, "RouteName") Then .RouteName = CType(dr("RouteName"), String)
                        If FBFunctions.IsValidColumn(dr, "UserName") Then .UserName = CType(dr("UserName"), String)
                        If FBFunctions.IsValidColumn(dr, "ByUserName") Then .ByUserName = CType(dr("ByUserName"), String)
                        ' A Nothing value becomes the empty string before the cast.
                        If FBFunctions.IsValidColumn(dr, "StreamGUID") Then .StreamGUID = CType(IIf(dr("StreamGUID") Is Nothing, "", dr("StreamGUID")), String)
                        If FBFunctions.IsValidColumn(dr, "StepDescription") Then .StepDescription = CType(dr("StepDescription"), String)
                        If FBFunctions.IsValidColumn(dr, "CompletedStepTaskID") Then .CompletedStepTaskID = CType(dr("CompletedStepTaskID"), Long)
                        Dim lp As Integer
                        ' Columns Field1 to Field20 fill the indexed Field property at the same
                        ' number, for example column "Field7" into Field(7).
                        For lp = 1 To 20
                            If FBFunctions.IsValidColumn(dr, "Field" & lp.ToString) Then .Field(lp) = CType(dr("Field" & lp.ToString), String)
                        Next
                        ' Cleared after every property is assigned, so whatever the setters above
                        ' left in SyncFlag is discarded.
                        .SyncFlag = Nothing
                    End With
                Next
            End If
        End If
        ' The base Populate runs after the items are built, and its return value is ignored.
        MyBase.Populate(ds)
        Return tempLng
    End Function
    ''' <summary>
    ''' Linear scan that returns the first item with a matching ID, or Nothing if none matches.
    ''' </summary>
    Public Function FindRoutedItem(ByVal RoutedItemID As Long) As RoutedItem
        For Each o As RoutedItem In Me
            If o.RoutedItemID = RoutedItemID Then
                Return o
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' With no argument, sorts on the "Name" key.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("Name")
    End Sub
    ''' <summary>
    ''' Rebuilds m_DataSet as one table with a row per item. Values are placed by position, so a row
    ''' lines up only if the value pass below walks the same property array in the same order and
    ''' with the same skips as the column pass.
    ''' </summary>
    Protected Overrides Sub GetDataset()

        ' First, create a table to add to our DataSet since this collection
        'contains repeated but related data

        Dim tbl As New DataTable("RoutedItems")
        Dim cols As Long = 0
        ' Both passes reuse this array, which keeps the property order the same for columns and
        ' values.
        Dim p() As Reflection.PropertyInfo = GetType(RoutedItem).GetProperties
        Dim col_name As String
        Dim col_type As Type
        ' Create an object variable and initialize it so we
        ' can use it for obtaining property information.
        Dim o As New RoutedItem

        ' Walk through the properties and add them to our dataTable, but, then build a row array containing the property values of each of *our* objects
        For Each pi In p
            ' Skips properties whose type derives directly, or one level further, from
            ' BaseCollection, so child collections never become columns.
            If (pi.PropertyType.BaseType Is Nothing OrElse pi.PropertyType.BaseType IsNot GetType(BaseCollection)) AndAlso (pi.PropertyType.BaseType Is Nothing OrElse pi.PropertyType.BaseType.BaseType Is Nothing OrElse pi.PropertyType.BaseType.BaseType IsNot GetType(BaseCollection)) Then
                ' The indexed Field property becomes one String column per slot, Field1 through
                ' UBound(o.m_Field); with an upper bound of 20 that adds 20 columns.
                If pi.Name.ToUpper.Trim = "FIELD" Then ' handle the fields collection
                    For i = 1 To UBound(o.m_Field)
                        cols += 1I
                        col_name = "Field" & i
                        col_type = col_name.GetType
                        tbl.Columns.Add(New DataColumn(col_name, col_type))
                    Next
                ElseIf pi.Name.Length >= 5 AndAlso pi.Name.ToUpper.Trim.Substring(0, 5) <> "FIELD" Then
                    Dim p_parms() As System.Reflection.ParameterInfo = pi.GetIndexParameters
                    If p_parms.GetLength(0) = 0 Then
                        cols += 1I
                        col_name = pi.Name
                        col_type = pi.PropertyType
                        tbl.Columns.Add(New DataColumn(col_name, col_type))
                    End If
                End If
            End If
        Next

        'Build a copy of the fields from each project link utilized in routes
        Dim dsFieldsFromProjectLinks(20) As DataSet
        Dim dsFieldsFromProjectLink As DataSet

        ' Now, fill the dataTable with row data...

        For Each i As RoutedItem In Me
            ' Sized by the column count from the first pass; pcount advances once per column
            ' written.
            Dim objrow(cols - 1) As Object
            Dim pcount As Long = 0
            For Each pi In p
                If (pi.PropertyType.BaseType Is Nothing OrElse pi.PropertyType.BaseType IsNot GetType(BaseCollection)) AndAlso (pi.PropertyType.BaseType Is Nothing OrElse pi.PropertyType.BaseType.BaseType Is Nothing OrElse pi.PropertyType.BaseType.BaseType IsNot GetType(BaseCollection)) Then
                    If pi.Name.ToUpper.Trim <> "EXTENDEDPROPERTY" Then
                        If pi.Name.ToUpper.Trim = "FIELD" Then ' handle the fields collection
                            For j = 1 To UBound(i.m_Field)
                                ' In masked mode, a field with a definition that is not a project
                                ' link and has a non-empty mask is written through
                                ' FBFunctions.MaskValue.
                                If m_MaskedDataSet AndAlso m_Fields IsNot Nothing AndAlso m_Fields.FindField(j) IsNot Nothing AndAlso Not m_Fields.FindField(j).Type = FBEnumerations.FieldType.ProjectLink AndAlso Not m_Fields.FindField(j).Mask = String.Empty Then
                                    objrow(pcount) = FBFunctions.MaskValue(i.Field(j), m_Fields.FindField(j).Mask)
                                ElseIf m_MaskedDataSet AndAlso m_Fields IsNot Nothing AndAlso m_Fields.FindField(j) IsNot Nothing AndAlso m_Fields.FindField(j).Type = FBEnumerations.FieldType.ProjectLink AndAlso m_Fields.FindField(j).ProjectLinkID <> 0 Then
                                    Try
                                        If dsFieldsFromProjectLinks(j) Is Nothing Then dsFieldsFromProjectLinks(j) = m_Fields.FindField(j).GetProjectLinkFiles.Dataset
                                        dsFieldsFromProjectLink = dsFieldsFromProjectLinks(j)
                                        For Each r As DataRow In dsFieldsFromProjectLink.Tables(0).Rows
                                            If r("KeyValue").ToString.ToUpper.Trim = i.Field(j).ToString.ToUpper.Trim Then
                                                objrow(pcount) = r("KeyVisualValue")
                                                Exit For
                                            End If
                                        Next
                                    Catch ex As Exception
                                        ' Any failure while loading or scanning the link data
                                        ' falls back to the raw field value.
                                        objrow(pcount) = i.Field(j)
                                    End Try
                                Else
                                    objrow(pcount) = i.Field(j)
                                End If
                                pcount += 1
                            Next
                        ElseIf pi.Name.Length >= 5 AndAlso pi.Name.ToUpper.Trim.Substring(0, 5) <> "FIELD" Then
                            Dim p_parms() As System.Reflection.ParameterInfo = pi.GetIndexParameters
                            If p_parms.GetLength(0) = 0 Then
                                ' Read with no index arguments, since indexed properties were
                                ' filtered out above.
                                objrow(pcount) = pi.GetValue(i, Nothing)
                                If objrow(pcount) IsNot Nothing Then
                                    ' The value is parsed back from its string form, and a date of
                                    ' exactly midnight on 1 January 1990 is written as Nothing, so
                                    ' that value shows as an empty cell.
                                    If objrow(pcount).GetType.ToString.ToLower.Contains("datetime") Then
                                        Dim d As DateTime = DateTime.Parse(objrow(pcount).ToString)
                                        If d.Day = 1 And d.Month = 1 And d.Year = 1990 And d.Hour = 0 And d.Minute = 0 And d.Second = 0 Then
                                            objrow(pcount) = Nothing
                                        End If
                                    End If
                                End If
                                pcount += 1
                            End If
                        End If
                    End If
                End If
            Next
            ' Any exception from Rows.Add drops that item's row, not only the duplicate case
            ' described below.
            Try
                tbl.Rows.Add(objrow)
            Catch ex As Exception
                'Duplicate row as might be the case if we are assigning a document to multiple
                'levels in the same takes, ignore adding that row since it already exist.
            End Try
        Next
        ' Replaces every table with the new one and clears the dirty flag. In this class, Add,
        ' AddNew and the MaskedDataSet setter set the flag again.
        m_DataSet.Tables.Clear()
        m_DataSet.Tables.Add(tbl)
        m_DataSetDirty = False

    End Sub

    ''' <summary>
    ''' Sets one filter ID, chosen by whether the found parent is a Project, Route, RouteStep or
    ''' User. Any other parent leaves the filter unchanged before the base Fill runs.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim o As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf o Is Project Then
            Dim p As Project = CType(o, Project)
            m_Filter.ProjectID = p.m_ObjectID
        ElseIf TypeOf o Is Route Then
            Dim r As Route = CType(o, Route)
            m_Filter.RouteID = r.m_ObjectID
        ElseIf TypeOf o Is RouteStep Then
            Dim rs As RouteStep = CType(o, RouteStep)
            m_Filter.RouteStepID = rs.m_ObjectID
        ElseIf TypeOf o Is User Then
            Dim u As User = CType(o, User)
            m_Filter.UserID = u.m_ObjectID
        End If

        Dim ret As Long = MyBase.Fill()

        ' With ClearOnFill set, a fresh filter replaces this one, so the parent ID written above
        ' does not carry over to the next Fill.
        If (Me.Filter.ClearOnFill) Then
            Me.Filter = New JalneVan.Filter.RoutedItemFilter()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Marks the collection as data-bearing and transactional, and records RoutedItem as its child
    ''' type.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RoutedItemCollection
        m_ChildObjectType = FBEnumerations.ObjectType.RoutedItem
        m_IsData = True
        m_IsTransactional = True
    End Sub
End Class
