' Defines a collection of workflow route step tasks and the task object itself, loaded from data
' rows, saved with a per-step name check, and executed against a routed item. The collection
' raises ItemAdded before each insertion, and Populate maps a data set's first table into tasks
' whose sync flag is reset to unchanged. Fill narrows its filter to the parent RouteStep before
' delegating to the base Fill. A task's Save builds and fills a sibling collection to reject
' duplicate names, and Execute may start a new route, then runs the configured workflow step, then
' reads Route Path extended properties to pick the message returned to the caller.
Imports Core.Models
Imports JalneVan.Filter

<Serializable()> _
Public Class RouteStepTaskCollection
    Inherits BaseCollection

#Region " Events "
    ''' <summary>
    ''' Raised before an item enters the list; a handler that sets Cancel to True stops the
    ''' insertion, and AddNew then returns Nothing.
    ''' </summary>
    Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
#End Region

    '*** Member variables
    Private m_Filter As New RouteStepTaskFilter

#Region " Properties "

    'RouteStepTask Filter property
    Public Shadows Property Filter() As RouteStepTaskFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As RouteStepTaskFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument overload always wires the new child to this collection.
        Add(NewItem, True)
    End Sub

    ' Overloaded procedure to add all items from DataReader
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is RouteStepTask Then

            RaiseEvent ItemAdded(CType(NewItem, RouteStepTask), Cancel)

            If Not Cancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
                ' Every accepted add sets the inherited dirty flag, including the adds done row by
                ' row in Populate.
                m_DataSetDirty = True
            End If
        Else
            ' Any other object type fails here with an FBException wrapping a plain message,
            ' before ItemAdded is raised.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Creates a task, offers it to ItemAdded handlers, and on acceptance wires and appends it; a
    ''' cancelled task is discarded and Nothing is returned.
    ''' </summary>
    Public Function AddNew() As RouteStepTask

        Dim NewItem As New RouteStepTask
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewItem, Cancel)

        If Not Cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            m_DataSetDirty = True

            Return NewItem
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An index past the end returns Nothing rather than throwing; for example, with 3 items, index
    ''' 3 gives Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As RouteStepTask
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), RouteStepTask)
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region " Methods "

    Public Overloads Overrides Function Populate(ds As DataSet) As Long

        Dim lngCount As Long
        Dim row As DataRow

        ' A missing data set yields -1, while a data set whose first table has no rows yields 0.
        If ds Is Nothing Then Return -1

        lngCount = 0

        For Each row In ds.Tables(0).Rows
            ' The count includes every row read, even one whose add was cancelled by an ItemAdded
            ' handler.
            lngCount += 1

            'Create a new Item
            Dim NewTask As New RouteStepTask
            ' The task is added before its fields are set, so ItemAdded handlers see default
            ' values.
            Add(NewTask)

            ' The local reference is used, so a handler that cancels the add does not redirect these values.
            With NewTask
                If IsValidColumn(row, "RouteStepID") Then .RouteStepID = CType(row("RouteStepID"), Long)
                If IsValidColumn(row, "RouteStepTaskID") Then .RouteStepTaskID = CType(row("RouteStepTaskID"), Long)
                If IsValidColumn(row, "ChildRouteID") Then .ChildRouteID = CType(row("ChildRouteID"), Long)
                If IsValidColumn(row, "Name") Then .Name = CType(row("Name"), String)
                If IsValidColumn(row, "IconNumber") Then .IconNumber = CType(row("IconNumber"), Long)
                If IsValidColumn(row, "TaskOrder") Then .TaskOrder = CType(row("TaskOrder"), Long)
                If IsValidColumn(row, "ActionType") Then .ActionType = CType(row("ActionType"), FBEnumerations.RouteStepTaskButtonAction)
                If IsValidColumn(row, "ActionNum") Then .ActionNum = CType(row("ActionNum"), Long)
                If IsValidColumn(row, "AutoStep") Then .AutoStep = CType(row("AutoStep"), FBEnumerations.RouteStepTaskWorkflowAction)
                If IsValidColumn(row, "Caption") Then .Caption = CType(row("Caption"), String)
                If IsValidColumn(row, "AutoNum") Then .AutoNum = CType(row("AutoNum"), Long)
                If IsValidColumn(row, "UserPickerFilter") Then .UserPickerFilter = CType(row("UserPickerFilter"), String)
                ' An empty Prompt is replaced with the default prompt title from resources, so a
                ' loaded task never has an empty prompt when the column is present.
                If IsValidColumn(row, "Prompt") Then .Prompt = CType(IIf(String.IsNullOrEmpty((CType(row("Prompt"), String))), My.Resources.Workflow_RouteStep_TaskConnection_DefaultPromptTitle, row("Prompt")), String)
                If IsValidColumn(row, "PromptForNotes") Then .PromptForNotes = CType(row("PromptForNotes"), Boolean)
                ' The property setters above flip NoChange to Edit, so the flag is reset here to
                ' mark the freshly loaded task as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With

        Next

        ' The base Populate runs only after all rows have been turned into tasks.
        MyBase.Populate(ds)

        Return lngCount

    End Function

    'Finds the RouteStepTask object in the collection with the specified ID
    Public Function FindRouteStepTask(ByVal RouteStepTaskID As Long) As RouteStepTask

        Dim rRouteStepTask As RouteStepTask

        ' Linear scan returning the first task whose ID matches, or Nothing when none does.
        For Each rRouteStepTask In Me
            If rRouteStepTask.RouteStepTaskID = RouteStepTaskID Then
                Return rRouteStepTask
            End If
        Next

        Return Nothing

    End Function

    'Finds the RouteStepTask object in the collection with the specified name
    Public Function FindRouteStepTask(ByVal Name As String) As RouteStepTask

        Dim rRouteStepTask As RouteStepTask

        ' Linear scan returning the first task with an equal name, or Nothing; Save relies on this
        ' to detect duplicates within one step.
        For Each rRouteStepTask In Me
            If rRouteStepTask.Name = Name Then
                Return rRouteStepTask
            End If
        Next

        Return Nothing

    End Function

    Public Overloads Sub Sort()
        ' The parameterless Sort orders the tasks by the TaskOrder property through the base Sort.
        Sort("TaskOrder")
    End Sub

    Public Overrides Function Fill() As Long

        'Filter the RouteStepTask collection according to the
        'parent RouteStep's properties
        Dim parent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Only a RouteStep parent updates the filter; with any other parent the filter keeps
        ' whatever RouteStepID it already had.
        If TypeOf parent Is RouteStep Then
            Dim rRouteStep As RouteStep = CType(parent, RouteStep)
            Me.m_Filter.RouteStepID = rRouteStep.m_ObjectID
        End If

        Dim lResult As Long = MyBase.Fill()

        ' With ClearOnFill set, the filter is replaced after loading, so later Fill calls start
        ' from a new default filter.
        If Filter.ClearOnFill Then Filter = New RouteStepTaskFilter

        Return lResult

    End Function

#End Region

    Public Sub New()
        ' Sets the object type codes the base collection uses for itself and for the children it
        ' holds.
        m_ObjectType = FBEnumerations.ObjectType.RouteStepTaskCollection
        m_ChildObjectType = FBEnumerations.ObjectType.RouteStepTask
    End Sub

End Class

<Serializable()> _
Public Class RouteStepTask
    Inherits Base

#Region " Member variables "
    ''' <summary>
    ''' The defaults below are the values a new task has before Populate or the setters change them.
    ''' </summary>
    Private m_RouteStepID As Long = 0
    Private m_ChildRouteID As Long = 0
    Private m_Name As String = String.Empty
    Private m_IconNumber As Long = 0
    Private m_TaskOrder As Long = 0
    Private m_ActionType As FBEnumerations.RouteStepTaskButtonAction = FBEnumerations.RouteStepTaskButtonAction.None
    Private m_ActionNum As Long = 0
    Private m_AutoStep As FBEnumerations.RouteStepTaskWorkflowAction = FBEnumerations.RouteStepTaskWorkflowAction.None
    Private m_Caption As String = String.Empty
    Private m_AutoNum As Long = 0
    Private m_UserPickerFilter As String = String.Empty
    Private m_Prompt As String = String.Empty
    Private m_PromptForNotes As Boolean = False
    ''' <summary>
    ''' The checklist is excluded from both binary and XML serialization, so a serialized task does
    ''' not carry its checklist items.
    ''' </summary>
    <NonSerialized()> _
    <Xml.Serialization.XmlIgnore()> _
    Private m_ChecklistCollection As New RouteStepChecklistCollection
