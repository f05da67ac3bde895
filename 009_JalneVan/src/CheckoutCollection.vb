' Keeps a list of Checkout objects that can be loaded from the first table of a DataSet and
' flattened back into a one-table DataSet by reflection. Every insertion goes through the
' ItemAdded event, which can cancel it, so Populate counts only rows that were really added.
' Populate resets each loaded object to NoChange after copying its columns. Fill points the filter
' at the parent File, or its FilePtr, or at the parent User before the base Fill runs, and it can
' reset the filter afterwards.
Imports JalneVan.FBEnumerations
Imports JalneVan.Filter
Imports JalneVan.Business

''' <summary>
''' Checkouts
''' </summary>
<Serializable()>
Public Class CheckoutCollection
    Inherits BaseCollection

#Region " Events "
    ''' <summary>
    ''' Raised before each insertion made by Add or AddNew. A handler that sets Cancel to True stops
    ''' the object from being wired or stored.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region

#Region " Declarations "
    ''' <summary>
    ''' Fill writes FileID or UserID into this filter. When ClearOnFill is set, the filter is
    ''' replaced with a fresh one after each Fill.
    ''' </summary>
    Private m_Filter As New CheckoutFilter
#End Region

#Region " Accessor Properties "

    Public Shadows Property Filter() As CheckoutFilter
        Get
            Return m_Filter
        End Get
        Set(value As CheckoutFilter)
            m_Filter = value
        End Set
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds a new object to the collection.
    ''' </summary>
    ''' <param name="NewItem">The object to add to the collection.</param>
    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The one-argument form always wires the new child.
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        ' Only Checkout instances are accepted, and anything else throws. No duplicate check is
        ' made, so the same checkout ID can appear twice.
        If TypeOf (NewItem) Is Checkout Then
            RaiseEvent ItemAdded(DirectCast(NewItem, Checkout), Cancel)

            If Not Cancel Then
                ' Passing Rewire False stores the object without calling WireChild.
                If Rewire Then
                    Me.WireChild(DirectCast(NewItem, Base))
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                new Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As Checkout
        Dim Cancel As Boolean = False
        Dim o As New Checkout()

        ' AddNew always wires the object it creates and returns Nothing when a handler cancels, so
        ' callers must check the result.
        RaiseEvent ItemAdded(o, Cancel)

        If Not Cancel Then
            Me.WireChild(o)
            List.Add(o)
            Return o
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Standard collection accessor.
    ''' </summary>
    ''' <param name="index">An Integer specifying the position in the collection of the object to return.</param>
    ''' <value>The object located by the index argument.</value>
    ''' <returns>The Checkout at the index, or Nothing if the index is past the end of the collection.</returns>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Checkout
        Get
            ' An index past the end returns Nothing instead of throwing. For example, with three
            ' items, index 3 gives Nothing.
            If index <= List.Count - 1 Then
                Return DirectCast(List(index), Checkout)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Populates the collection given a DataSet.
    ''' </summary>
    ''' <param name="ds">A DataSet to use as a source for the collection's values.</param>
    ''' <returns>A Long containing a count of the number of records that were found.</returns>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        Dim dr As DataRow
        Dim lCount As Long

        ' A missing DataSet returns -1, which sets it apart from an empty table, which returns 0.
        If ds Is Nothing Then
            Return -1
        End If

        lCount = 0
        ' Only the first table of the DataSet is read.
        For Each dr In ds.Tables(0).Rows
            Dim iBefore As Integer = Me.Count
            Add(New Checkout)
            ' If ItemAdded cancelled, Count does not grow, so the row is skipped and not counted.
            ' For example, five rows with one cancel return 4.
            If Me.Count = iBefore Then Continue For
            lCount += 1

            ' The object just added is the last one in the list, and it receives this row's
            ' values.
            With Me.Item(Me.Count - 1)
                ' Each column is copied only when IsValidColumn accepts it. Otherwise the Checkout
                ' keeps its default value for that property.
                If FBFunctions.IsValidColumn(dr, "CheckoutID") Then
                    .CheckoutID = dr("CheckoutID")
                End If
                If FBFunctions.IsValidColumn(dr, "UserID") Then
                    .UserID = dr("UserID")
                End If
                If FBFunctions.IsValidColumn(dr, "LoggedInUserID") Then
                    .LoggedInUserID = dr("LoggedInUserID")
                End If
                If FBFunctions.IsValidColumn(dr, "CheckedOut") Then
                    .CheckedOut = dr("CheckedOut")
                End If
                If FBFunctions.IsValidColumn(dr, "CheckedIn") Then
                    .CheckedIn = dr("CheckedIn")
                End If
                If FBFunctions.IsValidColumn(dr, "Container") Then
                    .Container = dr("Container")
                End If
                If FBFunctions.IsValidColumn(dr, "CheckInUserID") Then
                    .CheckInUserID = dr("CheckInUserID")
                End If
                If FBFunctions.IsValidColumn(dr, "CheckInIP") Then
                    .CheckInIP = dr("CheckInIP")
                End If
                If FBFunctions.IsValidColumn(dr, "Reason") Then
                    .Reason = dr("Reason")
                End If
                If FBFunctions.IsValidColumn(dr, "UserName") Then
                    .UserName = dr("UserName")
                End If
                If FBFunctions.IsValidColumn(dr, "UserDisplayName") Then
                    .UserDisplayName = dr("UserDisplayName")
                End If
                If FBFunctions.IsValidColumn(dr, "UserByDisplayName") Then
                    .UserByDisplayName = dr("UserByDisplayName")
                End If
                If FBFunctions.IsValidColumn(dr, "FileID") Then
                    .FileID = dr("FileID")
                End If
                If FBFunctions.IsValidColumn(dr, "Field1") Then
                    ' Columns Field1 to Field20 go into the indexed Field property at the matching
                    ' positions.
                    .Field(1) = dr("Field1")
                End If
                If FBFunctions.IsValidColumn(dr, "Field2") Then
                    .Field(2) = dr("Field2")
                End If
                If FBFunctions.IsValidColumn(dr, "Field3") Then
                    .Field(3) = dr("Field3")
                End If
                If FBFunctions.IsValidColumn(dr, "Field4") Then
                    .Field(4) = dr("Field4")
                End If
                If FBFunctions.IsValidColumn(dr, "Field5") Then
                    .Field(5) = dr("Field5")
                End If
                If FBFunctions.IsValidColumn(dr, "Field6") Then
                    .Field(6) = dr("Field6")
                End If
                If FBFunctions.IsValidColumn(dr, "Field7") Then
                    .Field(7) = dr("Field7")
                End If
                If FBFunctions.IsValidColumn(dr, "Field8") Then
                    .Field(8) = dr("Field8")
                End If
                If FBFunctions.IsValidColumn(dr, "Field9") Then
                    .Field(9) = dr("Field9")
                End If
                If FBFunctions.IsValidColumn(dr, "Field10") Then
                    .Field(10) = dr("Field10")
                End If
                If FBFunctions.IsValidColumn(dr, "Field11") Then
                    .Field(11) = dr("Field11")
                End If
                If FBFunctions.IsValidColumn(dr, "Field12") Then
                    .Field(12) = dr("Field12")
                End If
                If FBFunctions.IsValidColumn(dr, "Field13") Then
                    .Field(13) = dr("Field13")
                End If
                If FBFunctions.IsValidColumn(dr, "Field14") Then
                    .Field(14) = dr("Field14")
                End If
                If FBFunctions.IsValidColumn(dr, "Field15") Then
                    .Field(15) = dr("Field15")
                End If
                If FBFunctions.IsValidColumn(dr, "Field16") Then
                    .Field(16) = dr("Field16")
                End If
                If FBFunctions.IsValidColumn(dr, "Field17") Then
                    .Field(17) = dr("Field17")
                End If
                If FBFunctions.IsValidColumn(dr, "Field18") Then
                    .Field(18) = dr("Field18")
                End If
                If FBFunctions.IsValidColumn(dr, "Field19") Then
                    .Field(19) = dr("Field19")
                End If
                If FBFunctions.IsValidColumn(dr, "Field20") Then
                    .Field(20) = dr("Field20")
                End If
                ' Setting the flag last marks the loaded object as unchanged, whatever the
                ' assignments above did to it.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next dr

        ' The base Populate runs only after every row has been turned into an object, and it
        ' receives the same DataSet.
        MyBase.Populate(ds)
        Return lCount
    End Function

    ''' <summary>
    ''' Locates an Checkout in the collection.
    ''' </summary>
    ''' <param name="CheckoutID">A Long containing the Id of the Checkout to locate.</param>
    ''' <returns>The Checkout object that was found.  Nothing if no such object is found.</returns>
    Public Function FindCheckout(ByVal CheckoutID As Long) As Checkout
        Dim r As Checkout = Nothing
        Dim item As Checkout
        For Each item In Me
            ' Both IDs are compared as trimmed, upper-cased strings, which amounts to numeric
            ' equality. The first match is returned, or Nothing if none is found.
            If UCase(Trim(item.CheckoutID)) = UCase(Trim(CheckoutID)) Then
                r = item
                Exit For
            End If
        Next
        Return r
    End Function

    Public Overloads Sub Sort()
        ' With no argument, the list is ordered by the CheckedOut property.
        Sort("CheckedOut")
    End Sub
