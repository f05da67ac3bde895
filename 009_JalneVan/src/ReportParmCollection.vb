' Keeps a typed list of ReportParm objects with vetoable additions, lookup by name or position,
' loading from a DataSet and filtered filling. Every addition path raises ItemAdded first, and any
' handler can cancel it. Accepted items are wired to the collection, appended, and m_DataSetDirty
' is set. Populate builds one parameter per row of the first table through Add, so the owner's
' handler sees each one, then resets each to NoChange. Fill narrows its filter to the owning
' Report before the base fill runs.
<Serializable()>
Partial Public Class ReportParmCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Cancel is passed by reference so a handler can stop the addition; Report uses this event to
    ''' set ReportID.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ' Filter
    Private m_Filter As New JalneVan.Filter.ReportParmFilter

    ''' <summary>
    ''' Shadows the base Filter with the typed ReportParmFilter; Fill writes ReportID into it and
    ''' may replace it afterwards.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.ReportParmFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.ReportParmFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overloads Overrides Sub Add(ByVal NewItem As Object)

        ' By default the new item is wired to this collection.
        Add(NewItem, True)

    End Sub

    Public Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        ' Type checking
        If TypeOf NewItem Is ReportParm Then

        Else
            ' Anything other than a ReportParm, including Nothing, ends here before ItemAdded is
            ' raised.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

        Dim Cancel As Boolean = False

        Dim objEntity As ReportParm = DirectCast(NewItem, ReportParm)

        RaiseEvent ItemAdded(objEntity, Cancel)

        ' A cancelled item is dropped silently: nothing is wired, stored or marked dirty.
        If Cancel Then Exit Sub

        ' With Rewire False the item is stored without being passed to WireChild.
        If Rewire Then WireChild(objEntity)

        MyBase.List.Add(NewItem)

        m_DataSetDirty = True

    End Sub

    ''' <summary>
    ''' Creates a blank parameter and offers it to ItemAdded. It is returned only if accepted;
    ''' callers get Nothing when a handler cancels.
    ''' </summary>
    Public Function AddNew() As ReportParm

        Dim Cancel As Boolean = False

        Dim objEntity As New ReportParm()

        RaiseEvent ItemAdded(objEntity, Cancel)

        If Not Cancel Then
            WireChild(objEntity)
            MyBase.List.Add(objEntity)
            m_DataSetDirty = True
            Return objEntity
        Else
            Return Nothing
        End If

    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Name As String) As ReportParm

        Get

            For Each objReportParm As ReportParm In CType(Me, IEnumerable)
                ' Case and surrounding spaces are ignored on both sides and the first match wins,
                ' so " Amount " finds a parameter named "AMOUNT"; no match gives Nothing.
                If objReportParm.Name.ToUpper.Trim() = Name.ToUpper.Trim() Then
                    Return objReportParm
                End If
            Next

            Return Nothing

        End Get

    End Property

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ReportParm
        Get
            ' An index past the end returns Nothing instead of throwing: with three items, index 3
            ' yields Nothing.
            If index > MyBase.List.Count - 1 Then Return Nothing
            Return CType(MyBase.List(index), ReportParm)
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        Dim blnFieldOptions As Boolean = False

        Dim intPos As Long = 0

        ' Returns -1 for a missing DataSet, otherwise the number of rows read from the first table
        ' only.
        If ds Is Nothing Then Return -1

        ' Loop through the data Then store it

        Dim dr As DataRow

        For Each dr In ds.Tables(0).Rows

            intPos = intPos + 1

            ' Me.Add raises ItemAdded, so inside a Report each new parameter already carries the
            ' report's ID. The row's own ReportID column, if present, then overwrites it.
            Me.Add(New ReportParm)

            ' Me(Count - 1) is the parameter just appended.
            With Me(Count - 1)

                ' ID
                If FBFunctions.IsValidColumn(dr, "ReportParmID") Then .ReportParmID = CType(dr.Item("ReportParmID"), Long)
                If FBFunctions.IsValidColumn(dr, "ReportID") Then .ReportID = CType(dr.Item("ReportID"), Long)

                ' Parm Fields
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CType(dr.Item("Name"), String)
                If FBFunctions.IsValidColumn(dr, "Description") Then .Description = CType(dr.Item("Description"), String)
                If FBFunctions.IsValidColumn(dr, "Type") Then .Type = CType(dr.Item("Type"), FBEnumerations.ReportParmType)
                If FBFunctions.IsValidColumn(dr, "Size") Then .Size = CInt(dr.Item("Size"))
                If FBFunctions.IsValidColumn(dr, "Value") Then .Value = CStr(dr.Item("Value"))
                If FBFunctions.IsValidColumn(dr, "Hidden") Then .Hidden = CBool(dr.Item("Hidden"))
                If FBFunctions.IsValidColumn(dr, "SortOrder") Then .SortOrder = CInt(dr.Item("SortOrder"))
                If FBFunctions.IsValidColumn(dr, "TOParmName") Then .TOParmName = CStr(dr.Item("TOParmName"))
                If FBFunctions.IsValidColumn(dr, "TOParmValue") Then .TOParmValue = CStr(dr.Item("TOParmValue"))
                If FBFunctions.IsValidColumn(dr, "Required") Then .Required = CBool(dr.Item("Required"))

                blnFieldOptions = False
                ' Unlike the columns above, FieldOptions is read without IsValidColumn, so the
                ' first table must contain that column.
                If Not IsDBNull(dr.Item("FieldOptions")) Then
                    blnFieldOptions = True
                End If

                If blnFieldOptions = True Then

                    ' An ArrayList value is adopted as is; any other value is treated as
                    ' comma-separated text.
                    If TypeOf (dr.Item("FieldOptions")) Is ArrayList Then

                        .FieldOptions = CType(dr.Item("FieldOptions"), ArrayList)

                    Else
                        ' Convert FieldOptions
                        If Not Trim(CStr(dr("FieldOptions"))) = String.Empty Then
                            ' Clears before refilling; text that is empty after Trim skips this
                            ' branch and leaves the list as it was.
                            .FieldOptions.Clear()

                            Dim prts() As String
                            ' A comma is appended before splitting and empty pieces are skipped,
                            ' so "A,,B" yields A and B. Pieces are not trimmed, so "A, B" yields
                            ' "A" and " B".
                            prts = Split(dr.Item("FieldOptions") & ",", ",")

                            Dim b As Long
                            For b = 0 To UBound(prts)
                                If Not prts(b) = String.Empty Then _
                                    .FieldOptions.Add(prts(b))
                            Next
                        End If
                    End If
                End If

                ' The setters above moved the flag to Edit, so it is reset to mark freshly loaded
                ' parameters as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange

            End With

        Next

        ' The base Populate runs only after every row has been added.
        MyBase.Populate(ds)

        Return intPos

    End Function

    Public Overloads Sub Sort()

        ' Orders by the SortOrder property through the base Sort.
        Sort("SortOrder")

    End Sub

    Public Overrides Function Fill() As Long

        Dim objParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' The ID goes into the filter only when the nearest base or business ancestor is a Report;
        ' otherwise the filter is used as already set.
        If TypeOf (objParent) Is Report Then
            With CType(objParent, Report)
                m_Filter.ReportID = .ReportID
            End With
        End If

        Dim intCount As Long = MyBase.Fill

        ' With ClearOnFill the filter is replaced after the fill, so settings made for this call
        ' do not carry over. The Report ID is written again on every Fill.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.ReportParmFilter
        End If

        Return intCount

    End Function

    ' Constructors
    Public Sub New()
        ' Records both the collection's own type and the type of the children it holds.
        m_ObjectType = FBEnumerations.ObjectType.ReportParmCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ReportParm
    End Sub

End Class