#End Region

#Region " Properties "
    'RouteStep ID
    Public Property RouteStepTaskID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Each setter moves the flag from NoChange to Edit and leaves any other flag as it
            ' was; RouteStepTaskID itself is stored in the inherited m_ObjectID.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    'Route ID
    Public Property RouteStepID() As Long
        Get
            Return m_RouteStepID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RouteStepID = Value
        End Set
    End Property

    'Child Route ID
    Public Property ChildRouteID() As Long
        Get
            Return m_ChildRouteID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ChildRouteID = Value
        End Set
    End Property

    'Name property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = Value
        End Set
    End Property

    'Icon Number property
    Public Property IconNumber() As Long
        Get
            Return m_IconNumber
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_IconNumber = Value
        End Set
    End Property

    'Task Order property
    Public Property TaskOrder() As Long
        Get
            Return m_TaskOrder
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_TaskOrder = Value
        End Set
    End Property

    'Action Type property
    Public Property ActionType() As FBEnumerations.RouteStepTaskButtonAction
        Get
            Return m_ActionType
        End Get
        Set(ByVal Value As FBEnumerations.RouteStepTaskButtonAction)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionType = Value
        End Set
    End Property

    'Action Num property
    Public Property ActionNum() As Long
        Get
            Return m_ActionNum
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionNum = Value
        End Set
    End Property

    'Caption property
    Public Property Caption() As String
        Get
            Return m_Caption
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Caption = Value
        End Set
    End Property

    'Auto Step property
    Public Property AutoStep() As FBEnumerations.RouteStepTaskWorkflowAction
        Get
            Return m_AutoStep
        End Get
        Set(ByVal Value As FBEnumerations.RouteStepTaskWorkflowAction)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AutoStep = Value
        End Set
    End Property

    'Auto Number property
    Public Property AutoNum() As Long
        Get
            Return m_AutoNum
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AutoNum = Value
        End Set
    End Property

    'User Picker Filter property
    Public Property UserPickerFilter() As String
        Get
            Return m_UserPickerFilter
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserPickerFilter = Value
        End Set
    End Property

    'Prompt property
    Public Property Prompt() As String
        Get
            Return m_Prompt
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Prompt = Value
        End Set
    End Property

    'PromptForNotes property
    Public Property PromptForNotes() As Boolean
        Get
            Return m_PromptForNotes
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_PromptForNotes = Value
        End Set
    End Property

    'Checklist collection property
    Public Property Checklist() As RouteStepChecklistCollection
        Get
            Return m_ChecklistCollection
        End Get
        Set(ByVal value As RouteStepChecklistCollection)
            ' Replacing the checklist marks the task as edited, like the scalar setters do.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ChecklistCollection = value
        End Set
    End Property
