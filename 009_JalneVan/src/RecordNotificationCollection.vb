''' <summary>
''' Keeps a typed list of RecordNotification objects. Items enter through Add or AddNew, and each
''' one first raises ItemAdded so a handler can veto it. Accepted items are wired to the collection
''' and mark the data set dirty. Populate builds one item per row of a data set's first table,
''' copying each column it recognises, and resets each item's sync flag so freshly loaded rows count
''' as unchanged. Lookups scan the list in order and return the first match. Fill refreshes through
''' the base class and can then reset the typed filter.
''' </summary>
<Serializable()> _
Public Class RecordNotificationCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Cancel is passed ByRef, so any handler that sets it to True stops the item from being wired
    ''' or added.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Starts as a fresh filter, so Filter is never Nothing unless a caller assigns Nothing through
    ''' the setter.
    ''' </summary>
    Private m_Filter As New Filter.RecordNotificationFilter()

    ''' <summary>
    ''' Shadows the base Filter so callers get the RecordNotification-specific filter type; code
    ''' that goes through a BaseCollection reference sees the base member instead.
    ''' </summary>
    Public Shadows Property Filter() As Filter.RecordNotificationFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.RecordNotificationFilter)
            m_Filter = value
        End Set
    End Property

    ' Add A New Item
    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always rewires, so items added this way are always attached to
        ' this collection.
        Add(NewItem, True)
    End Sub

    ' Add A New Item
    'With Rewire Parameter
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        ' Only RecordNotification objects are accepted; anything else, including Nothing, fails
        ' the TypeOf test and raises an FBException.
        Dim Cancel As Boolean = False

        'If NewItem Is Of Correct Type, Add To List
        If TypeOf NewItem Is RecordNotification Then
            RaiseEvent ItemAdded(CType(NewItem, RecordNotification), Cancel)

            If Not Cancel Then
                ' With Rewire False the item is stored without WireChild, leaving whatever links
                ' it already had.
                If Rewire Then Call WireChild(CType(NewItem, Base))
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add A New Item
    Public Function AddNew() As RecordNotification
        Dim Cancel As Boolean = False
        ' Unlike Add, the item is created here, so its type never needs checking and it is always
        ' wired.
        Dim NewItem As New RecordNotification()

        RaiseEvent ItemAdded(NewItem, Cancel)

        If Not Cancel Then
            WireChild(CType(NewItem, Base))
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        Else
            ' A handler veto discards the new item, so callers must check for Nothing.
            Return Nothing
        End If
    End Function

    ' Expose Items In Collection By Array
    Default Public ReadOnly Property Item(ByVal index As Integer) As RecordNotification
        Get
            ' Only the upper bound is checked. For example, with 3 items index 3 fails 3 <= 2 and
            ' gives Nothing, while a negative index still reaches List.Item.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), RecordNotification)
            Else
                Return Nothing
            End If
        End Get
    End Property


    'This Procedure Populates The Collection From The Supplied Dataset
    Public Overrides Function Populate(ByVal ds As DataSet) As Int64
        Dim dr As DataRow

        ' A missing data set returns -1, while a data set whose first table has no rows returns 0,
        ' so callers can tell the two apart.
        If ds IsNot Nothing Then
            Dim lCount As Int64 = 0

        'Populate List With Collection
            For Each dr In ds.Tables(0).Rows
                lCount = lCount + 1
                ' Each row goes through the public Add and then reads the last item back by index,
                ' so ItemAdded handlers run for loaded rows too.
                Me.Add(New RecordNotification)
                With Me.Item(Me.Count - 1)
                    ' A column is copied only when FBFunctions.IsValidColumn accepts it; otherwise
                    ' the property keeps the value set by the constructor.
                    If FBFunctions.IsValidColumn(dr, "RecordNotificationID") Then .RecordNotificationID = CType(dr("RecordNotificationID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "RecordID") Then .RecordID = CType(dr("RecordID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "UserID") Then .UserID = CType(dr("UserID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "ByUserID") Then .ByUserID = CType(dr("ByUserID"), Int64)
                    ' Status is converted to Int32 before the cast, so numeric column types other
                    ' than Int32 still map onto the enum.
                    If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(Convert.ToInt32(dr("Status")), FBEnumerations.RecordNotificationStatus)
                    If FBFunctions.IsValidColumn(dr, "Comment") Then .Comment = CType(dr("Comment"), String)
                    If FBFunctions.IsValidColumn(dr, "DateCreated") Then .DateCreated = CType(dr("DateCreated"), Date)
                    If FBFunctions.IsValidColumn(dr, "DateModified") Then .DateModified = CType(dr("DateModified"), Date)
                    If FBFunctions.IsValidColumn(dr, "UserCreated") Then .UserCreated = CType(dr("UserCreated"), Int64)
                    If FBFunctions.IsValidColumn(dr, "UserModified") Then .UserModified = CType(dr("UserModified"), Int64)
                    If FBFunctions.IsValidColumn(dr, "DestructionDays") Then .DestructionDays = CType(dr("DestructionDays"), Integer)
                    If FBFunctions.IsValidColumn(dr, "DestructionMonths") Then .DestructionMonths = CType(dr("DestructionMonths"), Integer)
                    If FBFunctions.IsValidColumn(dr, "DestructionYears") Then .DestructionYears = CType(dr("DestructionYears"), Integer)
                    If FBFunctions.IsValidColumn(dr, "PolicyID") Then .PolicyID = CType(dr("PolicyID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CType(dr("ProjectID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = CType(dr("DocumentID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "FileID") Then .FileID = CType(dr("FileID"), Int64)
                    If FBFunctions.IsValidColumn(dr, "RecordClass") Then .RecordClass = CType(dr("RecordClass"), String)
                    If FBFunctions.IsValidColumn(dr, "DestructionDate") Then .DestructionDate = CType(dr("DestructionDate"), Date)
                    If FBFunctions.IsValidColumn(dr, "ProjectName") Then .ProjectName = CType(dr("ProjectName"), String)
                    If FBFunctions.IsValidColumn(dr, "Extension") Then .Extension = CType(dr("Extension"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyFieldName") Then .KeyFieldName = CType(dr("KeyFieldName"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyValue") Then .KeyValue = CType(dr("KeyValue"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyVisualFieldName") Then .KeyVisualFieldName = CType(dr("KeyVisualFieldName"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyVisualValue") Then .KeyVisualValue = CType(dr("KeyVisualValue"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyFieldType") Then .KeyFieldType = CType(dr("KeyFieldType"), Integer)
                    If FBFunctions.IsValidColumn(dr, "KeyVisualFieldType") Then .KeyVisualFieldType = CType(dr("KeyVisualFieldType"), Integer)
                    If FBFunctions.IsValidColumn(dr, "KeyFieldID") Then .KeyFieldID = CType(dr("KeyFieldID"), Integer)
                    If FBFunctions.IsValidColumn(dr, "KeyVisualFieldID") Then .KeyVisualFieldID = CType(dr("KeyVisualFieldID"), Integer)
                    If FBFunctions.IsValidColumn(dr, "KeyFieldOptions") Then .KeyFieldOptions = CType(dr("KeyFieldOptions"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyVisualFieldOptions") Then .KeyVisualFieldOptions = CType(dr("KeyVisualFieldOptions"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyFieldMask") Then .KeyFieldMask = CType(dr("KeyFieldMask"), String)
                    If FBFunctions.IsValidColumn(dr, "KeyVisualFieldMask") Then .KeyVisualFieldMask = CType(dr("KeyVisualFieldMask"), String)
                    If FBFunctions.IsValidColumn(dr, "DocumentName") Then .DocumentName = CType(dr("DocumentName"), String)
                    ' This is set after every assignment, so a loaded item ends as NoChange
                    ' whatever the property setters did to its flag.
                    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
                End With
            Next
            ' The base Populate runs only after all rows are added, and the count returned is this
            ' loop's row count, not anything from the base call.
            MyBase.Populate(ds)
            Return lCount
        Else
            Return -1
        End If
    End Function

    ' Find An RecordNotification By ID
    Public Function FindRecordNotification(ByVal RecordNotificationID As Int64) As RecordNotification
        Dim lRecordNotification As RecordNotification

    'Return Requested Object
        For Each lRecordNotification In Me
            ' This is a linear scan that stops at the first match; if IDs repeat, later items with
            ' the same ID are never returned.
            If lRecordNotification.RecordNotificationID = RecordNotificationID Then Return lRecordNotification
        Next
        Return Nothing
    End Function

    ' Find An RecordNotification By Record Class
    Public Function FindRecordNotificationByRecordClass(ByVal classname As String) As RecordNotification
        Dim lRecordNotification As RecordNotification

        'Return Requested Object
        For Each lRecordNotification In Me
            ' This uses Visual Basic string equality, which treats Nothing and an empty string as
            ' equal. An item whose RecordClass is Nothing therefore matches a search for "".
            If lRecordNotification.RecordClass = classname Then Return lRecordNotification
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
    End Sub


    ' Refresh Collection From Database
    ' This Function Assumes That The Collection Has Already Been Filled And That It Is Being Refreshed
    Public Overrides Function Fill() As Int64
        Dim TempParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' The filter is replaced only after MyBase.Fill returns, so its current settings are still
        ' in place during that call.
        Dim lReturn As Int64 = MyBase.Fill()
        ' With ClearOnFill set, each refresh leaves a brand-new default filter, so criteria set
        ' before a Fill do not carry over to the next one.
        If Filter.ClearOnFill Then
            Filter = New Filter.RecordNotificationFilter()
        End If
        Return lReturn
    End Function


    ' New Collection
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RecordNotificationCollection
        ' The child type records RecordNotification as the kind of item this collection holds,
        ' matching the type test in Add.
        m_ChildObjectType = FBEnumerations.ObjectType.RecordNotification
    End Sub


    Public Function FindDefaultRecordNotification() As RecordNotification
        Return Nothing
    End Function

    Public Function FindDateRecordNotification() As RecordNotification
        Return Nothing
    End Function
End Class
