''' <summary>
''' Keeps a list of Record objects, each tied to a policy, document and file, together with their
''' destruction dates and source. Items enter through Add or AddNew, and either way a handler of
''' ItemAdded can veto them. Populate builds records from the first table of a DataSet and clears
''' each one's sync flag. Fill widens a single-status filter into a small set of statuses before the
''' base class loads. Lookups scan the list linearly by record ID or by document ID.
''' </summary>
<Serializable()>
Public Class RecordCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As Filter.RecordFilter
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' A record is added only if it passes both the type check and the ItemAdded veto. It is then
    ''' optionally wired, appended, and the cached dataset is marked dirty. Anything other than a
    ''' Record throws.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        If TypeOf (NewItem) Is Record Then
            Dim Cancel = False
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Cancel = False Then
                If Rewire Then
                    WireChild(CType(NewItem, Base))
                End If
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Always wires the new record, and returns Nothing when a handler cancels.
    ''' </summary>
    Public Shadows Function AddNew() As Record
        Dim Cancel = False
        Dim NewItem As New Record
        RaiseEvent ItemAdded(NewItem, Cancel)
        If Cancel = False Then
            WireChild(CType(NewItem, Base))
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Past the end of the list this returns Nothing instead of throwing.
    ''' </summary>
    Default Overloads ReadOnly Property Item(ByVal index As Integer) As Record
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), Record)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' A missing DataSet returns -1. Otherwise this returns the number of rows read, one new record
    ''' per row, and columns that IsValidColumn rejects leave their defaults.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim oDataRow As DataRow
        Dim Count As Long
        If IsNothing(ds) Then Return -1
        Count = 0
        For Each oDataRow In ds.Tables(0).Rows
            Count = Count + 1
            Add(New Record)
            With Item(Me.Count - 1)
                If FBFunctions.IsValidColumn(oDataRow, "RecordID") Then .RecordID = CType(oDataRow("RecordID"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "PolicyID") Then .PolicyID = CType(oDataRow("PolicyID"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "DocumentID") Then .DocumentID = CType(oDataRow("DocumentID"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "FileID") Then .FileID = CType(oDataRow("FileID"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "Status") Then .Status = CType(oDataRow("Status"), FBEnumerations.RecordStatus)
                If FBFunctions.IsValidColumn(oDataRow, "DestructionDate") Then .DestructionDate = CType(oDataRow("DestructionDate"), Date)
                If FBFunctions.IsValidColumn(oDataRow, "ActualDestructionDate") Then .ActualDestructionDate = CType(oDataRow("ActualDestructionDate"), Date)
                If FBFunctions.IsValidColumn(oDataRow, "DestructionUser") Then .DestructionUser = CType(oDataRow("DestructionUser"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "Reason") Then .Reason = CType(oDataRow("Reason"), String)

                ' Only the exact text "Manual" maps to Manual. Any other text, such as "manual" or
                ' "Scheduler", becomes AutomationProcess.
                If FBFunctions.IsValidColumn(oDataRow, "DestructionSource") Then
                    If Convert.ToString(oDataRow("DestructionSource")) = "Manual" Then
                        .DestructionSource = FBEnumerations.DestructionSource.Manual
                    Else
                        .DestructionSource = FBEnumerations.DestructionSource.AutomationProcess
                    End If
                End If

                If FBFunctions.IsValidColumn(oDataRow, "DateCreated") Then .DateCreated = CType(oDataRow("DateCreated"), DateTime)
                If FBFunctions.IsValidColumn(oDataRow, "DateModified") Then .DateModified = CType(oDataRow("DateModified"), DateTime)
                If FBFunctions.IsValidColumn(oDataRow, "UserCreated") Then .UserCreated = CType(oDataRow("UserCreated"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "UserModified") Then .UserModified = CType(oDataRow("UserModified"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "RetainRecordFile") Then .RetainRecordFile = CType(oDataRow("RetainRecordFile"), Boolean)
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange   'Since we are populating the object, it does not need to be synchronized so clear out the flag...
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function
    Public Function FindRecord(ByVal RecordID As Long) As Record
        Dim rec As Record
        For Each rec In Me
            If rec.RecordID = RecordID Then
                Return rec
            End If
        Next
        Return Nothing
    End Function
    Public Function FindRecordByDocumentID(ByVal D As Long) As Record
        Dim rec As Record
        For Each rec In Me
            ' Returns the first record for the document, so with several records per document the
            ' others are not reached.
            If rec.DocumentID = D Then
                Return rec
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Sub Sort()
    End Sub
    Public Overloads Property Filter() As Filter.RecordFilter
        Get
            Return m_Filter
        End Get
        Set(Value As Filter.RecordFilter)
            m_Filter = Value
        End Set
    End Property
    Public Overrides Function Fill() As Long
        Dim oParent As Object
        oParent = MyBase.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' This applies only when no status list has been given and a single known status is set.
        ' For example, Status Active with an empty list becomes the list Active, UnHold,
        ' DismmisedToDestroy, and a list already supplied is left untouched.
        If m_Filter.MultiStatusID.Count <= 0 AndAlso Not m_Filter.Status = FBEnumerations.RecordStatus.Unknown _
            AndAlso Not m_Filter.MultiStatusID.Contains(m_Filter.Status) Then
            m_Filter.MultiStatusID.Add(m_Filter.Status)
            m_Filter.MultiStatusID.Add(FBEnumerations.RecordStatus.UnHold)
            m_Filter.MultiStatusID.Add(FBEnumerations.RecordStatus.DismmisedToDestroy)
        End If

        Fill = MyBase.Fill()
        ' With ClearOnFill set, the filter and any statuses added above are discarded after
        ' loading.
        If Filter.ClearOnFill Then Filter = New Filter.RecordFilter
    End Function
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.RecordCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Record
        ' Starts with a fresh filter, so Fill can read its status list without a null check.
        m_Filter = New Filter.RecordFilter
    End Sub
    Public Function FindDefaultRecord() As Record
        Return Nothing
    End Function

    Public Function FindDateRecord() As Record
        Return Nothing
    End Function

End Class