#End Region

#Region " Methods "

    Friend Overrides Sub WireCollections()
        ' The checklist is wired before the base wiring runs.
        WireCollection(Checklist)
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RouteStepTask
        ' Wiring in the constructor means the checklist is attached to its owning task from the
        ' moment the task exists.
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        ' The task shows as its Name wherever it is turned into text.
        Return m_Name
    End Function

    Public Overrides Function Save() As Long

        'Prevent duplicate RouteStepTasks
        Dim rRouteStep As RouteStep = Nothing

        'Find the parent Business
        Dim b As Business.BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)

        ' A Business ancestor is required; without one the save fails before any lookup.
        If b Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New System.Exception("Business Object not found in parent tree"), b)
        End If

        'Find the parent RouteStep
        Try
            ' If FindParent throws, the Business is asked to make an object parent for this task,
            ' and the result is treated as the RouteStep.
            rRouteStep = CType(FindParent(FBEnumerations.ObjectType.RouteStep), RouteStep)
        Catch ex As System.Exception
            'The object does not have a RouteStep ancestor, 
            'make it the child of the Business Object
            rRouteStep = CType(b.MakeBaseObjectParent(Me), RouteStep)
        End Try

        If rRouteStep Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.RouteStep_Object_Not_In_Parent_Tree, New System.Exception("RouteStepTask is not associated with a RouteStep object"), b)
        End If

        'Create a RouteStepTasks child
        Dim rRouteStepTasks As RouteStepTaskCollection
        ' Builds a RouteStepTasks collection under the found RouteStep; its Fill filters by that
        ' step's ID, so only sibling tasks are loaded.
        rRouteStepTasks = CType(b.MakeObjectItem("RouteStepTasks", rRouteStep), RouteStepTaskCollection)
        rRouteStepTasks.Fill()

        'Try to find the new route step task within the collection
        Dim rSearchRouteStepTask As RouteStepTask = rRouteStepTasks.FindRouteStepTask(Name)

        'If found and it's not THIS route step task, throw an error
        If rSearchRouteStepTask Is Nothing OrElse rSearchRouteStepTask.RouteStepTaskID = RouteStepTaskID Then
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.RouteStepTask_Name_Already_Exists, New System.Exception("Name '" & Name & "' already exists."), b)
        End If

    End Function

    Public Overloads Function Execute(ByVal RoutedItem As RoutedItem) As Boolean
        
        ' The convenience overload starts with an empty message and drops whatever message Execute
        ' produces, returning only the success flag.
        Dim strMessage As String = String.Empty
        
        Return Execute(RoutedItem, strMessage)
    
    End Function

    ''' <summary>
    ''' Returns False when a route start fails, a confirmation dialog is cancelled, or the workflow
    ''' or property sync fails; Message carries the outcome text either way.
    ''' </summary>
    Public Overloads Function Execute(ByVal RoutedItem As RoutedItem, ByRef Message As String) As Boolean

        'Find the parent Business
        Dim b As Business.BaseBusiness = CType(RoutedItem.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        
        If Not String.IsNullOrEmpty(Message) Then
            ' An incoming Message is URL-decoded before being handed to Complete or Reject as the
            ' note for the step.
            Message = Web.HttpUtility.UrlDecode(Message)
        End If

        'Execute button code
        If m_ActionType = FBEnumerations.RouteStepTaskButtonAction.NewRoute Then
            'The sProcessOrder function is renamed to RouteStart for modularization, so any future updates might have to be made here as well
            Try
                ' ActionNum is narrowed to Integer; a value outside Integer range raises an
                ' overflow, which the catch below turns into a False result carrying the exception
                ' text.
                b.RouteStart(FBEnumerations.RouteType.Regular, CType(m_ActionNum, Integer), RoutedItem.RoutedObjectType, CType(RoutedItem.RoutedObjectID, Integer), String.Empty, True, "1990/01/01", RoutedItem.OriginatorID)
            Catch ex As System.Exception
                ' A route start failure returns immediately, so the workflow step is not run and
                ' the exception step check further down does not apply.
                Message = ex.Message
                Return False
            End Try
        End If


        'Execute workflow button code
        Try

            If m_AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Complete Then
                If Not String.IsNullOrEmpty(RoutedItem.PromptComplete) Then
                    ' A non-empty PromptComplete asks the user to confirm; choosing Cancel returns
                    ' False before the routed item is touched.
                    If DialogResult.Cancel = MessageBox.Show(RoutedItem.PromptComplete, My.Resources.Document_Viewer_String85, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) Then
                        Return False
                    End If
                End If
                ' Both IDs are set to this task before Complete runs so the routed item records
                ' which task advanced it.
                RoutedItem.NextRouteStepTaskID = RouteStepTaskID
                RoutedItem.CompletedStepTaskID = RouteStepTaskID
                RoutedItem.Complete(Message)
                ' The status text replaces the note passed into Complete, so the caller receives
                ' this text and not its own note.
                Message = "Workflow Operation Complete"
            ElseIf m_AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Reject Then
                If Not String.IsNullOrEmpty(RoutedItem.PromptReject) Then
                    If DialogResult.Cancel = MessageBox.Show(RoutedItem.PromptReject, My.Resources.Document_Viewer_String85, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) Then
                        Return False
                    End If
                End If
                RoutedItem.NextRouteStepTaskID = RouteStepTaskID
                RoutedItem.CompletedStepTaskID = RouteStepTaskID
                RoutedItem.Reject(Message)
                Message = "Document Routed Successfully Rejected"
            ElseIf m_AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Cancel Then
                'Cancel
                RoutedItem.NextRouteStepTaskID = RouteStepTaskID
                RoutedItem.CompletedStepTaskID = RouteStepTaskID
                RoutedItem.Cancel()
                Message = "Document Route Successfully Cancelled"
            ElseIf m_AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move Then
                RoutedItem.NextRouteStepTaskID = RouteStepTaskID
                RoutedItem.CompletedStepTaskID = RouteStepTaskID
                ' Move is Complete with AutoNum passed as the extra argument.
                RoutedItem.Complete(Message, AutoNum)
                Message = "Workflow Operation Complete"
            ElseIf m_AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.MoveWithList Or m_AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.MoveWithListMulti Then
                'Move with list
                RoutedItem.CompletedStepTaskID = RouteStepTaskID
                ' List moves set only CompletedStepTaskID and leave NextRouteStepTaskID as it was,
                ' then pass AutoNum like Move.
                RoutedItem.Complete(Message, AutoNum)
                Message = "Workflow Operation Complete"
            End If

            'Record the next routed item and pick up the return message defined on the Route Path
            If Not FBEvent_SyncRoutePathExtendedProperties(RoutedItem, b, Message) Then
                Return False
            End If

        Catch ex As System.Exception

            ' AFTER THE ACTIONS ARE EXECUTED, BREAK THE ROUTE IF AN EXCEPTION IS ENCOUNTERED
            ' firstly check that there is not specific exception step setup for that task
            Dim currentRoute As Route = DirectCast(b.GetObjectItem(FBEnumerations.ObjectType.Route, RoutedItem.RouteID), Route)
            ' The parent route is looked up through the current route's ParentRouteID; an
            ' exception step user on that parent makes the failure count as success.
            Dim parentRoute As Route = DirectCast(b.GetObjectItem(FBEnumerations.ObjectType.Route, currentRoute.ParentRouteID), Route)
            If Not parentRoute Is Nothing AndAlso parentRoute.ExceptionStepUserID > 0 Then
                ' In this case Message is left with whatever value it held when the exception was
                ' raised.
                Return True
            End If

            ' now, no exception step is set so carry out previous behaviour!
            Message = My.Resources.Viewer_WorkflowTaskButton_GenericError & ex.Message.Substring(IIf(ex.Message.IndexOf(":") = 0, 1, 0))

            Return False
        End Try


        Return True

    End Function

    ''' <summary>
    ''' Finds the logged-in user's queued item that descends from this routed item, records its ID
    ''' on the Route Path if no stored value exists, and uses the Route Path's return message only
    ''' when no next item ID is found.
    ''' </summary>
    Private Function FBEvent_SyncRoutePathExtendedProperties(ByRef RoutedItem As RoutedItem, ByRef FBB As Business.BaseBusiness, ByRef Message As String) As Boolean
        Try
            Dim NextRoutedItemId As Long = 0
            Dim userItems As New RoutedItemCollection
            userItems.Filter.UserID = FBB.LoggedInUser.UserID
            ' Only the logged-in user's queued items are loaded, so a child item queued for
            ' another user leaves the next ID at 0.
            userItems.Filter.QueuedItems = True
            FBB.WireCollection(userItems)
            userItems.Fill()
            If userItems.Count > 0 Then
                For Each ritm As RoutedItem In userItems
                    ' The first queued item whose parent is this routed item is taken as the next
                    ' item, and the loop stops after handling it.
                    If ritm.ParentRoutedItemID = RoutedItem.RoutedItemID Then
                        NextRoutedItemId = ritm.RoutedItemID
                        Dim RoutePathInstance As RoutePath = DirectCast(FBB.GetObjectItem(FBEnumerations.ObjectType.RoutePath, RoutedItem.RoutePathID), RoutePath)
                        RoutePathInstance.ExtendedProperties.Filter.PropertyKey = "NEXTROUTEDITEMID"
                        RoutePathInstance.ExtendedProperties.Fill()
                        If RoutePathInstance.ExtendedProperties.Count > 0 Then
                            ' A stored non-blank value takes precedence over the ID just found; a
                            ' stored value that is not numeric fails the conversion and ends in
                            ' the catch below.
                            If RoutePathInstance.ExtendedProperties.Item(0).PropertyKey = "NEXTROUTEDITEMID" And Not String.IsNullOrWhiteSpace(RoutePathInstance.ExtendedProperties.Item(0).PropertyValue) Then
                                NextRoutedItemId = RoutePathInstance.ExtendedProperties.Item(0).PropertyValue
                            End If
                        Else
                            ' When the property is missing, it is created with the found ID and
                            ' synced at once; a property that exists but is blank is left as it
                            ' is.
                            Dim exProperty As ExtendedProperty = New ExtendedProperty("NEXTROUTEDITEMID", CStr(NextRoutedItemId))
                            RoutePathInstance.ExtendedProperties.Add(exProperty)
                            RoutePathInstance.ExtendedProperties.Sync()
                        End If
                        Exit For
                    End If
                Next
            End If
            Dim RoutePathInstance1 As RoutePath = DirectCast(FBB.GetObjectItem(FBEnumerations.ObjectType.RoutePath, RoutedItem.RoutePathID), RoutePath)
            RoutePathInstance1.ExtendedProperties.Filter.PropertyKey = "RETURN_MESSAGE"
            RoutePathInstance1.ExtendedProperties.Fill()
            ' The return message applies only when the next ID is still 0; for example, a queued
            ' child with ID 42 keeps the status text already in Message.
            If RoutePathInstance1.ExtendedProperties.Count > 0 And NextRoutedItemId = 0 Then
                If RoutePathInstance1.ExtendedProperties.Item(0).PropertyKey = "RETURN_MESSAGE" And Not String.IsNullOrWhiteSpace(RoutePathInstance1.ExtendedProperties.Item(0).PropertyValue) Then
                    Message = RoutePathInstance1.ExtendedProperties.Item(0).PropertyValue
                End If
            End If
            Return True
        Catch ex As Exception
            ' Any failure here replaces Message with the generic error prefix and the exception
            ' text, and Execute then returns False.
            Message = My.Resources.Viewer_WorkflowTaskButton_GenericError & ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The override has no body, so calling it on a task does nothing; in particular it does not
    ''' update the checklist children.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

#End Region

End Class