#End Region

#Region " Overrides "
    ''' <summary>
    ''' Creates a Dataset from the collection.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub GetDataset()
        ' Builds the table in two reflection passes, one that defines the columns and one per
        ' object that fills a row. Both passes must select the same properties in the same order,
        ' or values land in the wrong columns.
        Dim dt As New DataTable("Checkouts")
        Dim iCounter As Long = 0
        Dim properties() As System.Reflection.PropertyInfo = GetType(JalneVan.Checkout).GetProperties
        Dim pName As String
        Dim pType As System.Type

        Dim rec As New JalneVan.Checkout
        For Each p As System.Reflection.PropertyInfo In properties
            ' Properties whose type derives from BaseCollection, directly or one level further
            ' down, are skipped, so child collections never become columns.
            If p.PropertyType.BaseType Is Nothing OrElse _
                (p.PropertyType.BaseType IsNot GetType(JalneVan.BaseCollection)) Then
                If (p.PropertyType.BaseType IsNot Nothing AndAlso p.PropertyType.BaseType.BaseType IsNot Nothing) AndAlso _
                    (p.PropertyType.BaseType.BaseType Is GetType(JalneVan.BaseCollection)) Then
                    'Skip
                Else
                    ' The Field property expands into columns Field1 to FieldN, where N is UBound
                    ' of m_Field, and slot 0 is not used. For example, an upper bound of 20 gives
                    ' 20 columns.
                    If p.Name.ToUpper.Trim = "FIELD" Then
                        For i = 1 To UBound(rec.m_Field)
                            iCounter = iCounter + 1
                            pName = "Field" & i
                            ' pName is a String, so every FieldN column is typed as String.
                            pType = pName.GetType
                            dt.Columns.Add(New DataColumn(pName, pType))
                        Next
                    ElseIf (p.Name.Length >= 5 AndAlso p.Name.ToUpper.Trim.Substring(0, 5) <> "FIELD") _
                        Or (p.Name.Length < 5) Then
                        Dim indexParameters As System.Reflection.ParameterInfo() = p.GetIndexParameters
                        ' Indexed properties other than Field need an argument to read, so they
                        ' get no column.
                        If indexParameters.GetLength(0) = 0 Then
                            iCounter = iCounter + 1
                            pName = p.Name
                            ' Each column takes its property's own type, which lets date columns
                            ' hold dates.
                            pType = p.PropertyType 'if have problems in future, previous version was: ?p.GetType? , which killed date columns due to .net deafults
                            dt.Columns.Add(New DataColumn(pName, pType))
                        End If
                    End If
                End If
            End If
        Next

        Dim obj As Checkout
        For Each obj In Me
            ' Each row array is sized to the number of columns counted in the first pass.
            Dim rowData(iCounter - 1) As Object
            Dim x As Long = 0
            For Each p As System.Reflection.PropertyInfo In properties
                If p.PropertyType.BaseType Is Nothing OrElse _
                    (p.PropertyType.BaseType IsNot GetType(JalneVan.BaseCollection)) Then
                    If (p.PropertyType.BaseType IsNot Nothing AndAlso p.PropertyType.BaseType.BaseType IsNot Nothing) AndAlso _
                        (p.PropertyType.BaseType.BaseType Is GetType(JalneVan.BaseCollection)) Then
                        'Skip
                    Else
                        ' A property named ExtendedProperty adds no value to the row.
                        If p.Name.ToUpper.Trim <> "EXTENDEDPROPERTY" Then
                            If p.Name.ToUpper.Trim = "FIELD" Then
                                For i = 1 To UBound(obj.m_Field)
                                    rowData(x) = obj.Field(i)
                                    x = x + 1
                                Next
                            ElseIf (p.Name.Length >= 5 AndAlso p.Name.ToUpper.Trim.Substring(0, 5) <> "FIELD") _
                                Or (p.Name.Length < 5) Then
                                Dim indexParameters As System.Reflection.ParameterInfo() = p.GetIndexParameters
                                If indexParameters.GetLength(0) = 0 Then
                                    rowData(x) = p.GetValue(obj, Nothing)
                                    If rowData(x) IsNot Nothing AndAlso _
                                       rowData(x).GetType.ToString.ToLower.Contains("datetime") Then
                                        ' DateTime values are rebuilt from their string form. A
                                        ' value on exactly the day, month and year tested here, at
                                        ' 00:00:00, is written as Nothing and shows as an empty
                                        ' cell. Any other time on that day is kept.
                                        Dim dTest As Date = Date.Parse(rowData(x).ToString)
                                        If dTest.Day = 1 And dTest.Month = 1 And dTest.Year = 1990 And dTest.Hour = 0 And dTest.Minute = 0 And dTest.Second = 0 Then
                                            rowData(x) = Nothing
                                        End If
                                    End If
                                    x = x + 1
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' A row the table rejects is dropped, and the loop goes on with the next object.
            Try
                dt.Rows.Add(rowData)
            Catch ex As Exception
                'ignore error to prevent "stopped working"
            End Try
        Next obj

        ' Old tables are removed, so m_DataSet holds only this table, and it is marked as no
        ' longer dirty.
        m_DataSet.Tables.Clear()
        m_DataSet.Tables.Add(dt)
        m_DataSetDirty = False
    End Sub

    ''' <summary>
    ''' Updates the underlying dataset.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim fld As Object

        ' If the parent is a File, the filter uses its ID, or its FilePtr when that is non-zero.
        ' For example, ID 40 with FilePtr 12 filters on 12. A User parent sets UserID instead, and
        ' any other parent leaves the filter unchanged.
        fld = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf fld Is File Then
            Dim ffld As File
            ffld = DirectCast(fld, File)
            m_Filter.FileID = ffld.m_ObjectID

            'If file has Filepointer, use that as fileid filter for Checkout recs, because they go together
            If ffld.FilePtr <> 0 Then
                m_Filter.FileID = ffld.FilePtr
            End If
        ElseIf TypeOf fld Is User Then
            Dim uFld As User
            uFld = DirectCast(fld, User)
            m_Filter.UserID = uFld.m_ObjectID
        End If

        Dim r As Long = MyBase.Fill
        ' The reset happens after the base Fill, so it affects only the next Fill and not the
        ' count returned now.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New CheckoutFilter
        End If
        Return r
    End Function
#End Region

#Region " Ctor "

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.CheckoutCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Checkout
        m_IsData = True
        ' Unlike checklist item collections, this collection is marked as transactional.
        m_IsTransactional = True
    End Sub

#End Region

End Class
