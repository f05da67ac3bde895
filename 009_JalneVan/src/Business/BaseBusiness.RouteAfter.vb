' Handles a routed item leaving its workflow step: tallies the votes on a multi-vote step, runs
' the step's leave rules, and then raises the after-step event. RouteAfter first appends the
' caller's comment to a per-step extended property on the route path. It then counts approvals and
' rejections among sibling routed items against the step's VotePercent and may change Direction or
' end early. Rules come from GetStepRoutingRules, which rebuilds them from XML kept in the step's
' "FBARR_XML" extended properties. While rules run, the routed item's Tag holds a marker that
' keeps any nested call on the same item from tallying votes or running rules again.
Imports JalneVan.Data
Imports JalneVan.BaseLog
Imports JalneVan.Communication
Imports JalneVan.Extensions
Imports System.Text
Imports System.Xml
Imports JalneVan.FBEventArgs
Imports JalneVan.Workflow.Actions
Imports JalneVan.Actions


Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog

#Region "Workflow Functions"

#Region "RouteAfter"
    ''' <summary>
    ''' Returns -1 only when an FBEvent_Workflow_After_Step handler cancels, with the handler's
    ''' message copied into Message and the item's Tag. Every other exit, including the early vote
    ''' and StopStep exits, returns the default 0. Direction is ByVal and may be replaced by the
    ''' vote outcome before it reaches the event.
    ''' </summary>
    Public Function RouteAfter(ByRef MyContext As RoutingRuleContext, ByVal Direction As FBEnumerations.RoutedItemDirection, Comment As String, ByVal ToStep As Long, ByRef Message As String) As Long

        Dim ExProp As ExtendedProperty

        Dim MyRI As New RoutedItemCollection()
        ' The collection is wired to this business object before its filter and Fill are used
        ' below.
        WireCollection(MyRI)

        If MyContext.RoutedItem.RouteStepID > 0 Then
            'This here is requiring that all my sibling routed items are out and that none of my compadres are active.  That that none of them should be active.  That all of them should be inactive
            If MyContext.RouteStep.StepType = FBEnumerations.RouteStepType.MultiVote AndAlso (MyContext.RoutedItem.Tag Is Nothing Or (Not MyContext.RoutedItem.Tag Is Nothing AndAlso TypeOf MyContext.RoutedItem.Tag Is String AndAlso MyContext.RoutedItem.Tag <> "ARR_Leave_Mutex")) Then

                ' Vote handling runs only on MultiVote steps whose Tag is not the rules marker.
                ' Siblings share SiblingRoutedItemID, so this filter selects every voter of the
                ' same split.
                MyRI.Filter.SiblingRoutedItemID = MyContext.RoutedItem.SiblingRoutedItemID
                MyContext.RoutePath.ExtendedProperties.Fill()
                ' The comment log is keyed by the step ID, so each step on the path gets one
                ' property that all voters append to.
                ExProp = MyContext.RoutePath.ExtendedProperties.FindExtendedProperty(MyContext.RouteStep.ID)
                If ExProp Is Nothing Then
                    ExProp = MyContext.RoutePath.ExtendedProperties.AddNew
                End If
                ExProp.PropertyKey = MyContext.RouteStep.ID
                ' Each call adds "DisplayName: (time) Comment;" plus a newline, so the property
                ' grows into a running log of every voter's remarks.
                ExProp.PropertyValue += LoggedInUser.DisplayName + ": (" + Now + ") " + Comment + ";" + System.Environment.NewLine
                'Saving MyContext.RoutedItem here as well would enter the comment twice.
                'Rather than doing that, simply save ExProp.
                'Later, MyContext.RoutedItem.Comment is set to ExProp.PropertyValue.
                SaveObjectItem(ExProp)

                ' The sibling filter set above is combined with this status and project filter.
                ' This fill is used only to see whether any other sibling is still active.
                MyRI.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
                MyRI.Filter.ProjectID = MyContext.Project.ProjectID()
                MyRI.Fill()
                'OK.  Now I have everyone from this Route_Step number.  I have to check them all
                Dim EverybodyOut As Boolean = True
                EverybodyOut = True
                ' The current item is excluded because it is still active while it casts this
                ' vote.
                For Each ThisRI As RoutedItem In MyRI
                    If (ThisRI.RoutedItemID <> MyContext.RoutedItem.RoutedItemID) And (ThisRI.Status = FBEnumerations.RoutedItemStatus.Active) Then
                        EverybodyOut = False
                    End If
                Next
                If EverybodyOut = True Then
                    'Everybody's back.
                    Dim RejectCount As Integer = 0
                    Dim ApproveCount As Integer = 0
                    ' The caller's vote is saved before the refill so that its own Direction is
                    ' counted in the tally below.
                    MyContext.RoutedItem.Direction = Direction
                    SaveObjectItem(MyContext.RoutedItem)


                    MyRI.Filter.SiblingRoutedItemID = MyContext.RoutedItem.SiblingRoutedItemID
                    MyRI.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
                    MyRI.Filter.ProjectID = MyContext.Project.ProjectID()
                    MyRI.Fill()
                    ' Items with StepNumber 0 are not counted. A Backward direction counts as a
                    ' rejection, and any other direction counts as an approval.
                    For Each ThisRI As RoutedItem In MyRI
                        If ThisRI.StepNumber <> 0 Then
                            If ThisRI.Direction = FBEnumerations.RoutedItemDirection.Backward Then
                                RejectCount += 1
                            Else
                                ApproveCount += 1
                            End If
                        End If
                    Next
                    'I SHOULD periodically see if this Divide By Zero comes up.  It should not.  I have as many routed items as there were people, so (1) should not equal 0.
                    If (RejectCount + ApproveCount) = 0 Then
                        ' If nothing was counted, the caller's own vote stands alone, which keeps
                        ' the division below from dividing by zero.
                        If Direction = FBEnumerations.RoutedItemDirection.Backward Then
                            RejectCount = 1
                        Else
                            ApproveCount = 1
                        End If

                    End If
                    ' For example, 2 approvals and 1 rejection give 66.7 percent; with VotePercent
                    ' 60 the item moves Forward, and with VotePercent 70 it moves Backward.
                    If ((ApproveCount / (RejectCount + ApproveCount)) * 100) >= MyContext.RouteStep.VotePercent Then
                        Direction = FBEnumerations.RoutedItemDirection.Forward
                    Else
                        Direction = FBEnumerations.RoutedItemDirection.Backward
                    End If
                    MyContext.RoutedItem.Direction = Direction

                Else
                    'Not everybody's back, but oh let us see...has enough come back to say that we're finished
                    If MyContext.RouteStep.VoteWaitForAll = False Then
                        ' Without VoteWaitForAll, a decision can be reached early once enough
                        ' voters have returned.
                        Dim RejectCount As Integer = 0
                        Dim ApproveCount As Integer = 0
                        'saving mycontext..routed item, but not the rest of them.
                        MyContext.RoutedItem.Direction = Direction
                        SaveObjectItem(MyContext.RoutedItem)
                        MyRI.Filter.SiblingRoutedItemID = MyContext.RoutedItem.SiblingRoutedItemID
                        MyRI.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
                        MyRI.Filter.ProjectID = MyContext.Project.ProjectID()
                        MyRI.Fill()
                        ' Only inactive siblings are counted, plus the current item by its new
                        ' Direction, since it may still be active.
                        For Each ThisRI As RoutedItem In MyRI
                            If (ThisRI.StepNumber <> 0) And (ThisRI.Status = FBEnumerations.RoutedItemStatus.Inactive) Then
                                If ThisRI.Direction = FBEnumerations.RoutedItemDirection.Backward Then
                                    RejectCount += 1
                                Else
                                    ApproveCount += 1
                                End If
                            End If
                            'Why am I doing this here.  I don't need to keep resetting this value just because the looping cycles have changed.  It's only one value
                            If MyContext.RoutedItem.ID = ThisRI.ID Then
                                If Direction = FBEnumerations.RoutedItemDirection.Backward Then
                                    RejectCount += 1
                                Else
                                    ApproveCount += 1
                                End If
                            End If
                        Next

                        ' The denominator is every sibling, including voters still active. For
                        ' example, 3 approvals out of 5 siblings give 60 percent, enough for
                        ' VotePercent 60.
                        If (ApproveCount / (MyRI.Count)) * 100 >= MyContext.RouteStep.VotePercent Then
                            'Now I have that autoapprove.
                            'I want to make sure everyone else is also inactivated.  It's not enough to just migrate me.
                            Direction = FBEnumerations.RoutedItemDirection.Forward
                            ' Once the step is decided, the remaining active siblings are closed
                            ' with an Unknown direction so that none of them can still route
                            ' onward.
                            For Each ThisRI As RoutedItem In MyRI
                                If (ThisRI.Status = FBEnumerations.RoutedItemStatus.Active) And (MyContext.RoutedItem.ID <> ThisRI.ID) Then
                                    ThisRI.Direction = FBEnumerations.RoutedItemDirection.Unknown
                                    ThisRI.Status = FBEnumerations.RoutedItemStatus.Inactive
                                    ThisRI.Completed = Now
                                    SaveObjectItem(ThisRI)
                                End If
                            Next
                        ElseIf (RejectCount / (MyRI.Count)) * 100 >= MyContext.RouteStep.VotePercent Then
                            ' A rejection majority against all siblings sends the item Backward
                            ' and closes the other voters in the same way.
                            Direction = FBEnumerations.RoutedItemDirection.Backward
                            For Each ThisRI As RoutedItem In MyRI
                                If (ThisRI.Status = FBEnumerations.RoutedItemStatus.Active) And (MyContext.RoutedItem.ID <> ThisRI.ID) Then
                                    ThisRI.Direction = FBEnumerations.RoutedItemDirection.Unknown
                                    ThisRI.Status = FBEnumerations.RoutedItemStatus.Inactive
                                    ThisRI.Completed = Now
                                    SaveObjectItem(ThisRI)
                                End If
                            Next
                        Else
                            'Now if I don't fall into either of these categories, I shouldn't be moving on.  Therefore, now what must I do?
                            MyContext.RoutedItem.Direction = Direction
                            ' Neither threshold is met, so only this voter is closed and the
                            ' function returns 0 without running rules or raising the event.
                            MyContext.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
                            MyContext.RoutedItem.Completed = Now
                            SaveObjectItem(MyContext.RoutedItem)
                            Exit Function
                        End If
                        MyContext.RoutedItem.Direction = Direction
                    Else
                        ' When the step waits for all voters, an early voter is simply closed and
                        ' the function returns.
                        MyContext.RoutedItem.Direction = Direction
                        MyContext.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
                        MyContext.RoutedItem.Completed = Now
                        SaveObjectItem(MyContext.RoutedItem)
                        Exit Function
                    End If

                    ' Only an early decision reaches here, giving the item the accumulated comment
                    ' log rather than just this call's comment.
                    MyContext.RoutedItem.Comment = ExProp.PropertyValue
                End If
            End If
        End If

        ' ***********************************************
        '**********
        '**********  RULES
        '**********
        ' ***********************************************
        If Not MyContext.RouteStep Is Nothing AndAlso MyContext.RoutedItem.Tag <> "ARR_Leave_Mutex" Then

            ' Rules are skipped while the Tag already holds the marker, which is the case when
            ' this call is nested inside another rule run.
            Dim ReturnResult As New FBEnumerations.RoutingRuleResult()
            Try


                ' Setting the marker before processing makes a nested RouteAfter on this item skip
                ' both the vote tally and this block.
                MyContext.RoutedItem.Tag = "ARR_Leave_Mutex"
                Dim LR As New List(Of Rule)
                LR = GetStepRoutingRules(MyContext.RouteStep)
                If Not LR Is Nothing AndAlso LR.Count > 0 Then
                    ' Rules run in ascending Order.
                    LR.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                    'Hmmm, actually.  At this point.  I should probably look to see if the Before_Processing has been resolved which happens ONLY ONCE
                    'really.  For now we'll just assume that's already been taken care of.
                    For Each R As Rule In LR
                        'By leaving together these two If statements, I perform both an optimization to free myself from unnecessary repeats.
                        'and I create a safety net that lets me know if someone has added a new Rule, but not included it in my list.
                        'If and When that happens, we want to be told about it through mandatory orronuous error messages
                        If R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly Or R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave Then
                            ' Only rules meant to run on leaving the step are processed; each one
                            ' gets the current routing context before it runs.
                            R.Context = MyContext
                            For Each Act As Action In R.Actions
                                ' Debug actions are hooked to FireDebugEvent so that their events
                                ' surface through this object's debug event.
                                If TypeOf Act Is JalneVan.Actions.DebugAction Then
                                    Dim DA As JalneVan.Actions.DebugAction = Act
                                    AddHandler DA.FB_ProcessDebugEvent, AddressOf FireDebugEvent
                                End If
                            Next
                            ' The rule is told that it is running for the leave phase, even when
                            ' it is configured for both enter and leave.
                            R.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
                            ReturnResult = R.Process()
                            ' StopRules and StopStep both end the loop. ReturnResult keeps the
                            ' last rule's result for the check below.
                            If ReturnResult = FBEnumerations.RoutingRuleResult.StopRules Or ReturnResult = FBEnumerations.RoutingRuleResult.StopStep Or ReturnResult = FBEnumerations.RoutingRuleResult.StopStep Then
                                Exit For
                            End If
                        End If
                    Next
                    ' StopStep also ends routing with 0, so the after-step event is not raised.
                    If ReturnResult = FBEnumerations.RoutingRuleResult.StopStep Then
                        Exit Function
                    End If

                End If
            Catch ex As Exception
                ' Any failure in loading or running rules is wrapped as a could-not-route workflow
                ' error.
                Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
            Finally
                ' The marker is cleared even on error, so later calls on this item tally votes and
                ' run rules again.
                MyContext.RoutedItem.Tag = Nothing
            End Try
        End If



        ' Concatenating String.Empty turns a Nothing comment into an empty string. Uppercasing
        ' makes the " BYPASSED" test case-insensitive, so bypassed items raise no after-step
        ' event.
        If InStr(UCase(MyContext.RoutedItem.Comment & String.Empty), " BYPASSED", CompareMethod.Binary) = 0 Then
            Dim TempWorkFLowargs As WorkflowEventArgs
            TempWorkFLowargs = New WorkflowEventArgs()
            TempWorkFLowargs.IsLocal = m_DataObject.Local
            TempWorkFLowargs.Cancel = False
            TempWorkFLowargs.ByUser = LoggedInUser
            ' The event reports the Direction as possibly changed by the vote tally, not
            ' necessarily the caller's original value.
            TempWorkFLowargs.Direction = Direction
            TempWorkFLowargs.Document = MyContext.Document
            TempWorkFLowargs.File = MyContext.File
            TempWorkFLowargs.Message = String.Empty
            TempWorkFLowargs.Comment = Comment
            TempWorkFLowargs.RoutedItem = MyContext.RoutedItem
            TempWorkFLowargs.RouteStep = MyContext.RouteStep
            RaiseEvent FBEvent_Workflow_After_Step(Me, TempWorkFLowargs)
            ' Handlers cancel by setting Cancel and may supply the Message returned to the caller.
            If TempWorkFLowargs.Cancel = True Then
                Message = TempWorkFLowargs.Message
                MyContext.RoutedItem.Tag = Message
                Return -1
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' Throws when RS is Nothing. Otherwise it returns the deserialized rule list, or an empty list
    ''' when the step has no rule XML.
    ''' </summary>
    Public Function GetStepRoutingRules(ByVal RS As RouteStep) As List(Of Rule)
        If RS Is Nothing Then
            Throw New ArgumentNullException("parameter can't be null")
        Else
            ' A clone is wired and filled, so the filter and fill on its extended properties do
            ' not touch the caller's RouteStep.
            Dim TempRouteStep As RouteStep = CType(RS.Clone(), RouteStep)
            WireObject(TempRouteStep)
            TempRouteStep.ExtendedProperties.Filter.PropertyKey = "FBARR_XML"
            TempRouteStep.ExtendedProperties.Fill()
            Dim ARRobject As New List(Of Rule)
            Dim ARRString As New System.Text.StringBuilder
            Dim XMLDoc As New XmlDocument
            If TempRouteStep.ExtendedProperties.Count > 0 Then
                Dim strPropertyValue As String = ""
                Dim strPropertyGroup As String = ""
                ' Sorting by KeyGroup1 groups fragments together before they are joined.
                TempRouteStep.ExtendedProperties.Sort("KeyGroup1")
                For Each _RS_EXP As ExtendedProperty In TempRouteStep.ExtendedProperties
                    ' The first fragment is always appended. A later one is appended only when
                    ' both its value and its group differ from the last appended one; for groups
                    ' A, A, B with values v1, v2, v3, only v1 and v3 are joined.
                    If strPropertyGroup = "" And strPropertyValue = "" Then
                        ARRString.Append(_RS_EXP.PropertyValue)
                        strPropertyValue = _RS_EXP.PropertyValue
                        strPropertyGroup = _RS_EXP.KeyGroup1
                    Else
                        If strPropertyValue <> _RS_EXP.PropertyValue AndAlso strPropertyGroup <> _RS_EXP.KeyGroup1 Then
                            ARRString.Append(_RS_EXP.PropertyValue)
                            strPropertyValue = _RS_EXP.PropertyValue
                            strPropertyGroup = _RS_EXP.KeyGroup1
                        End If
                    End If
                Next

                Try
                    If ARRString.Length > 0 Then
                        ' LoadXml throws on text that is not well-formed XML, so bad rule text
                        ' fails here before deserialization.
                        XMLDoc.LoadXml(ARRString.ToString)
                        If Not XMLDoc Is Nothing Then
                            ' The joined text is deserialized as the list type itself, so the XML
                            ' must describe a whole List(Of Rule).
                            ARRobject = FBFunctions.DeserializeFromString(ARRString.ToString, ARRobject.GetType)
                        End If
                    End If
                Catch ex As Exception
                    ' XML and deserialization failures are wrapped in an FBException that keeps
                    ' the original exception.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try

            End If
            ' The list created above is returned unchanged when no fragments exist.
            Return ARRobject

        End If

    End Function

    ''' <summary>
    ''' ReturnResult is passed ByRef through the event, so a handler can change the result that the
    ''' debug action sees.
    ''' </summary>
    Private Sub FireDebugEvent(ByVal Act As Action, ByVal DebugEv As JalneVan.Actions.DebugAction.DebugEventEnum, ByRef ReturnResult As FBEnumerations.RoutingRuleResult)
        RaiseEvent FBEvent_Workflow_DebugEvent(Act, DebugEv, ReturnResult)
    End Sub

    Private Function RouteObject(ObjectID As Long, ObjectType As FBEnumerations.ObjectType, ByUserID As Long, DueDate As Date, Comment As String, CallingRoutedItemID As Long, UserList As String, ParentRoutedItemID As Long, OriginatorID As Long, RouteWait As Long, AllowEmail As Long, SplitID As Long, TempDoc As Document, TempFile As File, RouteStep As RouteStep, RoutePathID As Long, DirectionGoing As FBEnumerations.RoutedItemDirection, StreamGUID As String) As String
        ' Forwards to the fuller overload with 0 and Nothing for its two trailing parameters.
        Return RouteObject(ObjectID, ObjectType, ByUserID, DueDate, Comment, CallingRoutedItemID, UserList, ParentRoutedItemID, OriginatorID, RouteWait, AllowEmail, SplitID, TempDoc, TempFile, RouteStep, RoutePathID, DirectionGoing, StreamGUID, 0, Nothing)
    End Function
#End Region

End Class
End Namespace
