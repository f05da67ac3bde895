Imports JalneVan.Filter
Imports Core.Extensions

''' <summary>
''' Provides a class for dealing with collections of <c>AutomationEvent</c> items.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class AutomationEventCollection
    Inherits BaseCollection

#Region "  Public Events  "

    ''' <summary>
    ''' Raises and event before adding a <c>AutomationEvent</c> to an <c>AutomationEventCollection</c>.
    ''' </summary>
    ''' <param name="NewItem">The <c>AutomationEvent</c> being added.</param>
    ''' <param name="Cancel">Allows the cancellation or a particular <c>AutomationEvent</c> from being added to a <c>AutomationEventCollection</c>.</param>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "   AutomationEventCollection Members "

    Private m_Filter As New AutomationEventFilter

    ''' <summary>
    ''' The filter to use during a retrieve to select what objects to return.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Property Filter() As AutomationEventFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As AutomationEventFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region "   Public Methods"

    ''' <summary>
    ''' Add
    ''' </summary>
    ''' <param name="NewItem"></param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Adds an <c>AutomationEvent</c> to a collection.
    ''' </summary>
    ''' <param name="NewItem">The <c>AutomationEvent</c> to be added.</param>
    ''' <param name="Rewire">Specifies whether the item should be rewired to reflect a change in persistence. (Example: updating to inserting.</param>
    ''' <remarks>
    ''' Use this method to add an existing or new <c>AutomationEvents</c> to a <c>AutomationEventCollection</c>.
    ''' </remarks>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        Dim Cancel As Boolean = False

        ' Anything that is not an AutomationEvent, including Nothing, throws before any handler
        ' runs.
        If TypeOf (NewItem) Is AutomationEvent Then
            ' A handler can veto the add by setting Cancel; the item is then dropped without an
            ' error.
            RaiseEvent ItemAdded(CType(NewItem, AutomationEvent), Cancel)
            If Cancel = False Then
                ' With Rewire False the item is added without WireChild.
                If Rewire = True Then
                    WireChild(CType(NewItem, Base))
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Adds a new <c>AutomationEvent</c> to the collection.
    ''' </summary>
    ''' <remarks>
    ''' Use this method to add a new <c>AutomationEvent</c> to the collection.
    ''' </remarks>
    Public Function AddNew() As AutomationEvent

        Dim Cancel As Boolean = False
        Dim NewAutomationEvent As AutomationEvent = New AutomationEvent()

        RaiseEvent ItemAdded(NewAutomationEvent, Cancel)
        If Cancel = False Then
            WireChild(NewAutomationEvent)
            List.Add(NewAutomationEvent)
            Return NewAutomationEvent
        Else
            ' Callers must check for Nothing, which means a handler cancelled the add.
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns a single <c>AutomationEvent</c> based on an index number.
    ''' <param name="index">Index of the collection.</param>
    ''' </summary>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal index As Integer) As AutomationEvent
        Get
            ' An index past the end returns Nothing rather than throwing; a negative index is
            ' passed on to List.Item.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), AutomationEvent)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Method for adding objects to a collection from a DataSet.
    ''' </summary>
    ''' <param name="ds">DataSet containing the data.</param>
    ''' <remarks>
    ''' This method is used for adding objects from a dataset to a collection.
    ''' </remarks>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        ' A missing DataSet returns -1, which sets it apart from an empty table, which returns 0.
        ' Only the first table is read.
        If ds Is Nothing Then
            Return -1
        End If

        Dim aRow As DataRow

        Dim iRecord As Long = 0
        For Each aRow In ds.Tables(0).Rows
            iRecord += 1
            ' Rows go in through the single-argument Add, which wires each event and raises
            ' ItemAdded; the new event is then filled through its own reference.
            Dim aEvent As AutomationEvent = New AutomationEvent()
            Add(aEvent)
            With aEvent
                ' A field is set only when IsValidColumn accepts its column; otherwise the event
                ' keeps its constructor default.
                If IsValidColumn(aRow, "AutomationEventID") = True Then .AutomationEventID = CLng(aRow.Item("AutomationEventID"))
                If IsValidColumn(aRow, "RoutedItemID") = True Then .RoutedItemID = CLng(aRow.Item("RoutedItemID"))
                If IsValidColumn(aRow, "RouteStepID") = True Then .RouteStepID = CLng(aRow.Item("RouteStepID"))
                If IsValidColumn(aRow, "ServerGroupID") Then .ServerGroupID = CLng(aRow.Item("ServerGroupID"))
                If IsValidColumn(aRow, "ServerID") Then .ServerID = CLng(aRow.Item("ServerID"))
                If IsValidColumn(aRow, "OtherInfo") Then .OtherInformation = CStr(aRow.Item("OtherInfo"))
                If IsValidColumn(aRow, "Priority") Then .Priority = CInt(aRow.Item("Priority"))
                If IsValidColumn(aRow, "ExpireDate") Then .ExpireDate = CDate(aRow.Item("ExpireDate"))
                If IsValidColumn(aRow, "StartTime") Then .StartTime = CDate(aRow.Item("StartTime"))
                If IsValidColumn(aRow, "EndTime") Then .EndTime = CDate(aRow.Item("EndTime"))
                If IsValidColumn(aRow, "Status") Then .Status = CType(aRow.Item("Status"), FBEnumerations.AutomationEventStatus)
                If IsValidColumn(aRow, "ParentAutomationEventID") Then .ParentAutomationEventID = CLng(aRow.Item("ParentAutomationEventID"))
                If IsValidColumn(aRow, "Results") Then .Results = CStr(aRow.Item("Results"))
                If IsValidColumn(aRow, "Description") Then .Description = CStr(aRow.Item("Description"))
                If IsValidColumn(aRow, "PublishedRouteID") Then .PublishedRouteID = CLng(aRow.Item("PublishedRouteID"))
                If IsValidColumn(aRow, "PublishedRouteName") Then .PublishedRouteName = CStr(aRow.Item("PublishedRouteName"))
                If IsValidColumn(aRow, "PublishedMajorVersion") Then .PublishedMajorVersion = CInt(aRow.Item("PublishedMajorVersion"))
                If IsValidColumn(aRow, "PublishedMinorVersion") Then .PublishedMinorVersion = CInt(aRow.Item("PublishedMinorVersion"))
                If IsValidColumn(aRow, "ParentRouteName") Then .ParentRouteName = CStr(aRow.Item("ParentRouteName"))
                If IsValidColumn(aRow, "ParentRouteID") Then .ParentRouteID = CLng(aRow.Item("ParentRouteID"))
                If IsValidColumn(aRow, "ParentRouteType") Then .ParentRouteType = CInt(aRow.Item("ParentRouteType"))
                If IsValidColumn(aRow, "TypeCD") Then .TypeCD = CInt(aRow.Item("TypeCD"))
                ' The setters above may have marked the event Edit, so the flag is set back to
                ' NoChange last; a freshly loaded event must not look modified.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next aRow
        MyBase.Populate(ds)
        ' The count rises before Add, so it counts rows read, not events kept; three rows give 3.
        Return iRecord

    End Function

    ''' <summary>
    ''' Finds an <c>AutomationEvent</c> based on the ID.
    ''' </summary>
    ''' <param name="AutomationEventID">The ID of the <c>AutomationEvent</c> to find.</param>
    ''' <remarks></remarks>
    Public Function FindServerGroup(ByVal AutomationEventID As Long) As AutomationEvent

        Dim rServerGroup As AutomationEvent

        ' Linear search; the first event with a matching ID is returned, or Nothing if there is
        ' none.
        For Each rServerGroup In Me
            If rServerGroup.AutomationEventID = AutomationEventID Then
                Return rServerGroup
            End If
        Next

        Return Nothing

    End Function


    ''' <summary>
    ''' Sorts the AutomationEventCollection based on Priority.
    ''' </summary>
    ''' <remarks>
    ''' You would use this if you want to iterate over this collection in Priority sorted order.
    ''' </remarks>
    Public Overloads Sub Sort()
        ' Highest priority first, matching the rule that higher numbers are done before lower
        ' ones.
        Sort("Priority desc")
    End Sub

    ''' <summary>
    ''' Retrieves the <c>AutomationEvents</c> in a collection from the database based on the public Filter property.
    ''' </summary>
    ''' <remarks>
    ''' The filter is reset after the fill when its ClearOnFill flag is set.
    ''' </remarks>
    Public Overrides Function Fill() As Long

        Dim oParent As Object
        oParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        Dim ReturnValue As Long

        ReturnValue = MyBase.Fill()

        ' The filter is cleared only after the base Fill, so the fill still uses it. It is
        ' replaced with a new object, so a reference held to the old filter keeps its values.
        If Me.Filter.ClearOnFill = True Then
            Me.Filter = New AutomationEventFilter()
        End If

        Return ReturnValue

    End Function


#End Region

#Region "  Constructors  "

    ''' <summary>
    ''' The constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' These tell the base collection what it is and what kind of child it holds.
        m_ObjectType = FBEnumerations.ObjectType.AutomationEventCollection
        m_ChildObjectType = FBEnumerations.ObjectType.AutomationEvent

    End Sub

#End Region

End Class
