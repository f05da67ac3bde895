Namespace Integration
<Serializable()>
Public Class IntegrationResourceCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Raised for each incoming resource before it is stored; a handler can set Cancel to True to
    ''' keep it out of the list.
    ''' </summary>
    Public Delegate Sub ItemAddedEventHandler(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Public Event ItemAdded As ItemAddedEventHandler
    Private m_Filter As JalneVan.Filter.IntegrationResourceFilter = New JalneVan.Filter.IntegrationResourceFilter()
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' ItemAdded fires before wiring and storing. A cancelled resource is neither wired nor added,
    ''' and an object that is not an IntegrationResource raises an FBException.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf NewItem Is IntegrationResource Then
            RaiseEvent ItemAdded(CType(NewItem, IntegrationResource), cancel)
            If Not cancel Then
                If Rewire Then
                    WireChild(CType(NewItem, Base))
                End If
                Me.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Always wires the new resource, unlike Add with Rewire False, and returns Nothing if a
    ''' handler cancels.
    ''' </summary>
    Public Function AddNew() As IntegrationResource
        Dim cancel As Boolean = False
        Dim newResource As IntegrationResource = New IntegrationResource()
        RaiseEvent ItemAdded(newResource, cancel)
        If Not cancel Then
            WireChild(newResource)
            Me.List.Add(newResource)
            Return newResource
        End If
        Return Nothing
    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As IntegrationResource
        Get
            ' An index past the end returns Nothing, e.g. index 2 on a two-item list.
            If index <= Me.List.Count - 1 Then
                Return CType(Me.List(index), IntegrationResource)
            End If
            Return Nothing
        End Get
    End Property
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        Dim row As System.Data.DataRow, rowCount As Long

        ' Nothing gives -1, while an empty first table gives 0.
        If ds Is Nothing Then
            Return -1
        End If

        rowCount = 0
        ' Only the first table is read, and the return value is its row count rather than anything
        ' MyBase.Populate reports.
        For Each row In ds.Tables(0).Rows
            rowCount = rowCount + 1
            ' Each resource goes through Add, so ItemAdded handlers see it before its columns are
            ' filled.
            Me.Add(New IntegrationResource())
            With Me.Item(Me.Count - 1)
                ' Columns are copied only when IsValidColumn accepts them; the rest keep their
                ' defaults.
                If FBFunctions.IsValidColumn(row, "IntegrationID") Then .IntegrationID = CLng(row("IntegrationID"))
                If FBFunctions.IsValidColumn(row, "IntegrationResourceID") Then .IntegrationResourceID = CLng(row("IntegrationResourceID"))
                If FBFunctions.IsValidColumn(row, "Name") Then .Name = CStr(row("Name"))
                ' The five MiscSettings are stored encrypted and decrypted here, each falling back
                ' to an empty string on failure. Name, RequestData and ResponseData are read as
                ' stored.
                If FBFunctions.IsValidColumn(row, "MiscSetting1") Then .MiscSetting1 = DecryptString(CStr(row("MiscSetting1")))
                If FBFunctions.IsValidColumn(row, "MiscSetting2") Then .MiscSetting2 = DecryptString(CStr(row("MiscSetting2")))
                If FBFunctions.IsValidColumn(row, "MiscSetting3") Then .MiscSetting3 = DecryptString(CStr(row("MiscSetting3")))
                If FBFunctions.IsValidColumn(row, "MiscSetting4") Then .MiscSetting4 = DecryptString(CStr(row("MiscSetting4")))
                If FBFunctions.IsValidColumn(row, "MiscSetting5") Then .MiscSetting5 = DecryptString(CStr(row("MiscSetting5")))
                If FBFunctions.IsValidColumn(row, "RequestData") Then .RequestData = CStr(row("RequestData"))
                If FBFunctions.IsValidColumn(row, "ResponseData") Then .ResponseData = CStr(row("ResponseData"))
                ' Resets the Edit flag that the setters raised, so loaded resources count as
                ' unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)

        Return rowCount
    End Function
    ''' <summary>
    ''' Uses the same IV and key as IntegrationResource.EncryptValue. The stored text's UTF-8 bytes
    ''' are handed over, and any exception yields an empty string.
    ''' </summary>
    Private Function DecryptString(ByVal input As String) As String
        Dim decryptionMachine As JalneVan.Encryption.TripleDES = New JalneVan.Encryption.TripleDES()
        decryptionMachine.IV = "<TRIPLEDES_IV>"
        decryptionMachine.Key = "<TRIPLEDES_KEY>"

        Try
            Return decryptionMachine.DecryptString(System.Text.UTF8Encoding.UTF8.GetBytes(input))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Shadows the base Filter with the typed filter that Fill sets.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.IntegrationResourceFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As JalneVan.Filter.IntegrationResourceFilter)
            m_Filter = value
        End Set
    End Property
    ''' <summary>
    ''' Linear search that returns the first resource with that ID, or Nothing.
    ''' </summary>
    Public Overloads Function FindIntegrationResource(ByVal IntegrationResourceID As Long) As IntegrationResource
        Dim obj As IntegrationResource
        For Each obj In Me
            If obj.IntegrationResourceID = IntegrationResourceID Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Function FindIntegrationResource(ByVal IntegrationResourceName As String) As IntegrationResource
        Dim obj As IntegrationResource
        For Each obj In Me
            ' Both names are trimmed and upper-cased, so " Orders" matches "ORDERS ".
            If UCase(Trim(obj.Name)) = UCase(Trim(IntegrationResourceName)) Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Sub Sort()
        ' Sorts by the Name property through the base Sort.
        Me.Sort("Name")
    End Sub
    Public Overrides Function Fill() As Long
        ' Only an Integration parent narrows the load, by its ID; with any other parent the filter
        ' is used as it already stands.
        Dim parentObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf parentObject Is Integration Then
            With CType(parentObject, Integration)
                Me.m_Filter.IntegrationID = .m_ObjectID
            End With
        End If

        Dim result As Long = MyBase.Fill()

        ' A ClearOnFill filter is dropped after loading, so later Fills start from a fresh filter.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.IntegrationResourceFilter()
        End If

        Return result
    End Function
    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.IntegrationResourceCollection
        m_ChildObjectType = FBEnumerations.ObjectType.IntegrationResource
        m_IsData = True
        m_IsTransactional = False
    End Sub
End Class
End Namespace
