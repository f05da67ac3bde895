''' <summary>
''' Holds the files of a project, a box or a user's clipboard (see Clipboard). Rows come from the
''' data object either as the archive's File properties (Field is the whole array) or as SQL
''' columns Field1 to FieldN.
''' </summary>
<Serializable()> Public Class FileCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ' The project's fields, set by the search (BaseBusiness) for key lookups and masking.
    Friend m_Fields As New FieldCollection
    Public ReadOnly Property Fields As FieldCollection
        Get
            Return m_Fields
        End Get
    End Property

    Private m_MaskedDataSet As Boolean = False
    ''' <summary>
    ''' With this on, Dataset shows field values through their field's mask.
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

    Private m_FullTextDocumentIDs As New ArrayList
    ''' <summary>
    ''' IDs of the documents whose full text matched the last search.
    ''' </summary>
    Public Property FullTextDocumentIDs() As ArrayList
        Get
            Return m_FullTextDocumentIDs
        End Get
        Set(ByVal value As ArrayList)
            m_FullTextDocumentIDs = value
        End Set
    End Property

    Private m_Filter As New Filter.FileFilter
    Public Shadows Property Filter() As Filter.FileFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.FileFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is File Then
            RaiseEvent ItemAdded(CType(NewItem, File), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As File
        Dim Cancel As Boolean = False
        Dim NewInstance As File = New File()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As File
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), File)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Overloads Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New File)
            With Item(Me.Count - 1)
                If FBFunctions.IsValidColumn(dr, "FileID") Then .FileID = CLng(dr("FileID"))
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                If FBFunctions.IsValidColumn(dr, "BoxID") Then .BoxID = CLng(dr("BoxID"))
                If FBFunctions.IsValidColumn(dr, "FilePtr") Then .FilePtr = CLng(dr("FilePtr"))
                If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(CInt(dr("Status")), FBEnumerations.FileStatus)
                ' The key values go first: under a project they are also written into the key
                ' fields, which the field values below then set.
                If FBFunctions.IsValidColumn(dr, "KeyValue") Then .KeyValue = CStr(dr("KeyValue"))
                If FBFunctions.IsValidColumn(dr, "KeyVisualValue") Then .KeyVisualValue = CStr(dr("KeyVisualValue"))
                If FBFunctions.IsValidColumn(dr, "Field") AndAlso TypeOf dr("Field") Is String() Then
                    Dim vals As String() = CType(dr("Field"), String())
                    For i As Integer = 0 To Math.Min(vals.Length, .Field.Length) - 1
                        If vals(i) IsNot Nothing Then .Field(i) = vals(i)
                    Next
                End If
                For i As Integer = 1 To .Field.Length - 1
                    If FBFunctions.IsValidColumn(dr, "Field" & i) Then .Field(i) = CStr(dr("Field" & i))
                Next
                If FBFunctions.IsValidColumn(dr, "Notes") Then .Notes = CStr(dr("Notes"))
                If FBFunctions.IsValidColumn(dr, "DateStarted") Then .DateStarted = CDate(dr("DateStarted"))
                If FBFunctions.IsValidColumn(dr, "DateChanged") Then .DateChanged = CDate(dr("DateChanged"))
                If FBFunctions.IsValidColumn(dr, "ChangedBy") Then .ChangedBy = CLng(dr("ChangedBy"))
                If FBFunctions.IsValidColumn(dr, "ChangedByUserName") Then .ChangedByUserName = CStr(dr("ChangedByUserName"))
                If FBFunctions.IsValidColumn(dr, "Destruction") Then .Destruction = CDate(dr("Destruction"))
                If FBFunctions.IsValidColumn(dr, "LabelPrinted") Then .LabelPrinted = CDate(dr("LabelPrinted"))
                If FBFunctions.IsValidColumn(dr, "RemoteID") Then .RemoteID = CLng(dr("RemoteID"))
                If FBFunctions.IsValidColumn(dr, "DocumentCount") Then .DocumentCount = CLng(dr("DocumentCount"))
                If FBFunctions.IsValidColumn(dr, "LockedBy") Then .LockedBy = CLng(dr("LockedBy"))
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function

    ''' <summary>
    ''' Called for filters that ask to skip date conversion; field values are taken as stored
    ''' either way.
    ''' </summary>
    Public Overloads Function Populate(ByVal ds As DataSet, ByVal SkipDateConversion As Boolean) As Long
        Return Populate(ds)
    End Function

    Public Function FindFile(ByVal FileID As Long) As File
        For Each o As File In Me
            If o.FileID = FileID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches the key value, trimmed and ignoring case.
    ''' </summary>
    Public Function FindFile(ByVal KeyValue As String) As File
        For Each o As File In Me
            If UCase(Trim(o.KeyValue)) = UCase(Trim(KeyValue)) Then Return o
        Next
        Return Nothing
    End Function

    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Project Then
            m_Filter.ProjectID = CType(p, Project).m_ObjectID
        ElseIf TypeOf p Is Box Then
            m_Filter.BoxID = CType(p, Box).m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        If Filter.ClearOnFill Then Filter = New Filter.FileFilter
        Return c
    End Function

    ''' <summary>
    ''' Fill on a thread-pool thread; Callback gets the result, whose AsyncState is State.
    ''' </summary>
    Public Function BeginFill(ByVal Callback As AsyncCallback, ByVal State As Object) As IAsyncResult
        Dim doFill As Func(Of Long) = AddressOf Fill
        Return doFill.BeginInvoke(Callback, State)
    End Function

    ''' <summary>
    ''' One row a file: the file's properties, then its field values as columns Field1 to FieldN
    ''' (masked when MaskedDataSet is on and the field has a mask).
    ''' </summary>
    Protected Overrides Sub GetDataset()
        MyBase.GetDataset(",PARENT,FIELD,FORMATTEDFIELD,")
        If m_DataSet.Tables.Count = 0 Then Return
        Dim tbl As DataTable = m_DataSet.Tables(0)
        For j As Integer = 1 To FBFunctions.FieldCount
            If Not tbl.Columns.Contains("Field" & j) Then tbl.Columns.Add("Field" & j, GetType(String))
        Next
        For r As Integer = 0 To Math.Min(Count, tbl.Rows.Count) - 1
            For j As Integer = 1 To Math.Min(FBFunctions.FieldCount, Item(r).Field.Length - 1)
                Dim v As String = Item(r).Field(j)
                Dim fld As Field = If(m_Fields Is Nothing, Nothing, m_Fields.FindField(j))
                If m_MaskedDataSet AndAlso fld IsNot Nothing AndAlso fld.Type <> FBEnumerations.FieldType.ProjectLink AndAlso fld.Mask <> String.Empty Then v = FBFunctions.MaskValue(v, fld.Mask)
                tbl.Rows(r)("Field" & j) = v
            Next
        Next
        m_DataSetDirty = False
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FileCollection
        m_ChildObjectType = FBEnumerations.ObjectType.File
    End Sub

End Class
