' Moves a routed item one step along its workflow route, either forward, backward or to an
' explicit target step, and then closes out the item it started from. RouteMainLoop reads the
' current position from the context's routed item and route step. It picks the next step from the
' route's step list and works out a due date. BeforeStep event handlers and pre-step rules can
' cancel or change the move. Per-stream comments and task ids are kept in sync through the route
' path's extended properties, and RouteObject creates the new routed items. Afterwards it passes a
' multicast item on through RouteNext or marks the others pending, runs on-enter rules, sends
' notification emails, and on the last step either returns to a calling item or flags the item as
' final. The Finally block closes the data connection whenever it is open, on every exit.
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.IO
Imports JalneVan.Data
Imports JalneVan.Extensions
Imports System.Security.Cryptography
Imports System.Threading
Imports JalneVan.JalneVanException
Imports JalneVan.Business.Restful
Imports System.Security.Principal
Imports System.Data.Common
Imports System.Web
Imports System.Configuration.ConfigurationManager
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports Newtonsoft.Json
Imports Core.Models
Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog
#Region "Variables"

    ' ****************************************************************
    ' Business
    ' ****************************************************************
    ' ****************************************************************
    ' Data
    ' ****************************************************************

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' This is the main routing loop.
    ''' </summary>
    ''' <param name="MyContext"></param>
    ''' <param name="Direction"></param>
    ''' <param name="Comment"></param>
    ''' <param name="ToStep"></param>
    ''' <param name="Message"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RouteMainLoop(ByRef MyContext As RoutingRuleContext, _
                        ByVal Direction As FBEnumerations.RoutedItemDirection, _
                        ByVal Comment As String, _
                        ByVal ToStep As Long, ByRef Message As String) As Long
        ' Returns -2 without routing when the incoming item is neither Active nor
        ' WaitingOnChildRoute. Otherwise it returns the first numeric routed item id produced by
        ' RouteObject, or -1 when nothing was routed. The early Exit Function paths return
        ' whatever RouteMainLoop holds at that moment instead.
        Dim DueDate As Date
        Dim userList As [String]
        Dim RuleResult As FBEnumerations.RoutingRuleResult
        Dim SkipStep As Boolean
        ' This trimmed comment is the starting value only. A BeforeStep handler, a step-specific
        ' extended property or a stored stream comment can each replace it before it reaches
        ' RouteObject and RouteNext.
        Dim TempComment As String = Trim(Comment)
        Dim TempTaskComment As [String] = String.Empty
        ' Stays at -1 until the first numeric id appears in the RouteObject result. Later ids
        ' never overwrite it, and the final Return hands this value back.
        Dim ReturnValue As Long = -1
        Dim OriginatorID As Long
        Dim OriginalRecipientID As Long
        Dim array() As String
        Dim strThisItem As String
        Dim index1 As Integer
        Dim Counter As Integer
        ' Sibling Step Vars
        Dim StepPercent As Single
        ' StepPercent ends up holding a divisor rather than a percentage: 100 integer-divided by
        ' the step's percent, or NumProcessed - 1 when the percent is 0.
        Dim NumProcessed As Long
        Dim RoutedItemList As New RoutedItemCollection
        WireCollection(RoutedItemList)
        ' Holds the incoming step and routed item so the close-out code at the end still reaches
        ' the original item after MyContext.RoutedItem has been swapped for the newly routed one.
        Dim mytempcontext As New RoutingRuleContext()
        Dim LoggedInDisplayName As String

        Dim oWFArgs As JalneVan.FBEventArgs.WorkflowEventArgs

        ' ****************************************************************
        ' Define Context
        ' ****************************************************************

        mytempcontext.RouteStep = MyContext.RouteStep
        mytempcontext.RoutedItem = MyContext.RoutedItem
        ' GoToStepNumber is reset to -999 on entry and set to the same value again when the final
        ' step is handled.
        MyContext.GoToStepNumber = -999

        Try
            ' ****************************************************************
            ' Set Defaults
            ' ****************************************************************
            RouteMainLoop = -1
            ' Falls back to the user's Name when the display name is empty.
            If m_LoggedInUser.DisplayName.Length = 0 Then
                LoggedInDisplayName = m_LoggedInUser.Name
            Else
                LoggedInDisplayName = m_LoggedInUser.DisplayName
            End If

            ' ****************************************************************
            ' Check Workflow License
            ' ****************************************************************
            Me.CheckWorkflowLicence(MyContext.Route)


            ' ****************************************************************
            ' Validate Routed Item
            ' ****************************************************************
            If ((MyContext.RoutedItem.Status <> FBEnumerations.RoutedItemStatus.Active) And (MyContext.RoutedItem.Status <> FBEnumerations.RoutedItemStatus.WaitingOnChildRoute)) Then
                ' Only Active items and items waiting on a child route may move. Any other status
                ' closes the open connection and returns -2 straight away. The Finally block still
                ' runs afterwards and checks IsOpen again.
                If m_DataObject.IsOpen Then
                    m_DataObject.CloseConnection()
                End If

                Return -2
            End If

            Dim ObjectID As Long
            ' File items always read FileID. Document items read it only when a file is loaded in
            ' the context, and Box items use 0.
            Select Case MyContext.RoutedItem.RoutedObjectType
                Case FBEnumerations.ObjectType.File
                    ObjectID = MyContext.File.FileID
                Case FBEnumerations.ObjectType.Document
                    If MyContext.File IsNot Nothing Then
                        ObjectID = MyContext.File.FileID
                    End If
                Case FBEnumerations.ObjectType.Box
                    ObjectID = 0
            End Select

            ' ****************************************************************
            ' Populate Variables From Routed Item
            ' ****************************************************************
            Dim RoutedObjectID As Long = MyContext.RoutedItem.RoutedObjectID
            ' These values are captured before any step changes. CallingRoutedItemID and
            ' SiblingRoutedItemID decide the final-step and close-out behaviour, even after
            ' MyContext.RoutedItem is replaced later.
            Dim RoutedObjectType As FBEnumerations.ObjectType = MyContext.RoutedItem.RoutedObjectType
            Dim RouteStepID As Long = MyContext.RoutedItem.RouteStepID
            Dim CallingRoutedItemID As Long = MyContext.RoutedItem.CallingRoutedItemID
            Dim SiblingRoutedItemID As Long = MyContext.RoutedItem.SiblingRoutedItemID
            Dim ParentRoutedItemID As Long = MyContext.RoutedItem.ParentRoutedItemID
            OriginatorID = MyContext.RoutedItem.OriginatorID
            OriginalRecipientID = MyContext.RoutedItem.OriginatorID
            Dim RouteID As Long
            ' The incoming wait state is checked twice. A next step is searched only when it is
            ' below Pending, and the item is closed as Inactive at the end only when it is not
            ' Wait; a Wait item is set to Pending instead.
            Dim RouteWaitState As FBEnumerations.RouteWaitState = MyContext.RoutedItem.RouteWait
            Dim StepNumber As Long = MyContext.RoutedItem.StepNumber
            Dim ApprovedBy As Long = MyContext.RoutedItem.ByUserID


            ' ****************************************************************
            ' Populate Variables From Routing Step if available
            ' ****************************************************************

            If MyContext.RoutedItem.RouteStepID > 0 Then
                ' Step routing happens only for items attached to a route step. For any other item
                ' nothing is routed, and the method goes straight to the close-out block.
                RouteID = MyContext.RouteStep.RouteID
                StepNumber = MyContext.RouteStep.StepNumber
                Dim StepType As Long = MyContext.RouteStep.StepType
                Dim VotePercent As Single = MyContext.RouteStep.VotePercent
                Dim UpdateFieldNumber As Integer = MyContext.RouteStep.UpdateFieldNumber
                Dim UpdateFieldValue As String = MyContext.RouteStep.UpdateFieldValue
                userList = MyContext.RouteStep.UserList
                ' A backward move with no explicit target goes to the step's configured reject
                ' step when one is set. For example, rejecting from step 30 with RejectToStep 10
                ' turns ToStep into 10.
                If Direction = FBEnumerations.RoutedItemDirection.Backward And ToStep = 0 And Not MyContext.RouteStep.RejectToStep = 0 Then
                    ToStep = MyContext.RouteStep.RejectToStep
                End If
                ' An explicit target overrides the requested direction. With the current step at
                ' 30, ToStep 10 makes the move Backward and ToStep 40 makes it Forward. An
                ' explicit target equal to the current step counts as Forward.
                If ToStep <> 0 Then
                    If ToStep < StepNumber Then
                        Direction = FBEnumerations.RoutedItemDirection.Backward
                    Else
                        Direction = FBEnumerations.RoutedItemDirection.Forward
                    End If
                End If

                ' ****************************************************************
                ' Populate Variables From Siblings if available
                ' ****************************************************************
                NumProcessed = MyContext.RouteStep.NumProcessed

                ' Converts the step's percent into a modulus for the skip test. A StepPercent of
                ' 25 gives 100 \ 25 = 4, and 33 gives 3 because the division is integer division.
                ' A percent of 0 uses NumProcessed - 1 instead.
                StepPercent = MyContext.RouteStep.StepPercent
                If StepPercent = 0 Then
                    StepPercent = NumProcessed - 1
                Else
                    StepPercent = 100 \ StepPercent
                End If

                ' ****************************************************************
                ' Initialize User Lists
                ' ****************************************************************

                If RouteWaitState < FBEnumerations.RouteWaitState.Pending Then

                    ' ****************************************************************
                    ' Make Sure Steps Are In The Correct Order
                    ' ****************************************************************

                    If (Direction = FBEnumerations.RoutedItemDirection.Forward And ToStep = 0) Or (ToStep <> 0 And ToStep >= StepNumber) Then
                        ' Forward moves, and explicit targets at or above the current step, need
                        ' ascending order. Backward moves and targets below the current step need
                        ' descending order. This lets the search below meet the nearest step in
                        ' the travel direction first.
                        MyContext.Route.RouteSteps.Sort("StepNumber")
                    Else
                        '
                        '  Negative value in stepnumber instructs Sort function to order descending
                        '
                        For Each rstep As RouteStep In MyContext.Route.RouteSteps
                            ' Negating the numbers before the ascending sort and restoring them
                            ' afterwards leaves the list in descending order. Steps 10, 20, 30
                            ' become -10, -20, -30, sort to -30, -20, -10, and are restored to 30,
                            ' 20, 10.
                            rstep.StepNumber = rstep.StepNumber * -1
                        Next
                        MyContext.Route.RouteSteps.Sort("StepNumber")
                        For Each rstep As RouteStep In MyContext.Route.RouteSteps
                            ' This second pass must run before any StepNumber is read. Otherwise
                            ' every step would still carry a negated number, and the comparisons
                            ' in the search below would pick the wrong step.
                            rstep.StepNumber = rstep.StepNumber * -1
                        Next

                    End If

                    ' ****************************************************************
                    ' Find Current Route Step, Get Next Steps
                    ' ****************************************************************
                    Dim rs As RouteStep = Nothing
                    Dim rte As Route
                    Dim IsFound As Boolean = False
                    ' rte is the same route object as MyContext.Route, so the in-place sorting
                    ' above is what the search below walks.
                    rte = MyContext.Route

                    ' A route with no steps skips both the search and the final-step check. The
                    ' method then falls through to the close-out block.
                    If rte.RouteSteps.Count > 0 Then
                        Dim i As Integer = -1
                        ' The body of this loop ends in Exit For, leaves early when no step is
                        ' found, or exits the function. So it handles at most one target step per
                        ' call, and Counter serves only as the index of that step.
                        For Counter = 0 To rte.RouteSteps.Count - 1
                            IsFound = False

                            ' *******************************************************
                            ' Find Current RouteStep in Array
                            ' *******************************************************
                            For i = Counter To rte.RouteSteps.Count - 1

                                ' The search runs from index Counter to the end of the list. On a
                                ' match, Counter is moved to that index so that
                                ' rte.RouteSteps(Counter) below picks up the match.
                                Dim temprs As RouteStep = rte.RouteSteps.Item(i)

                                ' An explicit target needs an exact StepNumber match. If no step
                                ' carries that number, IsFound stays False and nothing is routed.
                                If ToStep <> 0 Then
                                    If temprs.StepNumber = ToStep Then
                                        IsFound = True
                                        Counter = i
                                        Exit For
                                    End If
                                Else
                                    ' Without a target, the first step past the current one in the
                                    ' travel direction wins. With steps 10, 20, 30 and current
                                    ' step 20, Forward picks 30. Backward, in the descending list
                                    ' 30, 20, 10, picks 10.
                                    If ((((Direction = FBEnumerations.RoutedItemDirection.Forward) And (temprs.StepNumber > StepNumber)) _
                                                Or ((Direction = FBEnumerations.RoutedItemDirection.Backward) And (temprs.StepNumber < StepNumber)))) Then
                                        IsFound = True
                                        Counter = i
                                        Exit For
                                    End If
                                End If
                            Next

                            ' No step lies beyond the current one in this direction, so no new
                            ' item is routed. The code then goes on to the final-step check.
                            If Not IsFound Then
                                Exit For
                            End If


                            ' From here on, rs is the step being entered. Its settings replace the
                            ' locals that were first read from the incoming step.
                            rs = rte.RouteSteps(Counter)
                            RouteID = rs.RouteID
                            StepNumber = rs.StepNumber
                            StepType = rs.StepType
                            VotePercent = rs.VotePercent
                            UpdateFieldNumber = rs.UpdateFieldNumber
                            UpdateFieldValue = rs.UpdateFieldValue
                            userList = rs.UserList


                            ' ****************************************************************
                            ' Determine the Due Date
                            ' ****************************************************************
                            If rs.DueField <> 0 Then
                                ' A due-date field takes its value from the file's field at that
                                ' index. With no file loaded, DueDate keeps its current value
                                ' until the check below.
                                If MyContext.File IsNot Nothing Then
                                    Dim TempCultureString As CultureInfo = FBFunctions.GetDatabaseCulture(Me)
                                    Dim TempCurrentCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
                                    Dim TempDBDueDate As String = MyContext.File.Field(CInt(rs.DueField))
                                    TempDBDueDate = ConvertToDBDate(TempDBDueDate)
                                    ' The field text is first normalised by ConvertToDBDate and
                                    ' then parsed with the database culture. Text that still
                                    ' cannot be parsed throws, and the outer Catch wraps that in
                                    ' an FBException.
                                    Dim tempValue As Date = Date.Parse(TempDBDueDate, TempCultureString)
                                    DueDate = tempValue
                                End If
                                ' A date whose string form fails the IsDate extension check, or is
                                ' blank, is replaced by the fixed 1990/01/01 date that this method
                                ' also uses for ProcessDate.
                                If Not CStr(DueDate).IsDate(Nothing) Or Trim(CStr(DueDate)) = String.Empty Then
                                    DueDate = "1990/01/01"
                                End If
                            Else
                                If rs.DueDays <> 0 Or rs.DueHours <> 0 Then
                                    ' Business-day counting applies when this route has
                                    ' BusinessDays set, or when its parent is a Process route with
                                    ' BusinessDays set. The parent route is loaded through
                                    ' GetObjectItem for that check.
                                    If (rte.ParentRouteType = FBEnumerations.RouteType.Process AndAlso CType(GetObjectItem(FBEnumerations.ObjectType.Route, rte.ParentRouteID), Route).BusinessDays) OrElse rte.BusinessDays Then
                                        DueDate = FBFunctions.CalculateBusinessDaysFromInputDate(Now, CInt(rs.DueDays))
                                        DueDate = DateAdd("h", CDbl(rs.DueHours), DueDate)
                                        ' Hours are added after the business days are counted, so
                                        ' the result can land on a weekend. Adding two days then
                                        ' moves Saturday to Monday and Sunday to Tuesday.
                                        If DueDate.DayOfWeek = DayOfWeek.Saturday OrElse DueDate.DayOfWeek = DayOfWeek.Sunday Then DueDate = DueDate.AddDays(2)
                                    Else
                                        ' Calendar counting adds the days first and then the
                                        ' hours. DueDays 2 and DueHours 4 from Monday 09:00 give
                                        ' Wednesday 13:00.
                                        DueDate = DateAdd("h", CDbl(rs.DueHours), DateAdd("d", CDbl(rs.DueDays), Now))
                                    End If
                                Else
                                    ' Set date way before now
                                    DueDate = "1990/01/01"
                                End If
                            End If

                            ' ****************************************************************
                            ' If Not First Run Through Loop Then
                            '	Increment Number Processed
                            '	Save Object
                            '	Determine Next Sibling Number
                            '	If Not 1st item in Sibling Group Then
                            '	Skip Routing Slip & Processing
                            '	End If
                            ' ****************************************************************
                            If ToStep = 0 Then
                                ' Normal routing (ToStep = 0) counts each pass through this step
                                ' and saves the count at once. Explicit jumps are never counted
                                ' and are never skipped by the percent rule.
                                rs.NumProcessed += 1
                                SaveObjectItem(rs)

                                ' ****************************************************************
                                ' Determine next siblingnumber and skip step if necessary
                                ' ****************************************************************
                                StepPercent = rs.StepPercent
                                ' The divisor is recalculated from the freshly incremented count,
                                ' using the same rule as for the incoming step.
                                NumProcessed = rs.NumProcessed
                                If StepPercent = 0 Then
                                    StepPercent = NumProcessed - 1
                                Else
                                    StepPercent = 100 \ StepPercent
                                End If

                                ' The step is entered only when the count is a multiple of the
                                ' divisor. With StepPercent 25 the divisor is 4, so passes 4, 8,
                                ' 12 enter the step and all other passes set SkipStep. With
                                ' percent 0 and count 3, the divisor is 2, and 3 Mod 2 = 1 skips
                                ' the step.
                                If Not NumProcessed Mod StepPercent = 0 Then
                                    SkipStep = True
                                End If

                                ' Skip the step when its route direction excludes the current direction
                                If Not SkipStep Then
                                    ' A ForwardOnly step is skipped on backward moves and a
                                    ' BackwardOnly step on forward moves. This check runs only
                                    ' when the percent rule has not already skipped the step.
                                    If ((rs.RouteDirection = FBEnumerations.RouteDirection.ForwardOnly AndAlso Direction = FBEnumerations.RoutedItemDirection.Backward) OrElse (rs.RouteDirection = FBEnumerations.RouteDirection.BackwardOnly AndAlso Direction = FBEnumerations.RoutedItemDirection.Forward)) Then
                                        SkipStep = True
                                    End If
                                End If
                            End If

                            ' ****************************************************************
                            ' Fire BeforeStep Event
                            ' ****************************************************************

                            If Not SkipStep Then
                                ' Skipped steps bypass the BeforeStep event and the pre-step
                                ' rules, but they still go through comment syncing and RouteObject
                                ' further down.
                                userList = rs.UserList

                                Try
                                    ' Handlers receive the current step, user list, comment and
                                    ' skip flag, and any of these can change. The values they
                                    ' return are read back right after the event.
                                    oWFArgs = New JalneVan.FBEventArgs.WorkflowEventArgs

                                    ' ****************************************************************
                                    ' Populate Arguments 
                                    ' ****************************************************************
                                    oWFArgs.IsLocal = m_DataObject.Local
                                    oWFArgs.Cancel = False
                                    oWFArgs.ByUser = Me.LoggedInUser
                                    oWFArgs.Direction = Direction
                                    oWFArgs.Document = MyContext.Document
                                    oWFArgs.File = MyContext.File
                                    oWFArgs.Message = String.Empty
                                    oWFArgs.Comment = TempComment
                                    oWFArgs.RoutedItem = MyContext.RoutedItem
                                    oWFArgs.RouteStep = rs
                                    oWFArgs.UserList = userList
                                    oWFArgs.SkipStep = SkipStep

                                    ' ****************************************************************
                                    ' Raise Event
                                    ' ****************************************************************
                                    RaiseEvent FBEvent_Workflow_Before_Step(Me, oWFArgs)

                                    ' A handler that sets Cancel stops routing. Its message goes
                                    ' back through the ByRef Message and is also stored in the
                                    ' routed item's Tag, and the function returns -1.
                                    If oWFArgs.Cancel Then
                                        RouteMainLoop = -1
                                        Message = oWFArgs.Message
                                        MyContext.RoutedItem.Tag = Message
                                        Exit Function
                                    End If
                                Catch ex As Exception
                                    ' Any failure inside the event handlers is wrapped in an
                                    ' FBException with the could-not-route code.
                                    SkipStep = True
                                    Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
                                End Try

                                ' The handlers' user list, comment and skip flag replace the local
                                ' values. This is how subscribers can change the recipients or
                                ' skip a step.
                                userList = oWFArgs.UserList
                                TempComment = oWFArgs.Comment
                                ' The task id comes from the incoming item's CompletedStepTaskID.
                                ' It travels with the stream through the PATH_TASK property below.
                                TempTaskComment = MyContext.RoutedItem.CompletedStepTaskID
                                SkipStep = oWFArgs.SkipStep

                                ' The user list edited by the handlers is written back to the step
                                ' object, so RouteObject and the email code both see the changed
                                ' recipients.
                                rs.UserList = userList

                                ' ****************************************************************
                                ' Update Variables for Potentially New Step
                                ' ****************************************************************
                                If rs IsNot Nothing Then

                                    ' ****************************************************************
                                    ' Retrieve RoutingRules For This Step
                                    ' ****************************************************************
                                    Dim routingRuleCollection As New List(Of Rule)
                                    ' Rules are fetched for the step being entered. If a step has
                                    ' no rules, both rule phases are skipped without error.
                                    routingRuleCollection = GetStepRoutingRules(rs)

                                    ' ****************************************************************
                                    ' Make Sure There is At Least One Rule
                                    ' ****************************************************************
                                    If Not routingRuleCollection Is Nothing AndAlso routingRuleCollection.Count > 0 Then
                                        ' The context now points at the new step, so the rules and
                                        ' the step-specific comment lookup below see rs rather
                                        ' than the incoming step.
                                        MyContext.RouteStep = rs

                                        ' ****************************************************************
                                        ' Execute Rule Loop
                                        ' ****************************************************************
                                        routingRuleCollection.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                                        ' Rules run in ascending Order. Only rules marked
                                        ' OnPreStep run in this pass; the others wait for the
                                        ' on-enter pass after routing.
                                        For Each myRule As Rule In routingRuleCollection


                                            ' ****************************************************************
                                            ' Execute Rules That Run Before The Step
                                            ' ****************************************************************
                                            If myRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep Then
                                                ' *******************************************************
                                                ' Populate Context
                                                ' *******************************************************
                                                myRule.Context = MyContext
                                                ' Each DebugAction in the rule is hooked to
                                                ' FireDebugEvent before the rule runs, so its debug
                                                ' output reaches this object's listeners.
                                                For Each item As Action In myRule.Actions
                                                    If TypeOf item Is JalneVan.Actions.DebugAction Then
                                                        Dim debugAction As JalneVan.Actions.DebugAction = DirectCast(item, JalneVan.Actions.DebugAction)
                                                        AddHandler debugAction.FB_ProcessDebugEvent, AddressOf FireDebugEvent
                                                    End If
                                                Next

                                                ' *******************************************************
                                                ' Populate RoutedItemDirection
                                                ' *******************************************************
                                                myRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep

                                                ' ****************************************************************
                                                ' Process Current Rule
                                                ' ****************************************************************
                                                RuleResult = myRule.Process()

                                                ' ****************************************************************
                                                ' If StopRules or StopStep Was Returned Then
                                                '	If StopStep Then
                                                '  Hold Routing
                                                ' ****************************************************************
                                                If RuleResult = FBEnumerations.RoutingRuleResult.StopRules Or RuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
                                                    ' StopRules ends this pass of rules only. StopStep
                                                    ' also ends routing for this call, just below.
                                                    Exit For
                                                End If
                                            End If 'OnPreStep

                                        Next
                                        ' StopStep from a pre-step rule leaves before RouteObject
                                        ' runs, so no new items are created. The function returns
                                        ' -1, the value still held in RouteMainLoop.
                                        If RuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
                                            '
                                            ' Don't Process Any Multicasts
                                            '
                                            Exit Function
                                        End If
                                    End If
                                End If

                                ' ****************************************************************
                                ' Re-Populate Variables from Routing Step
                                ' ****************************************************************

                                RouteStepID = rs.RouteStepID
                                ' The step is read again because pre-step rules or handlers may
                                ' have changed its fields or user list.
                                RouteID = rs.RouteID
                                StepNumber = rs.StepNumber
                                StepType = rs.StepType
                                VotePercent = rs.VotePercent
                                UpdateFieldNumber = rs.UpdateFieldNumber
                                UpdateFieldValue = rs.UpdateFieldValue
                                userList = rs.UserList
                            End If 'Skip

                            ' ****************************************************************
                            ' Retrieve Step Specific Comment If It Exists
                            ' ****************************************************************
                            MyContext.RoutePath.ExtendedProperties.Fill()
                            ' A one-time comment stored under the step's ID replaces the comment.
                            ' Line breaks and trailing semicolons are removed, and the property is
                            ' deleted so it applies only once. The lookup uses
                            ' MyContext.RouteStep, which is rs only when the step had rules.
                            Dim ep As ExtendedProperty = MyContext.RoutePath.ExtendedProperties.FindExtendedProperty(CStr(MyContext.RouteStep.ID))


                            If Not ep Is Nothing Then
                                TempComment = ep.PropertyValue.Replace(vbCrLf, String.Empty)
                                TempComment = TempComment.TrimEnd(";"c)
                                ep.Delete()
                            End If

                            ' ****************************************************************
                            ' Retrieve Step Comments If It Exists - Streamguid Synchronization
                            ' ****************************************************************
                            Dim ComParentComment As String = String.Empty
                            ' Comments are shared between the items of one stream through a
                            ' PATH_COMMENT property keyed by the routed item's StreamGUID.
                            Dim CommentEP As ExtendedProperty = MyContext.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & MyContext.RoutedItem.StreamGUID)

                            If CommentEP Is Nothing Then
                                CommentEP = MyContext.RoutePath.ExtendedProperties.AddNew
                                CommentEP.PropertyKey = "PATH_COMMENT" & MyContext.RoutedItem.StreamGUID
                                ' Stored values always start with "~", so a property that holds
                                ' only "~" means an empty value. A first pass with comment
                                ' "Approved" stores "~Approved".
                                CommentEP.PropertyValue = "~" & TempComment
                            Else
                                ' The "~" prefix is removed, so ComParentComment is empty when the
                                ' stored value is just "~".
                                ComParentComment = CType(IIf(CommentEP.PropertyValue.StartsWith("~"), CommentEP.PropertyValue.Substring(1), CommentEP.PropertyValue), String)
                            End If

                            ' ****************************************************************
                            ' Retrieve Step TaskID If It Exists - Streamguid Synchronization
                            ' ****************************************************************
                            Dim ComParentTaskID As String = String.Empty
                            ' The task id uses the same StreamGUID scheme under a PATH_TASK key,
                            ' with the same "~" prefix rule.
                            Dim TaskIDEP As ExtendedProperty = MyContext.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_TASK" & MyContext.RoutedItem.StreamGUID)

                            If TaskIDEP Is Nothing Then
                                TaskIDEP = MyContext.RoutePath.ExtendedProperties.AddNew
                                TaskIDEP.PropertyKey = "PATH_TASK" & MyContext.RoutedItem.StreamGUID
                                TaskIDEP.PropertyValue = "~" & TempTaskComment
                            Else
                                ComParentTaskID = CType(IIf(TaskIDEP.PropertyValue.StartsWith("~"), TaskIDEP.PropertyValue.Substring(1), TaskIDEP.PropertyValue), String)
                            End If

                            ' ****************************************************************
                            ' End Step - Remove Comments - Streamguid Synchronization
                            ' ****************************************************************
                            If (rs.UserID <> -999) OrElse (rs.StepType = FBEnumerations.RouteStepType.EndStep) Then
                                ' For a step with an assigned user (UserID other than -999), or
                                ' for an end step, any stored comment and task id replace the
                                ' current ones, and both properties are reset to "~". A stored
                                ' "~Approved" is picked up here as "Approved".
                                If ComParentComment <> String.Empty Then
                                    TempComment = ComParentComment
                                End If
                                If Not CommentEP Is Nothing Then
                                    CommentEP.PropertyValue = "~"
                                End If
                                If ComParentTaskID <> String.Empty Then
                                    TempTaskComment = ComParentTaskID
                                End If
                                If Not TaskIDEP Is Nothing Then
                                    TaskIDEP.PropertyValue = "~"
                                End If
                            Else
                                ' ****************************************************************
                                ' Store Comment - Streamguid Synchronization
                                ' ****************************************************************
                                If ComParentComment = String.Empty Then
                                    ' Any other step stores the current comment only when nothing
                                    ' is stored yet. An earlier comment in the stream is never
                                    ' overwritten by a later one.
                                    CommentEP.PropertyValue = "~" & TempComment
                                End If
                                ' ****************************************************************
                                ' Store TaskID - Streamguid Synchronization
                                ' ****************************************************************
                                If ComParentTaskID = String.Empty Then
                                    TaskIDEP.PropertyValue = "~" & TempTaskComment
                                End If
                            End If
                            ' Writes the added, changed and deleted path properties before
                            ' RouteObject runs.
                            SyncCollection(MyContext.RoutePath.ExtendedProperties, MyContext.RoutePath, FBEnumerations.SyncType.ExtendedProperty)

                            ' ****************************************************************
                            ' Route RoutedObject & Return 1st RoutedItemID
                            ' ****************************************************************
                            If Direction = FBEnumerations.RoutedItemDirection.Backward Then
                                ' Backward routing passes a fixed wait value instead of the step's
                                ' RouteWait setting. TempTaskComment goes through CLng, so it must
                                ' hold numeric text or be empty at this point.
                                strThisItem = RouteObject(RoutedObjectID, RoutedObjectType, m_LoggedInUser.UserID, DueDate, TempComment, CallingRoutedItemID, userList, MyContext.RoutedItem.ID, OriginatorID, 1, -1, OriginalRecipientID, MyContext.Document, MyContext.File, rs, MyContext.RoutedItem.RoutePathID, Direction, MyContext.RoutedItem.StreamGUID, If(TempTaskComment = String.Empty, 0L, CLng(TempTaskComment)), MyContext)
                            Else
                                ' Forward routing passes Wait or DontWait according to the step's
                                ' RouteWait flag. That flag also decides below whether multicast
                                ' items are passed on at once.
                                strThisItem = RouteObject(RoutedObjectID, RoutedObjectType, m_LoggedInUser.UserID, DueDate, TempComment, CallingRoutedItemID, userList, MyContext.RoutedItem.ID, OriginatorID, CType(IIf(rs.RouteWait, FBEnumerations.RouteWaitState.Wait, FBEnumerations.RouteWaitState.DontWait), Long), -1, OriginalRecipientID, MyContext.Document, MyContext.File, rs, MyContext.RoutedItem.RoutePathID, Direction, MyContext.RoutedItem.StreamGUID, If(TempTaskComment = String.Empty, 0L, CLng(TempTaskComment)), MyContext)
                            End If
                            ' RouteObject returns a comma-separated list of ids. The leading comma
                            ' makes the first array entry empty, so the loops below handle every
                            ' id the same way.
                            strThisItem = "," & strThisItem

                            ' ****************************************************************
                            ' Convert result into array of strings
                            ' ****************************************************************
                            array = Split(strThisItem, ",")

                            ' ****************************************************************
                            ' Clean up results.
                            ' ****************************************************************

                            For index1 = 0 To UBound(array)

                                ' ****************************************************************
                                ' Strip spaces
                                ' ****************************************************************
                                array(index1) = Trim(array(index1))

                                ' ****************************************************************
                                ' Only Numeric Values
                                ' ****************************************************************
                                If IsNumeric(array(index1)) And array(index1) <> String.Empty Then
                                    ' Entries are trimmed in place here, which the comparisons
                                    ' further down rely on. strThisItem ends up holding the last
                                    ' numeric entry. For "101, 102" the array is "", "101", "102",
                                    ' and strThisItem becomes "102".
                                    strThisItem = array(index1)

                                    ' ****************************************************************
                                    ' Update Variables
                                    ' ****************************************************************
                                    If ReturnValue = -1 Then
                                        ' ReturnValue takes only the first numeric entry, which is
                                        ' 101 in the example above.
                                        ReturnValue = Convert.ToInt64(array(index1))
                                    End If

                                End If
                            Next

                            ' ****************************************************************
                            ' Loop Through Result
                            ' ****************************************************************
                            For index1 = 0 To UBound(array)


                                ' ****************************************************************
                                ' Validate RoutedItemID
                                ' ****************************************************************

                                If Not Trim(array(index1)) = String.Empty Then
                                    ' ****************************************************************
                                    ' If First Route Step in Multicast, route next object in path
                                    ' ****************************************************************
                                    If Not rs.RouteWait And Direction = FBEnumerations.RoutedItemDirection.Forward Then

                                        ' ****************************************************************
                                        ' If First Route Step in Multicast, route next object in path
                                        ' ****************************************************************
                                        If array(index1) = strThisItem Then
                                            ' In a forward, non-waiting step, only the entry equal
                                            ' to strThisItem moves on at once through RouteNext.
                                            ' That is the last numeric id, 102 in the example.
                                            RouteMainLoop = RouteNext(CLng(array(index1)), Direction, TempComment, 0, Message)

                                            ' ****************************************************************
                                            ' If Not First Route Step in Multicast, set status to pending
                                            ' ****************************************************************
                                        Else
                                            ' Every other new item from the same call is set to
                                            ' Pending and saved, so only one branch of the
                                            ' multicast moves on right away.
                                            Dim pendingItem As RoutedItem = CType(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, CLng(array(index1))), RoutedItem)
                                            pendingItem.RouteWait = FBEnumerations.RouteWaitState.Pending
                                            SaveObjectItem(pendingItem)
                                        End If
                                    End If
                                End If
                            Next

                            ' ****************************************************************
                            ' Populate Rule Context Routed Item
                            ' ****************************************************************
                            If rs IsNot Nothing Then
                                ' On-enter rules run only when a step was entered and RouteObject
                                ' returned at least one id.
                                If Not ReturnValue = -1 Then
                                    ' The first new routed item becomes the rule context's item.
                                    ' Its StreamGUID is copied from the incoming item before the
                                    ' context is switched over.
                                    Dim ri As RoutedItem = CType(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, ReturnValue), RoutedItem)

                                    ' ****************************************************************
                                    ' Retrieve RoutingRules For This Step
                                    ' ****************************************************************
                                    Dim routingRuleCollection As New List(Of Rule)
                                    routingRuleCollection = GetStepRoutingRules(rs)

                                    ' ****************************************************************
                                    ' Make Sure There is At Least One Rule
                                    ' ****************************************************************
                                    If Not routingRuleCollection Is Nothing AndAlso routingRuleCollection.Count > 0 Then
                                        ri.StreamGUID = MyContext.RoutedItem.StreamGUID
                                        ' ****************************************************************
                                        ' Assign Routed Item Object
                                        ' ****************************************************************
                                        MyContext.RoutedItem = ri
                                        ' The rule dictionary entry must be updated together with
                                        ' the property, because rules can read the routed item
                                        ' from either place.
                                        MyContext.Dictionary.Item("RoutedItem") = MyContext.RoutedItem

                                        ' ****************************************************************
                                        ' Assign Route Step Object
                                        ' ****************************************************************
                                        MyContext.RouteStep = rs

                                        ' ****************************************************************
                                        ' Execute Rule Loop
                                        ' ****************************************************************
                                        routingRuleCollection.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                                        ' Both OnEnterStepOnly and OnEnterAndOnLeave rules run
                                        ' here, and each is told that it is running as
                                        ' OnEnterStepOnly.
                                        For Each myRule As Rule In routingRuleCollection

                                            ' ****************************************************************
                                            ' Execute Rules That Run When Step Is Entered
                                            ' ****************************************************************
                                            If myRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly Or myRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave Then
                                                ' *******************************************************
                                                ' Populate Context
                                                ' *******************************************************
                                                myRule.Context = MyContext
                                                For Each item As Action In myRule.Actions
                                                    If TypeOf item Is JalneVan.Actions.DebugAction Then
                                                        Dim debugAction As JalneVan.Actions.DebugAction = DirectCast(item, JalneVan.Actions.DebugAction)
                                                        AddHandler debugAction.FB_ProcessDebugEvent, AddressOf FireDebugEvent
                                                    End If
                                                Next

                                                ' *******************************************************
                                                ' Populate RoutedItemDirection
                                                ' *******************************************************
                                                myRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly

                                                ' ****************************************************************
                                                ' Process Current Rule
                                                ' ****************************************************************
                                                RuleResult = myRule.Process()

                                                ' ****************************************************************
                                                ' If StopRules or StopStep Was Returned Then
                                                '	If StopStep Then
                                                '  Hold Routing
                                                ' ****************************************************************
                                                If RuleResult = FBEnumerations.RoutingRuleResult.StopRules Or RuleResult = FBEnumerations.RoutingRuleResult.StopStep Or RuleResult = FBEnumerations.RoutingRuleResult.WaitForJoin Then
                                                    ' WaitForJoin also ends the rule pass, just like
                                                    ' StopRules and StopStep. Only StopStep leaves the
                                                    ' function.
                                                    Exit For
                                                End If
                                            End If
                                        Next

                                        ' ****************************************************************
                                        ' What happens on StopStep
                                        ' ****************************************************************
                                        If RuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
                                            ' Leaves before any email is sent and before the
                                            ' final-step check. It returns the current
                                            ' RouteMainLoop value, which is the RouteNext result
                                            ' when a multicast item was passed on, and -1
                                            ' otherwise.
                                            Exit Function
                                        End If

                                        ' Records the new item's id in RouteMainLoop. The normal
                                        ' exit still returns ReturnValue.
                                        RouteMainLoop = MyContext.RoutedItem.RoutedItemID
                                    End If ' if routing rules exists
                                End If
                            End If
                            ' ****************************************************************
                            ' Send Email
                            ' ****************************************************************
                            For index1 = 0 To UBound(array)
                                array(index1) = Trim(array(index1))

                                If IsNumeric(array(index1)) And array(index1) <> String.Empty Then
                                    ' Each new routed item gets a notification when the step has
                                    ' NotifyEmail set.
                                    If rs.NotifyEmail Then
                                        Dim ri As RoutedItem = CType(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, Convert.ToInt64(array(index1))), RoutedItem)
                                        If rs.StepType = FBEnumerations.RouteStepType.MultiQueue Then
                                            ' For a MultiQueue step, the same routed item is
                                            ' emailed once per recipient, with its UserID changed
                                            ' in memory before each send.
                                            Dim excludeUsers As String() = rs.UserList.Split(","c)
                                            Dim excludeuser As String
                                            For Each excludeuser In excludeUsers
                                                If Not [String].IsNullOrEmpty(excludeuser) Then
                                                    If excludeuser.StartsWith("G") Then
                                                        ' Entries that start with "G" name a group, and the
                                                        ' number after the "G" is the group id. A
                                                        ' non-numeric remainder throws, and that ends up
                                                        ' wrapped in an FBException.
                                                        Dim groupId As Integer = Convert.ToInt32(excludeuser.Substring(1))
                                                        Dim newgroup As Group = CType(GetObjectItem(FBEnumerations.ObjectType.Group, groupId), Group)
                                                        newgroup.Users.Fill()
                                                        For Each newuser As User In newgroup.Users
                                                            ' Group members who are also listed directly are
                                                            ' skipped here, because their own entry sends them
                                                            ' an email. For "G5,12", the members of group 5
                                                            ' other than user 12 get emails here and user 12
                                                            ' gets one from the direct entry.
                                                            If Not Enumerable.Contains(excludeUsers, newuser.UserID.ToString()) Then
                                                                ri.UserID = newuser.UserID
                                                                SendRouteEmail(ri)
                                                            End If
                                                        Next

                                                    Else
                                                        ' Any entry without the "G" prefix must be a numeric
                                                        ' user id.
                                                        ri.UserID = Convert.ToInt32(excludeuser)
                                                        SendRouteEmail(ri)
                                                    End If
                                                End If
                                            Next
                                        Else

                                            ' Other step types send a single email to the routed
                                            ' item as RouteObject created it.
                                            SendRouteEmail(ri)

                                        End If
                                    End If
                                End If
                            Next

                            ' Ends the step search after one step has been handled.
                            Exit For
                        Next

                        ' Puts the steps back in ascending order, so the last entry is the highest
                        ' step number for the final-step test and for the close-out block.
                        MyContext.Route.RouteSteps.Sort("StepNumber")

                        ' ****************************************************************
                        ' This is the final step
                        ' ****************************************************************
                        If MyContext.RoutedItem.StepNumber = MyContext.Route.RouteSteps(MyContext.Route.RouteSteps.Count - 1).StepNumber Then
                            ' ****************************************************************
                            ' If There Is A Calling Item Then
                            '	Route to Calling Item
                            ' Else 
                            '	Mark Current Item As Done
                            ' End If
                            ' ****************************************************************
                            If CallingRoutedItemID <> 0 AndAlso CType(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, CallingRoutedItemID), RoutedItem).Status = FBEnumerations.RoutedItemStatus.WaitingOnChildRoute Then
                                ' The last step of a child route returns control to the calling
                                ' item, but only while that item is still WaitingOnChildRoute.
                                RouteMainLoop = RouteNext(CallingRoutedItemID, Direction, TempComment, 0, Message)
                            Else
                                MyContext.RoutedItem.Direction = Direction
                                ' With no waiting caller, the item is flagged as final and saved
                                ' with the fixed 1990/01/01 process date.
                                MyContext.RoutedItem.FinalStep = True
                                MyContext.RoutedItem.ProcessDate = Date.Parse("1990/01/01")
                                SaveObjectItem(MyContext.RoutedItem)
                            End If

                            MyContext.GoToStepNumber = -999

                            ' Only the Exit Function paths would return this value; the normal
                            ' exit returns ReturnValue.
                            RouteMainLoop = MyContext.RoutedItem.RoutedItemID
                        End If
                    Else
                    End If
                End If
            End If


            ' ****************************************************************
            ' Mark Routed Item And Calling Item As Inactive/Done
            ' ****************************************************************
            If RouteWaitState <> FBEnumerations.RouteWaitState.Wait Then
                ' The original item, held in mytempcontext, is closed as Inactive with a
                ' completion time and the final direction. This happens even though a new item may
                ' now be in MyContext.
                mytempcontext.RoutedItem.Direction = Direction
                mytempcontext.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
                mytempcontext.RoutedItem.Completed = Now
                SaveObjectItem(mytempcontext.RoutedItem)

                If SiblingRoutedItemID = 0 Then
                    SiblingRoutedItemID = -1
                End If

                ' ****************************************************************
                ' If Skipped Step Within The Path then route to next item in path
                ' ****************************************************************
                If mytempcontext.RoutedItem.RouteStepID > 0 Then
                    ' A skipped step on an item at or below the last step in the list (the highest
                    ' step number after the ascending sort) still has to move the route on. It
                    ' does so through the calling item, or else by marking the original item
                    ' final.
                    If Not mytempcontext.RoutedItem.StepNumber > MyContext.Route.RouteSteps(MyContext.Route.RouteSteps.Count - 1).StepNumber _
                        AndAlso SkipStep Then
                        If CallingRoutedItemID <> 0 Then
                            RouteMainLoop = RouteNext(CallingRoutedItemID, Direction, TempComment, 0, Message)
                        Else
                            mytempcontext.RoutedItem.Direction = Direction
                            mytempcontext.RoutedItem.FinalStep = True
                            mytempcontext.RoutedItem.ProcessDate = Date.Parse("1990/01/01")
                            SaveObjectItem(mytempcontext.RoutedItem)
                        End If
                    End If
                End If

                ' After one sibling has moved, every other still-Active item that shares its
                ' SiblingRoutedItemID is deleted, so only the item that just moved stays.
                If mytempcontext.RoutedItem.SiblingRoutedItemID <> 0 Then
                    If mytempcontext.RoutedItem.SiblingRoutedItemID <> 0 Then
                        Dim myri As New RoutedItemCollection
                        WireCollection(myri)
                        myri.Filter.Status = FBEnumerations.RoutedItemStatus.Active
                        myri.Filter.SiblingRoutedItemID = mytempcontext.RoutedItem.SiblingRoutedItemID
                        myri.Fill()
                        For Each ri As RoutedItem In myri
                            If Not ri.RoutedItemID = mytempcontext.RoutedItem.RoutedItemID Then
                                ri.Delete()
                            End If
                        Next
                    End If
                End If
            Else
                ' An item that waits is not closed. It is set to Pending with the new direction
                ' and stays active until something routes it again.
                mytempcontext.RoutedItem.Direction = Direction
                mytempcontext.RoutedItem.RouteWait = FBEnumerations.RouteWaitState.Pending
                SaveObjectItem(mytempcontext.RoutedItem)
            End If
            ' ****************************************************************
            ' Error Handling
            ' ****************************************************************
        Catch nonlog As NonLoggableException
            ' NonLoggableException passes through unchanged, so it is not wrapped or logged as an
            ' FBException.
            Throw
        Catch ex As Exception
            ' Every other failure, including exceptions raised by rules, RouteObject or RouteNext,
            ' becomes an FBException with the could-not-route code.
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)

        Finally
            ' Runs on every exit, including the -2 return, the cancel path and the StopStep paths.
            If m_DataObject.IsOpen Then
                m_DataObject.CloseConnection()
            End If
        End Try

        ' The first numeric id from RouteObject, or -1 when no step was entered or RouteObject
        ' returned no numeric id.
        Return ReturnValue
    End Function

#End Region
End Class
End Namespace
