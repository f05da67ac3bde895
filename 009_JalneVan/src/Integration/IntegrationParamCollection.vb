Namespace Integration
<Serializable()>
Public Class IntegrationParamCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers receive each new item before it is stored and can set Cancel to True to keep it
    ''' out. IntegrationResource uses this to stamp its ID on incoming params.
    ''' </summary>
    Public Delegate Sub ItemAddedEventHandler(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Public Event ItemAdded As ItemAddedEventHandler
    Private m_Filter As JalneVan.Filter.IntegrationParamFilter = New JalneVan.Filter.IntegrationParamFilter()
    ''' <summary>
    ''' Defaults to rewiring the child.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Order matters: ItemAdded fires first, and only if no handler cancels is the item wired (when
    ''' Rewire is True) and appended. Any object other than an IntegrationParam raises an
    ''' FBException instead.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf NewItem Is IntegrationParam Then
            RaiseEvent ItemAdded(CType(NewItem, IntegrationParam), cancel)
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
    ''' Unlike Add with Rewire False, this always wires the new param. It returns Nothing when a
    ''' handler cancels, so callers must check the result.
    ''' </summary>
    Public Function AddNew() As IntegrationParam
        Dim cancel As Boolean = False
        Dim newParam As IntegrationParam = New IntegrationParam()
        RaiseEvent ItemAdded(newParam, cancel)
        If Not cancel Then
            WireChild(newParam)
            Me.List.Add(newParam)
            Return newParam
        End If
        Return Nothing
    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As IntegrationParam
        Get
            ' Indexes past the end return Nothing instead of throwing, e.g. index 3 on a
            ' three-item list.
            If index <= Me.List.Count - 1 Then
                Return CType(Me.List(index), IntegrationParam)
            End If
            Return Nothing
        End Get
    End Property
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        Dim row As System.Data.DataRow, rowCount As Long

        ' A missing DataSet returns -1, so callers can tell it from an empty table, which returns
        ' 0.
        If ds Is Nothing Then
            Return -1
        End If

        rowCount = 0
        ' Only the first table is read. rowCount counts its rows, e.g. three rows give 3, whatever
        ' MyBase.Populate does afterwards.
        For Each row In ds.Tables(0).Rows
            rowCount = rowCount + 1
            ' Adding through Add raises ItemAdded first, so an owning IntegrationResource stamps
            ' its ID; a valid IntegrationResourceID column below then overwrites it.
            Me.Add(New IntegrationParam())
            With Me.Item(Me.Count - 1)
                ' Each column is copied only when IsValidColumn accepts it, so a skipped column
                ' leaves the constructor default, such as Text for Type.
                If FBFunctions.IsValidColumn(row, "IntegrationResourceID") Then .IntegrationResourceID = CLng(row("IntegrationResourceID"))
                If FBFunctions.IsValidColumn(row, "IntegrationParamID") Then .IntegrationParamID = CLng(row("IntegrationParamID"))
                If FBFunctions.IsValidColumn(row, "Name") Then .Name = CStr(row("Name"))
                ' Stored values are encrypted; a value that fails to decrypt loads as an empty
                ' string.
                If FBFunctions.IsValidColumn(row, "Value") Then .Value = DecryptString(CStr(row("Value")))
                If FBFunctions.IsValidColumn(row, "Type") Then .Type = CType(CInt(row("Type")), FBEnumerations.IntegrationParamType)
                If FBFunctions.IsValidColumn(row, "ParentIntegrationParamID") Then .ParentIntegrationParamID = CLng(row("ParentIntegrationParamID"))
                ' The setters above raised the flag to Edit; resetting it marks a freshly loaded
                ' param as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)

        Return rowCount
    End Function
    ''' <summary>
    ''' Decrypts with the same IV and key that IntegrationParam.EncryptValue uses. Any exception is
    ''' swallowed and yields an empty string, so unreadable data looks the same as a stored empty
    ''' value.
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
    ''' Shadows the base Filter with the typed IntegrationParamFilter that Fill fills in.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.IntegrationParamFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As JalneVan.Filter.IntegrationParamFilter)
            m_Filter = value
        End Set
    End Property
    ''' <summary>
    ''' Linear search that returns the first param with that ID, or Nothing.
    ''' </summary>
    Public Overloads Function FindIntegrationParam(ByVal IntegrationParamID As Long) As IntegrationParam
        Dim obj As IntegrationParam
        For Each obj In Me
            If obj.IntegrationParamID = IntegrationParamID Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Function FindIntegrationParam(ByVal IntegrationParamName As String) As IntegrationParam
        Dim obj As IntegrationParam
        For Each obj In Me
            ' Both sides are trimmed and upper-cased, so " apiKey " matches "APIKEY".
            If UCase(Trim(obj.Name)) = UCase(Trim(IntegrationParamName)) Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Sub Sort()
        Me.Sort("Name")
    End Sub
    Public Overrides Function Fill() As Long
        ' A parent param narrows the load to its children through ParentIntegrationParamID, and a
        ' parent resource narrows it to its own params. Any other parent leaves the filter as it
        ' was.
        Dim parentObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf parentObject Is IntegrationParam Then
            With CType(parentObject, IntegrationParam)
                Me.m_Filter.ParentIntegrationParamID = .m_ObjectID
            End With
        ElseIf TypeOf parentObject Is IntegrationResource Then
            With CType(parentObject, IntegrationResource)
                Me.m_Filter.IntegrationResourceID = .m_ObjectID
            End With
        End If

        Dim result As Long = MyBase.Fill()

        ' With ClearOnFill the filter is replaced by a fresh one after loading, so the next Fill
        ' does not reuse these criteria.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.IntegrationParamFilter()
        End If

        Return result
    End Function
    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.IntegrationParamCollection
        m_ChildObjectType = FBEnumerations.ObjectType.IntegrationParam
        m_IsData = True
        m_IsTransactional = False
    End Sub
End Class
End Namespace
