' Holds a project's field definitions as Field objects, loading them from the first table of a
' DataSet and writing them back out as a DataTable named "Field". Every add goes through the
' ItemAdded event, whose handler can veto an item before it is wired as a child and stored. Fill
' finds the parent Project, scopes the filter to that project's ID and runs Search. It then copies
' the key and key-visual field numbers back into the project. FieldOptions travel as one
' comma-joined string, except on ProjectLink fields, where the string is "P|" followed by the
' linked project ID; Populate and GetDataset both follow this format.
Imports log4net
Imports JalneVan.Filter

<Serializable()> _
Public Class FieldCollection : Inherits BaseCollection : Implements Interfaces.IGetDataSetWrapper

'this is used to fire an event prior to adding items to the list.
'the event can then cancel the add for that item
Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
''' <summary>
''' Filter used by Fill; its ProjectID is overwritten on every Fill, and the whole filter is
''' replaced with a new one afterwards when ClearOnFill is set. Because the property below shadows
''' the base member, code holding this collection as a BaseCollection reaches the base Filter, not
''' this one.
''' </summary>
Private m_Filter As New FieldFilter

    Public Sub New()
        ' Tags the collection with its own object type and the Field child type, and clears the
        ' inherited data and transactional flags.
        m_ObjectType = FBEnumerations.ObjectType.FieldCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Field
        m_IsData = False
        m_IsTransactional = False
    End Sub

    Public Shadows Property Filter() As FieldFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As FieldFilter)
            m_Filter = value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' Defaults Rewire to True, so a plain Add always wires the item as a child before storing
        ' it.
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only Field instances are accepted; any other object throws an FBException wrapping the
    ''' message below. The event fires before wiring, so a handler that sets Cancel leaves the item
    ''' unwired and out of the list. Passing Rewire = False stores the item without calling
    ''' WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim cancel As Boolean = False

        If TypeOf NewItem Is Field Then
            RaiseEvent ItemAdded(CType(NewItem, Field), cancel)
            If Not cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Class specific Add method
    ''' </summary>
    ''' <returns></returns>
    Public Function AddNew() As Field
        Dim cancel As Boolean = False
        ' Raises the same veto event as Add, and returns Nothing when a handler cancels, so
        ' callers must check the result before using it.
        Dim lItem As New Field

        RaiseEvent ItemAdded(lItem, cancel)
        If Not cancel Then
            WireChild(lItem)
            List.Add(lItem)
            AddNew = lItem
        Else
            AddNew = Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Field
        Get
            ' Only the upper bound is checked. With 3 items, index 3 returns Nothing rather than
            ' throwing, while indexes 0 to 2 return the stored Field.
            If index <= List.Count - 1 Then
                Return CType(List(index), Field)
            Else
                Item = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing DataSet; otherwise returns the count of rows in table 0, including
    ''' rows whose Field a handler vetoed. Each row's Field is added before its properties are set,
    ''' so ItemAdded handlers see a blank Field. A vetoed Field is still filled in, but it never
    ''' enters the list. Columns that IsValidColumn rejects are skipped, and the Field keeps its
    ''' default values for them.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        Dim retval As Long = 0
        Dim ir As DataRow
        Dim item As Field
        Dim hasValidFieldOptions As Boolean = False
        If ds Is Nothing Then Return -1

        retval = 0
        If Not ds Is Nothing Then
            For Each ir In ds.Tables(0).Rows
                retval = retval + 1
                item = New Field
                Add(item)
                With item
                    If FBFunctions.IsValidColumn(ir, "FieldID") Then .FieldID = ir("FieldID")
                    If FBFunctions.IsValidColumn(ir, "ProjectID") Then .ProjectID = ir("ProjectID")
                    If FBFunctions.IsValidColumn(ir, "Name") Then .Name = ir("Name")
                    If FBFunctions.IsValidColumn(ir, "Number") Then .Number = ir("Number")
                    If FBFunctions.IsValidColumn(ir, "Type") Then .Type = ir("Type")
                    If FBFunctions.IsValidColumn(ir, "Display") Then .Display = ir("Display")
                    If FBFunctions.IsValidColumn(ir, "Order") Then .Order = ir("Order")
                    If FBFunctions.IsValidColumn(ir, "Mask") Then .Mask = ir("Mask")
                    If FBFunctions.IsValidColumn(ir, "Required") Then .Required = ir("Required")
                    If FBFunctions.IsValidColumn(ir, "KeyField") Then .KeyField = ir("KeyField")
                    If FBFunctions.IsValidColumn(ir, "KeyVisualField") Then .KeyVisualField = ir("KeyVisualField")
                    If FBFunctions.IsValidColumn(ir, "KeyVisualMask") Then .KeyVisualMask = ir("KeyVisualMask")
                    If FBFunctions.IsValidColumn(ir, "MinLen") Then .MinLen = ir("MinLen")
                    If FBFunctions.IsValidColumn(ir, "MaxLen") Then .MaxLen = ir("MaxLen")
                    If FBFunctions.IsValidColumn(ir, "SortField") Then .SortField = ir("SortField")
                    If FBFunctions.IsValidColumn(ir, "Unique") Then .Unique = ir("Unique")
                    If FBFunctions.IsValidColumn(ir, "CascadeParentField") Then .CascadeParentField = ir("CascadeParentField")
                    If FBFunctions.IsValidColumn(ir, "RelatedProject") Then .RelatedProject = ir("RelatedProject")
                    If FBFunctions.IsValidColumn(ir, "RelatedKeyField") Then .RelatedKeyField = ir("RelatedKeyField")
                    If FBFunctions.IsValidColumn(ir, "RelatedKeyVisualField") Then .RelatedKeyVisualField = ir("RelatedKeyVisualField")
                    If FBFunctions.IsValidColumn(ir, "CascadeLevel") Then .CascadeLevel = ir("CascadeLevel")
                    If FBFunctions.IsValidColumn(ir, "ModifiedDate") Then .ModifiedDate = ir("ModifiedDate")
                    If FBFunctions.IsValidColumn(ir, "ModifiedByID") Then .ModifiedByID = ir("ModifiedByID")

                    ' Reset for each row so one row's options never carry over to the next. The
                    ' column may hold either an ArrayList or a string, and each kind is tested for
                    ' emptiness in its own way.
                    hasValidFieldOptions = False
                    If FBFunctions.IsValidColumn(ir, "FieldOptions") Then
                        If TypeOf (ir("FieldOptions")) Is ArrayList Then
                            If ir("FieldOptions").Count > 0 Then
                                hasValidFieldOptions = True
                            End If
                        Else
                            If ir("FieldOptions") <> String.Empty Then
                                hasValidFieldOptions = True
                            End If
                        End If
                    End If

                    If FBFunctions.IsValidColumn(ir, "SepRelation") Then .SepRelation = ir("SepRelation")
                    If FBFunctions.IsValidColumn(ir, "DefaultValue") Then .DefaultValue = ir("DefaultValue")
                    If FBFunctions.IsValidColumn(ir, "DoubleEnter") Then .DoubleEnter = ir("DoubleEnter")
                    If FBFunctions.IsValidColumn(ir, "ShowOnHomePage") Then .ShowOnHomePage = ir("ShowOnHomePage")
                    If FBFunctions.IsValidColumn(ir, "RemoteID") Then .RemoteID = ir("RemoteID")
                    If FBFunctions.IsValidColumn(ir, "EnableFBDrive") Then .EnableFBDrive = ir("EnableFBDrive")
                    If FBFunctions.IsValidColumn(ir, "FBDriveSortOrder") Then .FBDriveSortOrder = ir("FBDriveSortOrder")
                    ' DirectCast to Integer? succeeds only when the cell holds a boxed Integer; a
                    ' value stored as another numeric type, such as Long, raises an
                    ' InvalidCastException here instead of being converted.
                    If FBFunctions.IsValidColumn(ir, "MinimumValue") Then .MinimumValue = DirectCast(ir("MinimumValue"), Integer?)
                    If FBFunctions.IsValidColumn(ir, "MaximumValue") Then .MaximumValue = DirectCast(ir("MaximumValue"), Integer?)
                    If FBFunctions.IsValidColumn(ir, "DisplayLeadingZero") Then .DisplayLeadingZero = ir("DisplayLeadingZero")
                    If FBFunctions.IsValidColumn(ir, "DecimalSeparator") Then .DecimalSeparator = ir("DecimalSeparator")
                    If FBFunctions.IsValidColumn(ir, "ThousandthsSeparator") Then .ThousandthsSeparator = ir("ThousandthsSeparator")
                    If FBFunctions.IsValidColumn(ir, "LabelCharacter") Then .LabelCharacter = ir("LabelCharacter")
                    If FBFunctions.IsValidColumn(ir, "TrailingLabelCharacter") Then .TrailingLabelCharacter = ir("TrailingLabelCharacter")
                    If FBFunctions.IsValidColumn(ir, "DecimalDigits") Then .DecimalDigits = ir("DecimalDigits")
                    If FBFunctions.IsValidColumn(ir, "DecimalRounding") Then .DecimalRounding = ir("DecimalRounding")
                    If FBFunctions.IsValidColumn(ir, "CalculationFormula") Then .CalculationFormula = ir("CalculationFormula")
                    If FBFunctions.IsValidColumn(ir, "LineItemSumField") Then .LineItemSumField = ir("LineItemSumField")

                    If hasValidFieldOptions Then
                        'For a ProjectLink field Options for sorting being stored against the field
                        'The format is FieldOption'-'SortFieldNumber'-'SortOrder'-'Next field options
                        If TypeOf (ir("FieldOptions")) Is ArrayList Then
                            ' Assigns the row's ArrayList instance itself, so the Field and the
                            ' DataRow share one list object.
                            .FieldOptions = CType(ir("FieldOptions"), ArrayList)
                        Else
                            If Trim(ir("FieldOptions")) <> String.Empty Then
                                .FieldOptions.Clear()
                                ' For ProjectLink fields the string is not split into options. For
                                ' "P|42", Substring(2) gives "42", so ProjectLinkID becomes 42 and
                                ' FieldOptions stays empty. A string that fails to convert is
                                ' swallowed, and a result of 0 leaves ProjectLinkID as it was.
                                If .Type = FBEnumerations.FieldType.ProjectLink Then
                                    If ir("FieldOptions").ToString().Contains("P|") Then
                                        Dim projLinkID As Long = 0
                                        Try
                                            projLinkID = CLng(ir("FieldOptions").ToString().Substring(2))
                                        Catch exc As Exception
                                        End Try
                                        If Not projLinkID = 0 Then
                                            .ProjectLinkID = projLinkID
                                        End If
                                    End If
                                Else
                                    ' The trailing comma guarantees at least one split element.
                                    ' "A, B" becomes "A, B,", which splits to "A", " B" and "".
                                    ' The empty piece is dropped and the rest are trimmed, giving
                                    ' the options A and B.
                                    Dim strL() As String = Split(CStr(ir("FieldOptions") & ","), ",")
                                    For i As Long = 0 To UBound(strL)
                                        If strL(i) <> String.Empty Then
                                            .FieldOptions.Add(strL(i).Trim())
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                    ' Set last, after every other property assignment on this Field.
                    .SyncFlag = FBEnumerations.ObjectSyncFlag.None
                End With
            Next
        End If

        Populate = retval

        ' Runs only after all rows are loaded; its return value is ignored, because the row count
        ' was already assigned above.
        MyBase.Populate(ds)

    End Function

    Public Sub GetDataSetWrapper() Implements Interfaces.IGetDataSetWrapper.GetDataSetWrapper
        ' Exposes the protected GetDataset through the interface, so callers can rebuild m_DataSet
        ' on demand.
        GetDataset()
    End Sub

    ''' <summary>
    ''' Column types come from the GetType of the typed locals: i is Long, x is Integer, b is
    ''' Boolean, d is Date and s is String. The locals o and d are never given values; d serves only
    ''' for its type. The CustomSort column is written here, but Populate does not read it back.
    ''' </summary>
    Protected Overrides Sub GetDataset()
        Dim dt As DataTable = New DataTable("Field")
        Dim o As New Object
        Dim b As Boolean
        Dim i As Long
        Dim x As Integer
        Dim d As Date
        Dim s As String = String.Empty

        dt.Columns.Add(New DataColumn("FieldID", i.GetType))
        dt.Columns.Add(New DataColumn("ProjectID", i.GetType))
        dt.Columns.Add(New DataColumn("Name", s.GetType))
        dt.Columns.Add(New DataColumn("Number", x.GetType))
        dt.Columns.Add(New DataColumn("Type", x.GetType))
        dt.Columns.Add(New DataColumn("Display", b.GetType))
        dt.Columns.Add(New DataColumn("Order", i.GetType))
        dt.Columns.Add(New DataColumn("Mask", s.GetType))
        dt.Columns.Add(New DataColumn("Required", b.GetType))
        dt.Columns.Add(New DataColumn("KeyField", b.GetType))
        dt.Columns.Add(New DataColumn("KeyVisualField", b.GetType))
        dt.Columns.Add(New DataColumn("KeyVisualMask", s.GetType))
        dt.Columns.Add(New DataColumn("FieldOptions", s.GetType))
        dt.Columns.Add(New DataColumn("MinLen", i.GetType))
        dt.Columns.Add(New DataColumn("MaxLen", i.GetType))
        dt.Columns.Add(New DataColumn("SortField", b.GetType))
        dt.Columns.Add(New DataColumn("Unique", b.GetType))
        dt.Columns.Add(New DataColumn("CascadeParentField", x.GetType))
        dt.Columns.Add(New DataColumn("RelatedProject", x.GetType))
        dt.Columns.Add(New DataColumn("RelatedKeyField", x.GetType))
        dt.Columns.Add(New DataColumn("RelatedKeyVisualField", x.GetType))
        dt.Columns.Add(New DataColumn("CascadeLevel", x.GetType))
        dt.Columns.Add(New DataColumn("ModifiedDate", d.GetType))
        dt.Columns.Add(New DataColumn("ModifiedByID", i.GetType))
        dt.Columns.Add(New DataColumn("CustomSort", s.GetType))
        dt.Columns.Add(New DataColumn("SepRelation", b.GetType))
        dt.Columns.Add(New DataColumn("DefaultValue", s.GetType))
        dt.Columns.Add(New DataColumn("DoubleEnter", b.GetType))
        dt.Columns.Add(New DataColumn("ShowOnHomePage", b.GetType))
        dt.Columns.Add(New DataColumn("RemoteID", i.GetType))
        dt.Columns.Add(New DataColumn("EnableFBDrive", b.GetType))
        dt.Columns.Add(New DataColumn("FBDriveSortOrder", x.GetType))
        dt.Columns.Add(New DataColumn("MinimumValue", x.GetType))
        dt.Columns.Add(New DataColumn("MaximumValue", x.GetType))
        dt.Columns.Add(New DataColumn("DisplayLeadingZero", b.GetType))
        dt.Columns.Add(New DataColumn("DecimalSeparator", s.GetType))
        dt.Columns.Add(New DataColumn("ThousandthsSeparator", s.GetType))
        dt.Columns.Add(New DataColumn("LabelCharacter", s.GetType))
        dt.Columns.Add(New DataColumn("TrailingLabelCharacter", s.GetType))
        dt.Columns.Add(New DataColumn("DecimalDigits", x.GetType))
        dt.Columns.Add(New DataColumn("DecimalRounding", x.GetType))
        dt.Columns.Add(New DataColumn("CalculationFormula", s.GetType))
        dt.Columns.Add(New DataColumn("LineItemSumField", x.GetType))

        Dim f As Field
        ' Enumerates the collection as Field objects; Add allows only Fields into the list, so the
        ' loop can rely on that.
        For Each f In Me
            Dim row As DataRow = dt.NewRow()
            row("FieldID") = f.FieldID
            row("ProjectID") = f.ProjectID
            row("Name") = f.Name
            row("Number") = f.Number
            row("Type") = f.Type
            row("Display") = f.Display
            row("Order") = f.Order
            row("Mask") = f.Mask
            row("Required") = f.Required
            row("KeyField") = f.KeyField
            row("KeyVisualField") = f.KeyVisualField
            row("KeyVisualMask") = f.KeyVisualMask
            row("MinLen") = f.MinLen
            row("MaxLen") = f.MaxLen
            row("SortField") = f.SortField
            row("Unique") = f.Unique
            row("CascadeParentField") = f.CascadeParentField
            row("RelatedProject") = f.RelatedProject
            row("RelatedKeyField") = f.RelatedKeyField
            row("RelatedKeyVisualField") = f.RelatedKeyVisualField
            row("CascadeLevel") = f.CascadeLevel
            row("ModifiedDate") = f.ModifiedDate
            row("ModifiedByID") = f.ModifiedByID
            row("CustomSort") = f.CustomSort
            row("SepRelation") = f.SepRelation
            row("DefaultValue") = f.DefaultValue
            row("DoubleEnter") = f.DoubleEnter
            row("ShowOnHomePage") = f.ShowOnHomePage
            row("RemoteID") = f.RemoteID
            row("EnableFBDrive") = f.EnableFBDrive
            row("FBDriveSortOrder") = f.FBDriveSortOrder

            ' An empty nullable is written as DBNull, so a missing bound comes back as a null cell
            ' rather than 0.
            If f.MinimumValue.HasValue Then
                row("MinimumValue") = f.MinimumValue
            Else
                row("MinimumValue") = DBNull.Value
            End If

            If f.MaximumValue.HasValue Then
                row("MaximumValue") = f.MaximumValue
            Else
                row("MaximumValue") = DBNull.Value
            End If

            row("DisplayLeadingZero") = f.DisplayLeadingZero
            row("DecimalSeparator") = f.DecimalSeparator
            row("ThousandthsSeparator") = f.ThousandthsSeparator
            row("LabelCharacter") = f.LabelCharacter
            row("TrailingLabelCharacter") = f.TrailingLabelCharacter
            row("DecimalDigits") = f.DecimalDigits
            row("DecimalRounding") = f.DecimalRounding
            row("CalculationFormula") = f.CalculationFormula
            row("LineItemSumField") = f.LineItemSumField

            'For ProjectLink fields Field Options are used for storing the field sort field properties
            Dim pfo = String.Empty
            ' A ProjectLink field with ProjectLinkID 42 writes "P|42", the form Populate parses.
            ' Any other field joins its options with commas, so {"A","B"} becomes "A,B". An option
            ' that itself contains a comma comes back as two options on reload. The loop reuses
            ' the String local s declared above.
            If f.Type = FBEnumerations.FieldType.ProjectLink Then
                pfo = String.Format("P|{0}", f.ProjectLinkID)
            Else
                For Each s In f.FieldOptions
                    If pfo.Length > 0 Then
                        pfo &= ","
                    End If
                    pfo &= s
                Next
            End If


            row("FieldOptions") = pfo

            dt.Rows.Add(row)
        Next

        ' Marks every row Unchanged, then replaces all tables in m_DataSet with this one and
        ' clears the dirty flag.
        dt.AcceptChanges()
        m_DataSet.Tables.Clear()
        m_DataSet.Tables.Add(dt)
        m_DataSetDirty = False

    End Sub

    Public Function FindField(ByVal Name As String) As Field
        Dim p As Field
        For Each p In Me
            ' Compares trimmed, upper-cased names, so " code " matches "CODE". Returns the first
            ' match in list order, or Nothing.
            If UCase(Trim(p.Name)) = UCase(Trim(Name)) Then Return p
        Next
        FindField = Nothing
    End Function

    Public Function FindField(ByVal Number As Long) As Field
        Dim p As Field
        For Each p In Me
            ' Both sides are converted to strings before comparing, so this matches the first
            ' field whose Number equals the argument, e.g. 7 with 7; it returns Nothing when no
            ' field matches.
            If UCase(Trim(CStr(p.Number))) = UCase(Trim(CStr(Number))) Then Return p
        Next
        FindField = Nothing
    End Function

    Public Overloads Sub Sort()
        ' Default sort passes the key string "Order,Number" to the base Sort.
        Sort("Order,Number")
    End Sub

    ''' <summary>
    ''' Get only the key field from this collection
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property KeyField() As Field
        Get
            ' Returns the first field flagged KeyField. When no field is flagged it falls back to
            ' the first field whose Number is 1, and returns Nothing if there is none.
            Dim p As Field

            For Each p In Me
                If p.KeyField Then
                    Return p
                End If
            Next

            For Each p In Me
                If p.Number = 1 Then
                    Return p
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Get only the key visual field from this collection
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property KeyVisualField() As Field
        Get
            ' Falls back to the KeyField property when no field is flagged, so the result may also
            ' be the Number 1 field, or Nothing.
            Dim p As Field

            For Each p In Me
                If p.KeyVisualField Then
                    Return p
                End If
            Next

            ' There is no visual key field
            '  so simply return the key.
            Return KeyField
        End Get
    End Property

    ''' <summary>
    ''' Get only the sort field from this collection
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property SortField() As Field
        Get
            ' Uses the same fallback as KeyVisualField: the KeyField property, including its
            ' Number 1 rule and its possible Nothing.
            Dim p As Field

            For Each p In Me
                If p.SortField Then
                    Return p
                End If
            Next

            ' There is no sort field
            '  so simply return the key.
            Return KeyField
        End Get
    End Property

    Public Overrides Function Fill() As Long
        Dim p As Project
        Dim o As Object
        Dim l As Long = 0

        ' Only a Project parent triggers a search. For any other parent, or none, Fill returns 0
        ' and the collection is left untouched.
        o = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf (o) Is Project Then
            p = CType(o, Project)
            m_Filter.ProjectID = p.m_ObjectID
            ' The search uses m_Filter, which now carries the project's ID; its result is the
            ' value Fill returns.
            l = [Search](Me)
            ' Reset the Key Field Number in the
            '  project BO as that is important to the
            '  document BO deletion when a document is
            '  deleted.  Find the key field, from the
            '  collection, and set that value in the
            '  project BO.

            For Each fld As Field In Me
                ' If several fields are flagged, the last one in list order wins. If none is
                ' flagged, the project's stored numbers are left unchanged.
                If fld.KeyField Then
                    p.m_KeyField = fld.Number
                End If
                If fld.KeyVisualField Then
                    p.m_KeyVisualField = fld.Number
                End If
                ' Update the field options for project link field
                If fld.Type = FBEnumerations.FieldType.ProjectLink Then
                    ' Rebuilds the options as the single "P|id" entry, the same form GetDataset
                    ' writes for ProjectLink fields.
                    fld.FieldOptions.Clear()
                    fld.FieldOptions.Add(String.Format("P|{0}", fld.ProjectLinkID))
                End If
            Next
        End If

        ' Runs whether or not a Project parent was found, so the next Fill starts from a fresh
        ' filter whenever ClearOnFill is set.
        If Me.Filter.ClearOnFill Then Me.Filter = New FieldFilter

        Return l
    End Function
End Class
