''' <summary>
''' Holds Vendor objects and loads them from a DataSet. Fill narrows the filter to a parent Group's
''' ID before the base fill runs. Populate builds one Vendor per row of the first table through Add,
''' and the FindVendor overloads search the loaded items by name or by ID. Each add that is not
''' cancelled, whether through Add or AddNew, sets m_DataSetDirty to True.
''' </summary>
<Serializable()> _
Public Class VendorCollection
    Inherits BaseCollection

#Region "Events"

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "Member Variables"

    Private m_Filter As New Filter.VendorFilter

#End Region

#Region "Public Properties"

    Public Shadows Property Filter() As Filter.VendorFilter
        Get
            Return Me.m_Filter
        End Get
        Set(ByVal value As Filter.VendorFilter)
            Me.m_Filter = value
        End Set
    End Property

#End Region

#Region "Shadow Methods"

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only Vendor objects are accepted; anything else throws an FBException carrying Error_None.
    ''' ItemAdded handlers may cancel, and only an add that goes through marks m_DataSetDirty. When
    ''' Rewire is False, WireChild is skipped.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is Vendor Then
            RaiseEvent ItemAdded(NewItem, Cancel)

            If Not Cancel Then
                If Rewire Then Me.WireChild(NewItem)
                Me.List.Add(NewItem)
                Me.m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Add a vendor to this collection
    ''' </summary>
    Public Overloads Function AddNew() As Vendor
        Dim NewVendor As New Vendor
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewVendor, Cancel)

        ' When a handler cancels, this returns Nothing, so callers must check the result before
        ' using it.
        If Not Cancel Then
            Me.WireChild(NewVendor)
            Me.List.Add(NewVendor)
            Me.m_DataSetDirty = True
            Return NewVendor
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Return a vendor object by indexing this collection
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Vendor
        Get
            ' An index past the last item returns Nothing rather than raising an error.
            If index > Me.List.Count - 1 Then
                Return Nothing
            Else
                Return CType(Me.List.Item(index), Vendor)
            End If
        End Get
    End Property

#End Region

#Region "Populate Method"

    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        Dim oRow As DataRow
        Dim lRowCount As Long

        If ds Is Nothing Then
            ' A missing DataSet returns -1, while an empty first table returns 0.
            Return -1
        End If

        lRowCount = 0
        For Each oRow In ds.Tables(0).Rows
            lRowCount = lRowCount + 1

            Dim oVendor As New Vendor
            ' Add raises ItemAdded and sets m_DataSetDirty for each row, and the fields are copied
            ' afterwards. The loop count also includes rows whose add a handler cancelled.
            Me.Add(oVendor)
            With oVendor

                ' A column that FBFunctions.IsValidColumn rejects for this row leaves that
                ' property untouched by this loop.
                If FBFunctions.IsValidColumn(oRow, "VendorID") Then .VendorID = CType(oRow("VendorID"), Long)
                If FBFunctions.IsValidColumn(oRow, "Name") Then .Name = CType(oRow("Name"), String)
                If FBFunctions.IsValidColumn(oRow, "Contact") Then .Contact = CType(oRow("Contact"), String)
                If FBFunctions.IsValidColumn(oRow, "Email") Then .Email = CType(oRow("Email"), String)
                If FBFunctions.IsValidColumn(oRow, "Address1") Then .Address1 = CType(oRow("Address1"), String)
                If FBFunctions.IsValidColumn(oRow, "Address2") Then .Address2 = CType(oRow("Address2"), String)
                If FBFunctions.IsValidColumn(oRow, "City") Then .City = CType(oRow("City"), String)
                If FBFunctions.IsValidColumn(oRow, "State") Then .State = CType(oRow("State"), String)
                If FBFunctions.IsValidColumn(oRow, "Zip") Then .Zip = CType(oRow("Zip"), String)
                If FBFunctions.IsValidColumn(oRow, "Phone") Then .Phone = CType(oRow("Phone"), String)
                If FBFunctions.IsValidColumn(oRow, "Fax") Then .Fax = CType(oRow("Fax"), String)
                If FBFunctions.IsValidColumn(oRow, "Website") Then .Website = CType(oRow("Website"), String)

                ' This is assigned after the copying, so whatever the property setters did to the
                ' flag, each loaded vendor ends as Synchronized.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.Synchronized
            End With
        Next

        MyBase.Populate(ds)

        Return lRowCount

    End Function

#End Region

#Region "Finders"

    ''' <summary>
    ''' Search this collection by name to find a vendor
    ''' </summary>
    Public Function FindVendor(ByVal VendorName As String) As Vendor
        Dim Vndr As Vendor
        For Each Vndr In Me
            ' Names are compared after trimming and upper-casing both sides, so " north supply "
            ' matches "North Supply". The first match in list order wins.
            If UCase(Trim(Vndr.Name)) = UCase(Trim(VendorName)) Then
                Return Vndr
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Search this collection by ID to find a vendor
    ''' </summary>
    Public Function FindVendor(ByVal VendorID As Long) As Vendor
        Dim Vndr As Vendor
        For Each Vndr In Me
            ' Returns the first vendor whose VendorID equals the argument, or Nothing when none
            ' does.
            If Vndr.VendorID = VendorID Then Return Vndr
        Next

        Return Nothing

    End Function

#End Region

#Region "Sorting"

    Public Overloads Sub Sort()
        ' With no argument, vendors are ordered by Name.
        Me.Sort("Name")
    End Sub

#End Region

#Region "Overrides"

    Public Overrides Function Fill() As Long
        Dim oParent As Object
        oParent = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' Only a Group parent changes the filter: its m_ObjectID is copied into GroupID before the
        ' base fill. Any other parent leaves GroupID as it was set.
        If TypeOf oParent Is JalneVan.Group Then
            Dim oGroupObject As JalneVan.Group
            oGroupObject = CType(oParent, JalneVan.Group)
            m_Filter.GroupID = oGroupObject.m_ObjectID
        End If
        Dim lResult As Long
        lResult = MyBase.Fill()
        ' ClearOnFill swaps in a new VendorFilter after the fill, so a GroupID or other criteria
        ' set for this fill are not reused by the next one.
        If Me.Filter.ClearOnFill = True Then
            Me.Filter = New JalneVan.Filter.VendorFilter
        End If
        Return lResult
    End Function

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.VendorCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Vendor
    End Sub

#End Region

End Class
