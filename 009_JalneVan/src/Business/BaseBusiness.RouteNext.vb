' Advances a workflow routed item past its current route step and creates the tasks for the step
' it moves to. The item can go three ways: to a remote workflow object, to RouteController for
' special route types, or through local routing. Local routing loads the step, route, project and
' routed file, document or box, tallies multi-vote steps, and runs leave rules and the after-step
' event. It then picks the next step by sort order, counters and field criteria, runs the
' before-step event and pre-step rules, applies field updates, calls RouteObject, and runs enter
' rules, e-mails and child route starts. Non-waiting steps, child routes and finished child routes
' call RouteNext again, so one call can walk several steps. Changes are saved through
' SaveObjectItem as they happen, and the connection is closed at the end only if this call opened
' it.
Imports JalneVan.Core

Namespace Business
Partial Public MustInherit Class BaseBusiness
	Implements IDisposable
	Implements ILog

#Region " Alerts Business "

#Region " Public Methods "

	''' <summary>
	''' Returns -2 when the item is no longer Active or WaitingOnChildRoute or its file, document or
	''' box is deleted. Returns -1 when a workflow event is cancelled, with Message holding the
	''' handler's text. Returns the current lngID when rules stop the step or a vote is undecided;
	''' that is -1 unless a nested RouteNext already set it. Otherwise returns the ID of the first
	''' routed item created here, or -1 if none was. ToStep 0 means the next eligible step, and a
	''' nonzero ToStep jumps to that step number. Direction and Comment can be replaced by votes,
	''' rules and handlers.
	''' </summary>
	Public Function RouteNext(
	 ByVal RoutedItem As RoutedItem,
	 ByVal Direction As FBEnumerations.RoutedItemDirection,
	 ByVal Comment As String,
	 ByVal ToStep As Long,
	 ByRef Message As String) As Long
		CheckLoggedIn()
		' A non-local data object sends the routing to the remote workflow when there is no entry
		' assembly or when the entry assembly is neither of the two named hosts. The routed item
		' is saved first because only its ID is passed on. Inside the named hosts the code falls
		' through and routes locally against the same data object.
		If Not Me.m_DataObject.Local Then
			If System.Reflection.Assembly.GetEntryAssembly() Is Nothing OrElse (Not System.Reflection.Assembly.GetEntryAssembly().FullName.Contains("JalneVanEnterpriseService") AndAlso Not System.Reflection.Assembly.GetEntryAssembly().FullName.Contains("FBClientTest")) Then
				'added 5/19/2011 we need to save the routed item when this is called from the client
				Me.SaveObjectItem(RoutedItem)

				' The remote RouteNext result is returned directly, with Message filled by
				' reference; nothing below runs on this path.
				Dim IRBusinessClient As Data.IRemoteWorkflow
				IRBusinessClient = CType(Me.m_DataObject, Data.IRemoteWorkflow)
				Return IRBusinessClient.RouteNext(RoutedItem.ID, Direction, Comment, ToStep, Message)
			End If
		End If

		Dim objException As FBException
		Dim objRouteStep As RouteStep
		Dim intNumberRoutedItems As Integer
		Dim objRoute As Route
		Dim objProject As Project
		Dim objFile As File
		Dim objDocument As Document
		Dim objBox As Box
		Dim objField As Field
		Dim objUser As User
		Dim objRoutePath As RoutePath
		Dim objRoutedItem As RoutedItem

		objException = Nothing
		objRouteStep = Nothing
		intNumberRoutedItems = 0
		objRoute = Nothing
		objProject = Nothing
		objFile = Nothing
		objDocument = Nothing
		objBox = Nothing
		objField = Nothing
		objUser = Nothing
		objRoutePath = Nothing
		' objRoutedItem refers to the caller's object, so the Direction, Status, Tag and Comment
		' changes made below are visible to the caller as well as saved.
		objRoutedItem = RoutedItem

		Dim lngID As Long
		Dim intX As Integer
		Dim blnResult As Boolean 'general use var
		Dim strResult As String 'general use var
		Dim strRoutedItemIDs() As String
		Dim arrTemp() As String
		Dim strTemp As String
		Dim strNextRouteStepTaskID As String
		Dim blnDontRoute As Boolean
		Dim blnMatch As Boolean
		Dim intResult As Integer
		Dim intFound As Integer
		Dim strRouteComment As String
		Dim intX2 As Integer
		Dim dtRouteDueDate As Date
		Dim objRouteSortCollection As RoutedItemCollection
		Dim fltStepPercent As Single
		Dim lngNumProcessed As Long
		Dim fltActual As Single
		Dim lngRouteID As Long
		Dim lngStepNumber As Long
		Dim lngStepType As Long
		Dim fltVotePercent As Single
		Dim intUpdateFieldNumber As Integer
		Dim strUpdateFieldValue As String
		Dim strUserList As String
		Dim lngNextRouteID As Long
		Dim objRoutedItemNew As RoutedItem
		Dim lngTempParentRoutedItemID As Long
		Dim lngTempOriginatorID As Long
		Dim lngTempRoutedObjectID As Long
		Dim enumTempRoutedObjectType As FBEnumerations.ObjectType
		Dim lngTempRouteStepID As Long
		Dim lngTempCallingRoutedItemID As Long
		Dim lngTempSiblingRoutedItemID As Long
		Dim enumTempRouteWait As FBEnumerations.RouteWaitState
		Dim lngTempByUserID As Long
		Dim lngTempRoutedItemID As Long
		Dim lngTempUserID As Long

		Dim lngTempAssignedItemID As Long
		Dim objAssignedItem As RoutedItem

		Dim objDebugAction As JalneVan.Actions.DebugAction

		Dim objWorkflowEventArgs As FBEventArgs.WorkflowEventArgs

		Dim intValueType As FBEnumerations.FieldType
		Dim blnOpened As Boolean

		Dim enumLeaveRuleResult As FBEnumerations.RoutingRuleResult
		Dim enumPreStepRuleResult As FBEnumerations.RoutingRuleResult
		Dim enumEnterRuleResult As FBEnumerations.RoutingRuleResult

		' The sort collection is reused by the multi-vote tally to read the sibling items of the
		' step. The route path supplies the extended properties that hold each step's vote log and
		' the PATH_COMMENT and PATH_TASK values.
		objRouteSortCollection = New RoutedItemCollection
		Me.WireCollection(objRouteSortCollection)
		objRoutePath = Me.GetObjectItem(FBEnumerations.ObjectType.RoutePath, objRoutedItem.RoutePathID)

		' -1 stays the final return value unless RouteObject hands back at least one numeric
		' routed item ID in the step search below.
		lngTempAssignedItemID = -1

		' blnOpened records whether this call opened the connection, so only the opener closes it.
		' A nested RouteNext running on an already open connection leaves it open for its caller.
		blnOpened = False
		If Me.m_DataObject.IsOpen = False Then
			blnOpened = Me.m_DataObject.OpenConnection
		End If

		Try

			lngID = -1
			intResult = -1

			blnDontRoute = False


			' strRouteComment is the name substituted for the $$BYUSER$$ and $$USER$$ tokens: the
			' display name, or the login name when the display name is empty.
			If Me.m_LoggedInUser.DisplayName.Length = 0 Then
				strRouteComment = Me.m_LoggedInUser.Name
			Else
				strRouteComment = Me.m_LoggedInUser.DisplayName
			End If

			blnResult = True

			If blnResult Then
				blnResult = True
				' A positive RouteStepID means the item sits on a defined route step. Otherwise it
				' is a loose task, and only the project of its related file is loaded.
				If objRoutedItem.RouteStepID > 0 Then
					' Load failures for the step or route are not thrown here. They clear
					' blnResult and keep the exception, which is raised near the end as
					' RouteNext_Data_Error.
					Try
						objRouteStep = Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, objRoutedItem.RouteStepID)
					Catch ex As FBException
						blnResult = False
						objException = ex
					Catch ex As Exception
						blnResult = False
						objException = New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
					End Try
					If blnResult Then
						blnResult = True

						Try
							objRoute = Me.GetObjectItem(FBEnumerations.ObjectType.Route, objRouteStep.RouteID)

							' The licence check comes before the route type test, so routes handed
							' to RouteController pass through it as well.
							CheckWorkflowLicence(objRoute)

							' Route types other than Regular and AdHoc are handed to
							' RouteController with a context that carries only the routed item,
							' and its result is returned as is. The outer Finally still closes a
							' connection opened by this call.
							If objRoute.RouteType <> FBEnumerations.RouteType.Regular AndAlso objRoute.RouteType <> FBEnumerations.RouteType.AdHoc Then
								Dim routeCtx As New RoutingRuleContext()
								routeCtx.RoutedItem = RoutedItem
								Return RouteController(routeCtx, Direction, Comment, ToStep, Message)
							End If


						Catch ex As NonLoggableException
							blnResult = False
						Catch ex As FBException
							blnResult = False
							objException = ex
						Catch ex As Exception
							blnResult = False
							objException = New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
						End Try

						If blnResult Then
							' The route is added to the project's Routes, and the rest of the
							' method reads it as objProject.Routes(0). Its steps and the project's
							' fields are filled here for the step search and the field criteria
							' below.
							objProject = Me.GetObjectItem(FBEnumerations.ObjectType.Project, objRoute.ProjectID)
							Me.WireObject(objProject)
							objProject.Routes.Add(objRoute)

							objProject.Routes(0).RouteSteps.Fill()
							For Each objStep As RouteStep In objProject.Routes(0).RouteSteps
								If objStep.StepNumber = 0 Then
								Else
									intNumberRoutedItems = intNumberRoutedItems + 1
								End If
							Next
							objProject.Fields.Fill()
						End If
					End If

				Else
					' Loose tasks still need the workflow licence. They take their project from
					' the file named by RelFileID.
					If Not LicenseWorkFlow Then
						Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("License does not allow Workflow"), Me)
					End If
					Dim objRelFile As File
					Dim intProjectID As Integer
					objRelFile = Me.GetObjectItem(FBEnumerations.ObjectType.File, objRoutedItem.RelFileID)
					intProjectID = CInt(objRelFile.ProjectID)
					objProject = Me.GetObjectItem(FBEnumerations.ObjectType.Project, intProjectID)
				End If
			End If

			' The routed object is loaded by type, and a load failure is thrown at once as
			' Workflow_Error_Could_Not_Route instead of being deferred like the step load. Any
			' other object type leaves objFile, objDocument and objBox as Nothing.
			Select Case objRoutedItem.RoutedObjectType
				Case FBEnumerations.ObjectType.File
					Try
						objFile = Me.GetObjectItem(FBEnumerations.ObjectType.File, objRoutedItem.RoutedObjectID)
					Catch ex As Exception
						Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
					End Try
				Case FBEnumerations.ObjectType.Document
					Try
						If objRoutedItem.RoutedObjectID = 0 Then
							objDocument = Me.GetObjectItem(FBEnumerations.ObjectType.Document, -100)
							If objDocument.FileID = 0 Then
								objFile = Me.GetObjectItem(FBEnumerations.ObjectType.File, -100)
							End If
						Else
							objDocument = Me.GetObjectItem(FBEnumerations.ObjectType.Document, objRoutedItem.RoutedObjectID)
							' A document's file is loaded when the document belongs to a file, or
							' when it is a deleted document whose ID is 0.
							If objDocument.FileID <> 0 Or (objDocument.ID = 0 And objDocument.Status = FBEnumerations.DocumentStatus.Deleted) Then
								objFile = Me.GetObjectItem(FBEnumerations.ObjectType.File, objDocument.FileID)
							End If
						End If
					Catch ex As Exception
						Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
					End Try
				Case FBEnumerations.ObjectType.Box
					Try
						objBox = Me.GetObjectItem(FBEnumerations.ObjectType.Box, objRoutedItem.RoutedObjectID)
					Catch ex As Exception
						Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
					End Try
			End Select

			' allow the code to still run even if routeditem status is at waiting on child 
			' route because we will need to continue processing until all tasks in the parent route 
			' step are done.
			If objRoutedItem.Status <> FBEnumerations.RoutedItemStatus.Active And objRoutedItem.Status <> FBEnumerations.RoutedItemStatus.WaitingOnChildRoute Then
				' Each early exit closes the connection itself when this call opened it.
				If blnOpened Then
					Me.m_DataObject.CloseConnection()
				End If
				Return -2
			End If

			' A deleted target ends the call with -2, but a deleted document with ID 0 is let
			' through. lngTempRoutedItemID takes the file ID for a document in a file and 0 for a
			' box. A nonzero value is what later enables field criteria and field updates.
			Select Case objRoutedItem.RoutedObjectType
				Case FBEnumerations.ObjectType.File
					If objFile IsNot Nothing AndAlso objFile.Status = FBEnumerations.FileStatus.Deleted Then
						If blnOpened Then
							Me.m_DataObject.CloseConnection()
						End If
						Return -2
					End If
				Case FBEnumerations.ObjectType.Document
					If objDocument.Status = FBEnumerations.DocumentStatus.Deleted Then
						If objDocument.ID <> 0 Then
							If blnOpened Then
								Me.m_DataObject.CloseConnection()
							End If
							Return -2
						End If
					End If
					If objFile IsNot Nothing Then
						lngTempRoutedItemID = objFile.FileID
					End If
				Case FBEnumerations.ObjectType.Box
					If objBox.Status = FBEnumerations.BoxStatus.Deleted Then
						If blnOpened Then
							Me.m_DataObject.CloseConnection()
						End If
						Return -2
					End If
					lngTempRoutedItemID = 0
			End Select

			'dont process spawning tasks
			If blnResult And objRoutedItem.RouteStepID > 0 Then
				' Multi-vote steps tally votes here unless Tag holds ARR_Leave_Mutex, which is set
				' while this item's leave rules run. That stops a RouteNext issued from a rule
				' from voting twice. The voter's line is appended to the route path property keyed
				' by the step ID, in the form name, time in brackets, comment, semicolon and
				' newline. This builds the vote log that later becomes the next task's comment.
				If objRouteStep.StepType = FBEnumerations.RouteStepType.MultiVote AndAlso (objRoutedItem.Tag Is Nothing OrElse (TypeOf objRoutedItem.Tag Is String AndAlso objRoutedItem.Tag <> "ARR_Leave_Mutex")) Then
					objRouteSortCollection.Filter.SiblingRoutedItemID = objRoutedItem.SiblingRoutedItemID
					objRoutePath.ExtendedProperties.Fill()
					Dim objEnd As ExtendedProperty = objRoutePath.ExtendedProperties.FindExtendedProperty(objRouteStep.ID)
					If objEnd Is Nothing Then
						objEnd = objRoutePath.ExtendedProperties.AddNew
					End If
					objEnd.PropertyKey = objRouteStep.ID
					objEnd.PropertyValue = objEnd.PropertyValue & Me.LoggedInUser.DisplayName & ": (" & Now & ") " & Comment & ";" & vbNewLine
					Me.SaveObjectItem(objEnd)
					objRouteSortCollection.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
					objRouteSortCollection.Filter.ProjectID = objProject.ProjectID
					objRouteSortCollection.Fill()

					blnResult = True
					Dim bln As Boolean = True
					Dim index As Integer = 0
					' bln stays True only when no other item in the sibling set is still Active,
					' that is, when this item is the last voter.
					For Each coll As RoutedItem In objRouteSortCollection
						If coll.RoutedItemID <> objRoutedItem.RoutedItemID And coll.Status = FBEnumerations.RoutedItemStatus.Active Then
							bln = False
						End If
					Next

					' For the last voter, the decision is the share of forward votes among all
					' sibling items with a nonzero step number, including this item's just-saved
					' direction. For example, 3 forward and 1 backward give 3 / 4 * 100 = 75,
					' which meets a VotePercent of 60 and routes Forward. A 2 and 2 split gives 50
					' and routes Backward.
					If bln Then
						Dim yes As Integer = 0
						Dim no As Integer = 0

						objRoutedItem.Direction = Direction
						Me.SaveObjectItem(objRoutedItem)

						objRouteSortCollection.Filter.SiblingRoutedItemID = objRoutedItem.SiblingRoutedItemID
						objRouteSortCollection.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
						objRouteSortCollection.Filter.ProjectID = objProject.ProjectID
						objRouteSortCollection.Fill()

						For Each coll As RoutedItem In objRouteSortCollection
							If coll.StepNumber <> 0 Then
								If coll.Direction = FBEnumerations.RoutedItemDirection.Backward Then
									no = no + 1
								Else
									yes = yes + 1
								End If
							End If
						Next

						' When no sibling has a nonzero step number, the tally is empty. This
						' voter's own direction then counts as the only vote, so the division
						' below is never by zero.
						If yes + no = 0 Then
							If Direction = FBEnumerations.RoutedItemDirection.Backward Then
								no = 1
							Else
								yes = 1
							End If
						End If

						If yes / (yes + no) * 100 >= objRouteStep.VotePercent Then
							Direction = FBEnumerations.RoutedItemDirection.Forward
						Else
							Direction = FBEnumerations.RoutedItemDirection.Backward
						End If
						objRoutedItem.Direction = Direction
					Else
						' Other voters are still active. With VoteWaitForAll off, the vote may be
						' decided early. With it on, this vote is stored, the item is closed and
						' lngID is returned, leaving the decision to the last voter.
						If objRouteStep.VoteWaitForAll = False Then
							Dim yes As Integer = 0
							Dim no As Integer = 0

							objRoutedItem.Direction = Direction
							Me.SaveObjectItem(objRoutedItem)

							'only get voting routed items, not yet routed items.
							objRouteSortCollection.Filter.SiblingRoutedItemID = objRoutedItem.SiblingRoutedItemID
							objRouteSortCollection.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
							objRouteSortCollection.Filter.ProjectID = objProject.ProjectID
							objRouteSortCollection.Fill()

							' Inactive siblings with a step number are counted by their saved
							' direction, and this item is counted by the Direction passed in. Both
							' counts are then divided by the whole collection, including voters
							' still active.
							For Each objRoutedItem1 As RoutedItem In objRouteSortCollection
								'validate if voting tasks were actually assigned to the step.
								If objRoutedItem1.StepNumber <> 0 And objRoutedItem1.Status = FBEnumerations.RoutedItemStatus.Inactive Then
									If objRoutedItem1.Direction = FBEnumerations.RoutedItemDirection.Backward Then
										no = no + 1
									Else
										yes = yes + 1
									End If
								End If

								If objRoutedItem.ID = objRoutedItem1.ID Then
									If Direction = FBEnumerations.RoutedItemDirection.Backward Then
										no = no + 1
									Else
										yes = yes + 1
									End If
								End If
							Next

							' Early decision example: 5 siblings and a VotePercent of 60. Three
							' forward votes give 60 and route Forward. Two backward votes give 40,
							' which meets 100 - 60, and route Backward. Either way the remaining
							' active siblings are closed with direction Unknown, so a later
							' RouteNext on them returns -2 at the status check above.
							If yes / objRouteSortCollection.Count * 100 >= objRouteStep.VotePercent Then
								Direction = FBEnumerations.RoutedItemDirection.Forward
								For Each objRoutedItem3 As RoutedItem In objRouteSortCollection
									If objRoutedItem3.Status = FBEnumerations.RoutedItemStatus.Active And objRoutedItem.ID <> objRoutedItem3.ID Then
										objRoutedItem3.Direction = FBEnumerations.RoutedItemDirection.Unknown
										objRoutedItem3.Status = FBEnumerations.RoutedItemStatus.Inactive
										objRoutedItem3.Completed = Now()
										Me.SaveObjectItem(objRoutedItem3)
									End If
								Next
							ElseIf no / objRouteSortCollection.Count * 100 >= (100 - objRouteStep.VotePercent) Then
								Direction = FBEnumerations.RoutedItemDirection.Backward
								For Each objRoutedItem4 As RoutedItem In objRouteSortCollection
									If objRoutedItem4.Status = FBEnumerations.RoutedItemStatus.Active And objRoutedItem.ID <> objRoutedItem4.ID Then
										objRoutedItem4.Direction = FBEnumerations.RoutedItemDirection.Unknown
										objRoutedItem4.Status = FBEnumerations.RoutedItemStatus.Inactive
										objRoutedItem4.Completed = Now()
										Me.SaveObjectItem(objRoutedItem4)
									End If
								Next

							Else
								' With no early decision, the vote is stored, the item is closed
								' and lngID is returned without moving the route.
								objRoutedItem.Direction = Direction
								objRoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
								objRoutedItem.Completed = Now
								Me.SaveObjectItem(objRoutedItem)
								Return lngID
							End If
							objRoutedItem.Direction = Direction
						Else
							objRoutedItem.Direction = Direction
							objRoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
							objRoutedItem.Completed = Now
							Me.SaveObjectItem(objRoutedItem)
							Return lngID
						End If

						' The item's comment becomes the vote log gathered so far for this step.
						objRoutedItem.Comment = objEnd.PropertyValue
					End If

				End If
			End If

			' Leave rules run when the item exits its step. Tag is set to ARR_Leave_Mutex while
			' they run, so a nested RouteNext on this item skips both the vote tally and these
			' rules. The Finally clears Tag even when a rule throws.
			If objRouteStep IsNot Nothing AndAlso objRoutedItem.Tag <> "ARR_Leave_Mutex" Then
				Try
					objRoutedItem.Tag = "ARR_Leave_Mutex"
					' Run all routing rules for the current step.
					Dim rules As New List(Of Rule)()
					rules = GetStepRoutingRules(objRouteStep)
					If rules IsNot Nothing AndAlso rules.Count > 0 Then
						' The context exposes the loaded objects both as properties and through
						' the Dictionary under matching keys. The Dictionary also carries a
						' StopStep value back out of the rules.
						Dim ctx As New RoutingRuleContext
						ctx.Business = Me
						ctx.Dictionary = New Hashtable

						ctx.Document = objDocument
						ctx.File = objFile
						ctx.Project = objProject
						ctx.Route = objRoute
						ctx.RoutedItem = objRoutedItem
						ctx.RouteStep = objRouteStep
						ctx.RoutePath = objRoutePath

						ctx.Dictionary("Business") = Me
						ctx.Dictionary("Document") = objDocument
						ctx.Dictionary("File") = objFile
						ctx.Dictionary("Project") = objProject
						ctx.Dictionary("Route") = objRoute
						ctx.Dictionary("RoutedItem") = objRoutedItem
						ctx.Dictionary("RouteStep") = objRouteStep
						ctx.Dictionary("RoutePath") = objRoutePath

						' Rules run in ascending Order, and each DebugAction is hooked to
						' FireDebugEvent before its rule is processed. StopRules ends the rule
						' loop but lets routing continue. StopStep also ends the whole call,
						' returning lngID.
						rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
						For Each objRule As Rule In rules
							If objRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly OrElse _
								 objRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave Then
								objRule.Context = ctx
								For Each objAction As Action In objRule.Actions
									If TypeOf objAction Is JalneVan.Actions.DebugAction Then
										objDebugAction = objAction
										AddHandler objDebugAction.FB_ProcessDebugEvent, AddressOf FireDebugEvent
									End If
								Next
								' CurrentRunWhen is set to the leave phase, so a rule registered
								' for both enter and leave is processed as a leave rule here.
								objRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
								enumLeaveRuleResult = objRule.Process
								If enumLeaveRuleResult = FBEnumerations.RoutingRuleResult.StopRules OrElse _
								  enumLeaveRuleResult = FBEnumerations.RoutingRuleResult.StopStep OrElse _
								  enumLeaveRuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
									' Skip all other rules, skip rest of the step
									Exit For
								End If
							End If
						Next
						If enumLeaveRuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
							Return lngID
						End If
						' Move, reject and complete actions set the step to route to, as for RouteController.
						If ctx.Dictionary("StopStep") = 1 Then ToStep = ctx.GoToStepNumber
					End If
				Catch exc As Exception
					' Any failure inside the rules, including one from a nested RouteNext, is
					' rethrown as Workflow_Error_Could_Not_Route.
					Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, exc, Me)
				Finally
					objRoutedItem.Tag = Nothing
				End Try
			End If


			If blnResult Then

				Select Case objRoutedItem.RoutedObjectType
					Case FBEnumerations.ObjectType.File
						lngTempRoutedItemID = objFile.FileID
					Case FBEnumerations.ObjectType.Document
						If objFile IsNot Nothing Then
							lngTempRoutedItemID = objFile.FileID
						End If
					Case FBEnumerations.ObjectType.Box
						lngTempRoutedItemID = 0
				End Select

				' These copies feed RouteObject, the child route start item and the loose-task
				' branch. Note that lngTempByUserID takes the OriginatorID, while lngTempUserID
				' takes the item's ByUserID.
				lngTempRoutedObjectID = objRoutedItem.RoutedObjectID
				enumTempRoutedObjectType = objRoutedItem.RoutedObjectType
				lngTempRouteStepID = objRoutedItem.RouteStepID
				lngTempCallingRoutedItemID = objRoutedItem.CallingRoutedItemID
				lngTempSiblingRoutedItemID = objRoutedItem.SiblingRoutedItemID
				lngTempParentRoutedItemID = objRoutedItem.ParentRoutedItemID
				lngTempOriginatorID = objRoutedItem.OriginatorID
				lngTempByUserID = objRoutedItem.OriginatorID
				enumTempRouteWait = objRoutedItem.RouteWait
				lngStepNumber = objRoutedItem.StepNumber
				lngTempUserID = objRoutedItem.ByUserID

				' Items whose comment contains " BYPASSED", in any case, skip the after-step
				' event. Cancel returns -1 with the handler's Message returned and placed in Tag.
				If InStr(UCase(objRoutedItem.Comment & String.Empty), " BYPASSED") = 0 Then
					objWorkflowEventArgs = New FBEventArgs.WorkflowEventArgs
					objWorkflowEventArgs.IsLocal = Me.m_DataObject.Local
					objWorkflowEventArgs.Cancel = False
					objWorkflowEventArgs.ByUser = Me.LoggedInUser
					objWorkflowEventArgs.Direction = Direction
					objWorkflowEventArgs.Document = objDocument
					objWorkflowEventArgs.File = objFile
					objWorkflowEventArgs.Message = String.Empty
					objWorkflowEventArgs.Comment = Comment
					objWorkflowEventArgs.RoutedItem = objRoutedItem
					objWorkflowEventArgs.RouteStep = objRouteStep
					RaiseEvent FBEvent_Workflow_After_Step(Me, objWorkflowEventArgs)
					If objWorkflowEventArgs.Cancel Then
						Message = objWorkflowEventArgs.Message
						objRoutedItem.Tag = Message
						Return -1
					End If
				End If

				' The step's settings are mirrored into locals. lngStepNumber becomes the position
				' the next-step search measures from, and it moves as steps are passed over.
				If objRoutedItem.RouteStepID > 0 Then

					lngRouteID = objRouteStep.RouteID
					lngStepNumber = objRouteStep.StepNumber
					lngStepType = objRouteStep.StepType
					fltVotePercent = objRouteStep.VotePercent
					intUpdateFieldNumber = objRouteStep.UpdateFieldNumber
					strUpdateFieldValue = objRouteStep.UpdateFieldValue
					strUserList = objRouteStep.UserList
					'we need this logic to get the proctab to go from 0% to 100 in backward route steps.

					'If we have a toStep that is less than our current step, set the direction to backward so the percentage works
					If Direction = FBEnumerations.RoutedItemDirection.Backward And ToStep = 0 And objRouteStep.RejectToStep <> 0 Then
						'If we have a reject to step than use it as our toStep
						ToStep = objRouteStep.RejectToStep
					End If
					If ToStep <> 0 Then
						If ToStep < lngStepNumber Then
							Direction = FBEnumerations.RoutedItemDirection.Backward
						Else
							Direction = FBEnumerations.RoutedItemDirection.Forward
						End If
					End If
					lngNumProcessed = objRouteStep.NumProcessed
					fltStepPercent = objRouteStep.StepPercent
					' With StepPercent 25, fltActual is 100 \ 25 = 4, so a NumProcessed of 6 gives
					' 6 Mod 4 = 2 and intResult drops to 0. That holds back the completion field
					' updates below whose value has no leading ~. With StepPercent 0 the divisor
					' is NumProcessed - 1.
					If fltStepPercent = 0 Then
						fltActual = lngNumProcessed - 1
					Else
						fltActual = 100 \ fltStepPercent
					End If
					If (lngNumProcessed Mod fltActual) <> 0 Then
						intResult = 0
					End If


					' The current step's field criterion sets intResult to -1 when it holds and to
					' 0 when it does not. It needs a nonzero field number, a file-backed item and
					' a project field with that number; if several fields share the number, the
					' last one wins.
					If IsNumeric(objRouteStep.FieldNumber) AndAlso objRouteStep.FieldNumber <> 0 AndAlso lngTempRoutedItemID <> 0 Then
						blnResult = False
						For intX = 0 To objProject.Fields.Count - 1
							If objProject.Fields(intX).Number = objRouteStep.FieldNumber Then
								blnResult = True
								intValueType = objProject.Fields(intX).Type
								objField = objProject.Fields(intX)
							End If
						Next
						If blnResult Then
							If intValueType = FBEnumerations.FieldType.Text Or _
								 intValueType = FBEnumerations.FieldType.OptionList Or _
								 intValueType = FBEnumerations.FieldType.ProjectLink Then
								Dim strFieldValue2 As String = String.Empty

								' For a project link field, the compared value is the
								' KeyVisualField of the first file in the linked project whose key
								' field equals this file's field value. It stays empty when no
								' such file exists.
								If intValueType = FBEnumerations.FieldType.ProjectLink Then
									Try
										Dim objProj As Project
										Try
											objProj = Me.GetObjectItem(FBEnumerations.ObjectType.Project, objField.ProjectLinkID)
										Catch ex As System.Exception

											Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)

										End Try
										objProj.Fields.Fill()

										objProj.Files.Filter.Field(objProj.KeyField) = objFile.Field(objField.Number)
										objProj.Files.Fill()
										If objProj.Files.Count > 0 Then
											strFieldValue2 = objProj.Files.Item(0).Field(objProj.KeyVisualField)
										End If
									Catch ex As System.Exception
										Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
									End Try
								Else
									strFieldValue2 = objFile.Field(objRouteStep.FieldNumber)
								End If

								intResult = 0
								' A value containing | is a list, compared after trimming and
								' without case, and only when a file is loaded. A plain list gives
								' -1 when the field equals any entry, and a list starting with ~
								' gives -1 unless the field equals one. $$BYUSER$$ entries are
								' compared as the routing user's name.
								If InStr((objRouteStep.FieldValue & String.Empty), "|") Then
									' token--- field criteria value is a token
									If Microsoft.VisualBasic.Left(objRouteStep.FieldValue & " ", 1) = "~" Then
										intResult = -1
										arrTemp = Split(Microsoft.VisualBasic.Mid(objRouteStep.FieldValue & String.Empty, 2), "|")
										For intX = 0 To UBound(arrTemp)
											If UCase(Trim(arrTemp(intX))) = "$$BYUSER$$" Then
												arrTemp(intX) = strRouteComment
											End If
											If Not objFile Is Nothing Then
												If UCase(Trim(arrTemp(intX))) = UCase(Trim(strFieldValue2)) Then
													intResult = 0
													Exit For
												End If
											End If
										Next intX
									Else
										arrTemp = Split(objRouteStep.FieldValue & String.Empty, "|")
										For intX = 0 To UBound(arrTemp)
											If UCase(Trim(arrTemp(intX))) = "$$BYUSER$$" Then
												arrTemp(intX) = strRouteComment
											End If
											If Not objFile Is Nothing Then
												If UCase(Trim(arrTemp(intX))) = UCase(Trim(strFieldValue2)) Then
													intResult = -1
													Exit For
												End If
											End If
										Next intX
									End If
								Else
									' Without |, a plain value gives -1 on an equal match,
									' ignoring case. The ~ form leaves intResult at 0 whether or
									' not it matches.
									strTemp = Microsoft.VisualBasic.Trim(objRouteStep.FieldValue & String.Empty)
									If Microsoft.VisualBasic.Left(strTemp & " ", 1) = "~" Then
										blnMatch = True
										strTemp = Mid(strTemp, 2)
										If UCase(strTemp) = "$$BYUSER$$" Then
											strTemp = strRouteComment
										End If
										If Not objFile Is Nothing Then
											If UCase(strTemp) = UCase(strFieldValue2) Then
												intResult = 0
											End If
										End If
									Else
										If UCase(strTemp) = "$$BYUSER$$" Then
											strTemp = strRouteComment
										End If
										If Not objFile Is Nothing Then
											If UCase(strTemp) = UCase(strFieldValue2) Then
												intResult = -1
											End If
										End If
									End If
								End If
							ElseIf intValueType = FBEnumerations.FieldType.Number Then
								' A number field holds when its value lies inside the low|high
								' range, bounds included, and an empty or non-numeric bound is
								' ignored. For example, with "10|20" a value of 15 keeps -1, while
								' 25 gives 0 because 20 < 25. Without |, or with a non-numeric
								' field value, intResult stays -1.
								intResult = -1
								If (Not objFile Is Nothing AndAlso IsNumeric(objFile.Field(objRouteStep.FieldNumber))) And Trim(objFile.Field(objRouteStep.FieldNumber)) <> String.Empty Then

									If InStr((objRouteStep.FieldValue & String.Empty), "|") Then
										arrTemp = Split(objRouteStep.FieldValue & String.Empty, "|")
										If UBound(arrTemp) >= 1 Then
											If IsNumeric(arrTemp(0)) And Trim(arrTemp(0)) <> String.Empty Then
												If Convert.ToDecimal(arrTemp(0)) > Convert.ToDecimal(objFile.Field(objRouteStep.FieldNumber)) Then
													intResult = 0
												End If
											End If
											If IsNumeric(arrTemp(1)) And Trim(arrTemp(1)) <> String.Empty Then
												If Convert.ToDecimal(arrTemp(1)) < Convert.ToDecimal(objFile.Field(objRouteStep.FieldNumber)) Then
													intResult = 0
												End If
											End If
										End If
									End If

								End If
							ElseIf intValueType = FBEnumerations.FieldType.DateField Then
								' Date fields use the same inclusive range test, but the value
								' must split into exactly two parts. Either part may be empty to
								' leave that side open.
								intResult = -1
								If (Not objFile Is Nothing AndAlso JalneVan.Extensions.Text.IsDate(objFile.Field(objRouteStep.FieldNumber), Nothing)) And Trim(objFile.Field(objRouteStep.FieldNumber)) <> String.Empty Then
									If InStr((objRouteStep.FieldValue & String.Empty), "|") Then
										arrTemp = Split(objRouteStep.FieldValue & String.Empty, "|")
										If UBound(arrTemp) = 1 Then
											If JalneVan.Extensions.Text.IsDate(arrTemp(0), Nothing) And Trim(arrTemp(0)) <> String.Empty Then
												If CDate(arrTemp(0)) > CDate(objFile.Field(objRouteStep.FieldNumber)) Then
													intResult = 0
												End If
											End If
											If JalneVan.Extensions.Text.IsDate(arrTemp(1), Nothing) And Trim(arrTemp(1)) <> String.Empty Then
												If CDate(arrTemp(1)) < CDate(objFile.Field(objRouteStep.FieldNumber)) Then
													intResult = 0
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If

					If lngStepType = 6 Then	'LOOP
					End If

					' Leaving a step forward with a wait state above zero applies its
					' OnStepCompleted field updates to a file-backed item. An update applies when
					' intResult is nonzero or its value starts with ~. Integer Or Boolean turns
					' the ~ test into -1, so either side makes the condition true.
					If enumTempRouteWait > 0 Then
						If lngStepNumber > 0 _
						   AndAlso Direction = FBEnumerations.RoutedItemDirection.Forward Then

							If lngTempRoutedItemID <> 0 Then
								Dim objRouteStepFieldUpdateCollection As RouteStepFieldUpdateCollection
								Dim blnSetField As Boolean
								objRouteStepFieldUpdateCollection = New RouteStepFieldUpdateCollection
								Me.WireCollection(objRouteStepFieldUpdateCollection)
								objRouteStepFieldUpdateCollection.Filter.RouteStepID = lngTempRouteStepID
								objRouteStepFieldUpdateCollection.Fill()
								blnSetField = False
								For Each objRouteStepFieldUpdate As RouteStepFieldUpdate In objRouteStepFieldUpdateCollection
									strUpdateFieldValue = objRouteStepFieldUpdate.UpdateFieldValue
									If ((intResult Or strUpdateFieldValue.StartsWith("~")) And objRouteStepFieldUpdate.UpdateFieldNumber <> 0) AndAlso objRouteStepFieldUpdate.FieldUpdateCondition = FBEnumerations.RouteStepFieldUpdateCondition.OnStepCompleted Then
										' A leading ~ is dropped and tokens are replaced: $$DATE$$
										' with the current date and time in general format,
										' $$TIME$$ with the long time, and $$USER$$ with the
										' routing user's name. $$ID$$ becomes the routed object ID
										' and $$TYPE$$ the object type's numeric value. The file
										' is saved once, after all updates are applied.
										If Microsoft.VisualBasic.Left(strUpdateFieldValue & " ", 1) = "~" Then
											strUpdateFieldValue = Microsoft.VisualBasic.Mid(strUpdateFieldValue, 2)
										End If
										strUpdateFieldValue = Replace(strUpdateFieldValue, "$$DATE$$", String.Format("{0:G}", DateTime.Now))
										strUpdateFieldValue = Replace(strUpdateFieldValue, "$$TIME$$", String.Format("{0:T}", DateTime.Now))
										strUpdateFieldValue = Replace(strUpdateFieldValue, "$$USER$$", strRouteComment)
										strUpdateFieldValue = Replace(strUpdateFieldValue, "$$ID$$", objRoutedItem.RoutedObjectID)
										strUpdateFieldValue = Replace(strUpdateFieldValue, "$$TYPE$$", objRoutedItem.RoutedObjectType)
										If Not objFile Is Nothing Then
											objFile.Field(objRouteStepFieldUpdate.UpdateFieldNumber) = strUpdateFieldValue
											objFile.DateChanged = Now
											blnSetField = True
										End If
									End If
								Next
								If blnSetField Then
									Me.SaveObjectItem(objFile)
								End If
							End If
						End If
					End If

					' Only an item whose wait state is below 2 searches for a next step. Other
					' items go straight to the closing logic at the end.
					If enumTempRouteWait < 2 Then
						Dim objNextRouteStep As RouteStep
						Dim objRoute1 As Route

						' And binds tighter than Or, so the sort is ascending when moving forward
						' with no target, or when the target is at or after the current step.
						' Otherwise it is descending, made by negating every StepNumber, sorting
						' and negating back. The numbers are restored in memory and not saved.
						If Direction = FBEnumerations.RoutedItemDirection.Forward And ToStep = 0 Or _
							((ToStep <> 0) And ToStep >= lngStepNumber) Then
							objProject.Routes(0).RouteSteps.Sort("StepNumber")
						Else
							For Each objRouteStep1 As RouteStep In objProject.Routes(0).RouteSteps
								objRouteStep1.StepNumber = objRouteStep1.StepNumber * -1
							Next objRouteStep1
							objProject.Routes(0).RouteSteps.Sort("StepNumber")
							For Each objRouteStep1 As RouteStep In objProject.Routes(0).RouteSteps
								objRouteStep1.StepNumber = objRouteStep1.StepNumber * -1
							Next objRouteStep1
						End If
						objNextRouteStep = Nothing
						' Loop through all steps in the route
						' Starting with the next higher step

						objRoute1 = objProject.Routes(0)
						If objRoute1.RouteSteps.Count > 0 Then
							intFound = -1
							' Each pass scans from index intX2 for the target step when ToStep is
							' set, or otherwise for the first step beyond lngStepNumber in the
							' travel direction. For example, moving forward from step 2 over steps
							' 0 to 4, it stops at step 3. A skipped step still updates
							' lngStepNumber, so the next pass starts past it. A pass that finds
							' nothing ends the search.
							For intX2 = 0 To objRoute1.RouteSteps.Count - 1
								blnDontRoute = False
								Dim blnFound As Boolean = False
								Dim objSearchStep As RouteStep
								For intFound = intX2 To objRoute1.RouteSteps.Count - 1
									objSearchStep = objRoute1.RouteSteps(intFound)
									If ToStep <> 0 Then
										If objSearchStep.StepNumber = ToStep Then
											blnFound = True
											intX2 = intFound
											Exit For
										End If
									Else
										If (Direction = FBEnumerations.RoutedItemDirection.Forward And objSearchStep.StepNumber > lngStepNumber) Or (Direction = FBEnumerations.RoutedItemDirection.Backward And objSearchStep.StepNumber < lngStepNumber) Then
											blnFound = True
											intX2 = intFound
											Exit For
										End If
									End If
								Next
								If blnFound = False Then
									Exit For
								End If

								objNextRouteStep = objRoute1.RouteSteps(intX2)

								lngRouteID = objNextRouteStep.RouteID
								lngStepNumber = objNextRouteStep.StepNumber
								lngStepType = objNextRouteStep.StepType
								fltVotePercent = objNextRouteStep.VotePercent
								intUpdateFieldNumber = objNextRouteStep.UpdateFieldNumber
								strUpdateFieldValue = objNextRouteStep.UpdateFieldValue
								strUserList = objNextRouteStep.UserList

								' With a DueField, the due date is read from that file field,
								' converted with ConvertToDBDate and parsed in the database
								' culture. A value that does not parse falls back to 1990/01/01,
								' and so does a step with no due days or hours.
								If objNextRouteStep.DueField Then
									If Not objFile Is Nothing Then
										Dim ci As System.Globalization.CultureInfo = FBFunctions.GetDatabaseCulture(Me)
										Dim cu As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture


										Dim StrDate As String = objFile.Field(objNextRouteStep.DueField)
										StrDate = ConvertToDBDate(StrDate)
										If Not Date.TryParse(StrDate, ci, System.Globalization.DateTimeStyles.None, dtRouteDueDate) Then
											dtRouteDueDate = CDate("1990/01/01")
										End If

									End If
									If Not JalneVan.Extensions.Text.IsDate(CStr(dtRouteDueDate), Nothing) Or (Trim(dtRouteDueDate) = String.Empty) Then
										dtRouteDueDate = CDate("1990/01/01")
									End If
								Else
									If objNextRouteStep.DueDays <> 0 Or objNextRouteStep.DueHours <> 0 Then
										' Business-day due dates apply when this route counts
										' business days, or when its parent Process route does.
										' Days come from CalculateBusinessDaysFromInputDate, hours
										' are added afterwards, and a result on a weekend moves 2
										' days, so Saturday becomes Monday and Sunday becomes
										' Tuesday. Otherwise the due date is calendar days and
										' then hours from now.
										If (objRoute1.ParentRouteType = FBEnumerations.RouteType.Process AndAlso CType(GetObjectItem(FBEnumerations.ObjectType.Route, objRoute1.ParentRouteID), Route).BusinessDays = True) OrElse objRoute1.BusinessDays Then
											dtRouteDueDate = FBFunctions.CalculateBusinessDaysFromInputDate(Now, objNextRouteStep.DueDays)
											dtRouteDueDate = DateAdd("h", objNextRouteStep.DueHours, dtRouteDueDate)
											If dtRouteDueDate.DayOfWeek = DayOfWeek.Saturday OrElse dtRouteDueDate.DayOfWeek = DayOfWeek.Sunday Then
												dtRouteDueDate = dtRouteDueDate.AddDays(2)
											End If
										Else
											dtRouteDueDate = DateAdd("h", objNextRouteStep.DueHours, DateAdd("d", objNextRouteStep.DueDays, Now))
										End If
									Else
										dtRouteDueDate = CDate("1990/01/01")
									End If
								End If

								' Step counters, direction limits and field criteria apply only
								' when ToStep is 0. A jump to an explicit step enters it directly,
								' though the before-step event can still skip it.
								If ToStep = 0 Then
									' NumProcessed is raised and saved even when the step is then
									' skipped. With StepPercent 50 the divisor is 2, so passes 1,
									' 3 and 5 skip the step while passes 2 and 4 enter it.
									objNextRouteStep.NumProcessed = objNextRouteStep.NumProcessed + 1
									Me.SaveObjectItem(objNextRouteStep)
									fltStepPercent = objNextRouteStep.StepPercent
									lngNumProcessed = objNextRouteStep.NumProcessed
									If fltStepPercent = 0 Then
										fltActual = lngNumProcessed - 1
									Else
										fltActual = 100 \ fltStepPercent
									End If
									If (lngNumProcessed Mod fltActual) <> 0 Then
										blnDontRoute = True
									End If
									If blnDontRoute = False Then
										' And binds tighter than Or, so a ForwardOnly step is
										' skipped on a backward move and a BackwardOnly step is
										' skipped on a forward move.
										If objNextRouteStep.RouteDirection = FBEnumerations.RouteDirection.ForwardOnly And Direction = FBEnumerations.RoutedItemDirection.Backward Or objNextRouteStep.RouteDirection = FBEnumerations.RouteDirection.BackwardOnly And Direction = FBEnumerations.RoutedItemDirection.Forward Then
											blnDontRoute = True
										End If
									End If

									' Here blnMatch means skip the step. A plain value list enters
									' the step only when the field matches an entry. A value
									' starting with "~" skips the step when it matches. A value
									' starting with "*" is a case-insensitive regular expression
									' tested against the field value, and the step is skipped
									' when it does not match.
									If (Not objFile Is Nothing AndAlso IsNumeric(objNextRouteStep.FieldNumber) AndAlso objNextRouteStep.FieldNumber <> 0) And lngTempRoutedItemID <> 0 And blnDontRoute = False Then
										'we need to be careful at this point because we could have changed the 'objField'
										'variable above if we need another field->...
										objField = objProject.Fields.FindField(Convert.ToInt32(objNextRouteStep.FieldNumber))
										intValueType = objField.Type
										If intValueType = FBEnumerations.FieldType.Text Or _
											 intValueType = FBEnumerations.FieldType.OptionList Or _
											 intValueType = FBEnumerations.FieldType.ProjectLink Then
											blnMatch = True
											Dim strFieldValue2 As String = String.Empty
											If intValueType = FBEnumerations.FieldType.ProjectLink Then
												Try
													Dim objProj As Project
													Try
														objProj = Me.GetObjectItem(FBEnumerations.ObjectType.Project, objField.ProjectLinkID)
													Catch ex As System.Exception

														Throw (New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me))

													End Try
													objProj.Fields.Fill()
													objProj.Files.Filter.Field(objProj.KeyField) = objFile.Field(objField.Number)
													objProj.Files.Fill()
													If objProj.Files.Count > 0 Then
														strFieldValue2 = objProj.Files.Item(0).Field(objProj.KeyVisualField)
													End If
												Catch ex As System.Exception
													Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
												End Try
											Else
												strFieldValue2 = objFile.Field(objNextRouteStep.FieldNumber)
											End If

											If Microsoft.VisualBasic.Left((objNextRouteStep.FieldValue & String.Empty), 1) = "*" Then
												strTemp = Microsoft.VisualBasic.Mid(Microsoft.VisualBasic.Trim(objNextRouteStep.FieldValue & String.Empty), 2)
												blnMatch = Not System.Text.RegularExpressions.Regex.IsMatch(strFieldValue2, strTemp, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
											Else
												If InStr((objNextRouteStep.FieldValue & String.Empty), "|") Then
													' token--- field criteria value is a token
													If Microsoft.VisualBasic.Left(objNextRouteStep.FieldValue & " ", 1) = "~" Then
														blnMatch = False
														arrTemp = Split(Microsoft.VisualBasic.Mid(objNextRouteStep.FieldValue & String.Empty, 2), "|")
														For intX = 0 To UBound(arrTemp)
															If UCase(Trim(arrTemp(intX))) = "$$BYUSER$$" Then
																arrTemp(intX) = strRouteComment
															End If

															' An entry with % is a wildcard compared without
															' case: a leading % matches the end of the field
															' value, and a trailing % matches its start. An
															' entry longer than the value, once its % signs are
															' removed, never matches. For example "APP%" matches
															' "Approved" because its first 3 characters are APP.
															If InStr(Trim(arrTemp(intX)), "%") > 0 Then
																If Len(Trim((Replace(arrTemp(intX), "%", "")))) > Len(strFieldValue2 & String.Empty) Then
																	'nothing
																Else
																	If Microsoft.VisualBasic.Left(Trim(arrTemp(intX)), 1) = "%" Then
																		If Right(UCase(strFieldValue2 & String.Empty), Len(Trim((Replace(arrTemp(intX), "%", ""))))) = UCase(Trim(Replace(arrTemp(intX), "%", ""))) Then
																			blnMatch = True
																		End If
																	ElseIf Right(Trim(arrTemp(intX)), 1) = "%" Then
																		If Left(UCase(strFieldValue2 & String.Empty), Len(Trim((Replace(arrTemp(intX), "%", ""))))) = UCase(Trim(Replace(arrTemp(intX), "%", ""))) Then
																			blnMatch = True
																		End If
																	End If
																End If
															ElseIf UCase(Trim(arrTemp(intX))) = UCase(strFieldValue2 & String.Empty) Then
																blnMatch = True
																Exit For
															End If

														Next intX
													Else
														' A plain list uses the same entry tests, but a
														' match clears blnMatch so the step is entered. With
														' no match, blnMatch keeps its starting True and the
														' step is skipped.
														arrTemp = Split(objNextRouteStep.FieldValue & String.Empty, "|")
														For intX = 0 To UBound(arrTemp)
															If UCase(Trim(arrTemp(intX))) = "$$BYUSER$$" Then
																arrTemp(intX) = strRouteComment
															End If
															If InStr(arrTemp(intX), "%") > 0 Then
																If Len(Replace(arrTemp(intX), "%", "")) > Len(strFieldValue2 & String.Empty) Then
																	'do nothing.
																Else
																	If Left(arrTemp(intX), 1) = "%" Then
																		If Right(UCase(strFieldValue2 & String.Empty), Len(Replace(arrTemp(intX), "%", ""))) = UCase(Replace(arrTemp(intX), "%", "")) Then
																			blnMatch = False
																		End If
																	ElseIf Right(arrTemp(intX), 1) = "%" Then
																		If Left(UCase(strFieldValue2 & String.Empty), Len(Replace(arrTemp(intX), "%", ""))) = UCase(Replace(arrTemp(intX), "%", "")) Then
																			blnMatch = False
																		End If
																	End If
																End If
															ElseIf UCase((arrTemp(intX))) = UCase(strFieldValue2 & String.Empty) Then
																blnMatch = False
																Exit For
															End If

														Next intX
													End If
												Else
													' Without |, the single value follows the same ~,
													' $$BYUSER$$ and % rules as a one-entry list.
													strTemp = Microsoft.VisualBasic.Trim(objNextRouteStep.FieldValue & String.Empty)
													If Microsoft.VisualBasic.Left(strTemp & " ", 1) = "~" Then
														blnMatch = False
														strTemp = Microsoft.VisualBasic.Mid(strTemp, 2)
														If UCase(strTemp) = "$$BYUSER$$" Then
															strTemp = strRouteComment
														End If
														If InStr(strTemp, "%") > 0 Then
															If Len(Replace(strTemp, "%", "")) > Len(strFieldValue2 & String.Empty) Then
																'do nothing
															Else
																If Microsoft.VisualBasic.Left(strTemp, 1) = "%" Then
																	If Right(UCase(strFieldValue2 & String.Empty), Len(Replace(strTemp, "%", ""))) = UCase(Replace(strTemp, "%", "")) Then
																		blnMatch = True
																	End If
																ElseIf Right(strTemp, 1) = "%" Then
																	If Left(UCase(strFieldValue2 & String.Empty), Len(Replace(strTemp, "%", ""))) = UCase(Replace(strTemp, "%", "")) Then
																		blnMatch = True
																	End If
																End If
															End If
														ElseIf UCase(strTemp) = UCase(strFieldValue2 & String.Empty) Then
															blnMatch = True
														End If
													Else
														If UCase(strTemp) = "$$BYUSER$$" Then
															strTemp = strRouteComment
														End If
														If InStr(strTemp, "%") > 0 Then
															If Len(Replace(strTemp, "%", "")) > Len(strFieldValue2 & String.Empty) Then
																'do nothing
															Else
																If Microsoft.VisualBasic.Left(strTemp, 1) = "%" Then
																	If Right(UCase(strFieldValue2 & String.Empty), Len(Replace(strTemp, "%", ""))) = UCase(Replace(strTemp, "%", "")) Then
																		blnMatch = False
																	End If
																ElseIf Right(strTemp, 1) = "%" Then
																	If Left(UCase(strFieldValue2 & String.Empty), Len(Replace(strTemp, "%", ""))) = UCase(Replace(strTemp, "%", "")) Then
																		blnMatch = False
																	End If
																End If
															End If
														ElseIf UCase(strTemp) = UCase(strFieldValue2 & String.Empty) Then
															blnMatch = False
														End If
													End If
												End If
											End If
											' For text, option list and project link fields,
											' blnMatch becomes the skip flag.
											blnDontRoute = blnMatch

										ElseIf intValueType = FBEnumerations.FieldType.Number Then
											' Number and date fields skip the step when the file
											' value is outside the low|high range, with the same
											' bound rules as the current step's test. An empty or
											' invalid file value, or a value without |, lets the
											' step be entered.
											If IsNumeric(objFile.Field(objNextRouteStep.FieldNumber) & String.Empty) And Trim(objFile.Field(objNextRouteStep.FieldNumber) & String.Empty) <> String.Empty Then
												If InStr((objNextRouteStep.FieldValue & String.Empty), "|") Then
													arrTemp = Split(objNextRouteStep.FieldValue & String.Empty, "|")
													If UBound(arrTemp) >= 1 Then
														If IsNumeric(arrTemp(0)) And Trim(arrTemp(0)) <> String.Empty Then
															If Convert.ToDecimal(arrTemp(0)) > Convert.ToDecimal(objFile.Field(objNextRouteStep.FieldNumber)) Then
																blnDontRoute = True
															End If
														End If
														If IsNumeric(arrTemp(1)) And Trim(arrTemp(1)) <> String.Empty Then
															If Convert.ToDecimal(arrTemp(1)) < Convert.ToDecimal(objFile.Field(objNextRouteStep.FieldNumber)) Then
																blnDontRoute = True
															End If
														End If
													End If
												End If
											End If
										ElseIf intValueType = FBEnumerations.FieldType.DateField Then
											If JalneVan.Extensions.Text.IsDate(objFile.Field(objNextRouteStep.FieldNumber) & String.Empty, Nothing) And Trim(objFile.Field(objNextRouteStep.FieldNumber) & String.Empty) <> String.Empty Then
												If InStr((objNextRouteStep.FieldValue & String.Empty), "|") Then
													arrTemp = Split(objNextRouteStep.FieldValue & String.Empty, "|")
													If UBound(arrTemp) = 1 Then
														If JalneVan.Extensions.Text.IsDate(arrTemp(0), Nothing) And Trim(arrTemp(0)) <> String.Empty Then
															If CDate(arrTemp(0)) > CDate(objFile.Field(objNextRouteStep.FieldNumber)) Then
																blnDontRoute = True
															End If
														End If
														If JalneVan.Extensions.Text.IsDate(arrTemp(1), Nothing) And Trim(arrTemp(1)) <> String.Empty Then
															If CDate(arrTemp(1)) < CDate(objFile.Field(objNextRouteStep.FieldNumber)) Then
																blnDontRoute = True
															End If
														End If
													End If
												End If
											End If
										End If
									End If
								End If

								If blnDontRoute = False Then
									strUserList = objNextRouteStep.UserList

									Try

										objWorkflowEventArgs = New FBEventArgs.WorkflowEventArgs
										objWorkflowEventArgs.IsLocal = Me.m_DataObject.Local
										objWorkflowEventArgs.Cancel = False
										objWorkflowEventArgs.ByUser = Me.LoggedInUser
										objWorkflowEventArgs.Direction = Direction
										objWorkflowEventArgs.Document = objDocument
										objWorkflowEventArgs.File = objFile
										objWorkflowEventArgs.Message = String.Empty
										objWorkflowEventArgs.Comment = Comment
										objWorkflowEventArgs.RoutedItem = objRoutedItem
										objWorkflowEventArgs.RouteStep = objNextRouteStep
										objWorkflowEventArgs.UserList = strUserList
										objWorkflowEventArgs.SkipStep = blnDontRoute

										' Handlers may change UserList and Comment and set
										' SkipStep. Cancel returns -1 with the handler's Message
										' placed in Tag.
										RaiseEvent FBEvent_Workflow_Before_Step(Me, objWorkflowEventArgs)

										If objWorkflowEventArgs.Cancel Then
											Message = objWorkflowEventArgs.Message
											objRoutedItem.Tag = Message
											Return -1
										End If

									Catch ex As Exception
										blnDontRoute = True
										Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
									End Try
									' Handler results are taken over here. The user list is set on
									' the step object in memory and is what RouteObject receives.
									' Comment is replaced for all later use, including nested
									' calls. SkipStep can still turn the step into a skipped one.
									strUserList = objWorkflowEventArgs.UserList
									Comment = objWorkflowEventArgs.Comment
									blnDontRoute = objWorkflowEventArgs.SkipStep
									objNextRouteStep.UserList = strUserList
									If objNextRouteStep IsNot Nothing Then
										' The next step's pre-step rules run before any task is
										' created for it, in ascending Order. A StopStep result
										' returns lngID, so no task exists for that step. The
										' context here is not given the routed item.
										Dim rules As New List(Of Rule)()
										rules = GetStepRoutingRules(objNextRouteStep)
										If rules IsNot Nothing AndAlso rules.Count > 0 Then
											Dim ctx As New RoutingRuleContext
											ctx.Business = Me
											ctx.Dictionary = New Hashtable

											ctx.Document = objDocument
											ctx.File = objFile
											ctx.Project = objProject
											ctx.Route = objRoute
											ctx.RoutePath = objRoutePath

											ctx.RouteStep = objNextRouteStep
											ctx.Dictionary("Business") = Me
											ctx.Dictionary("Document") = objDocument
											ctx.Dictionary("File") = objFile
											ctx.Dictionary("Project") = objProject
											ctx.Dictionary("Route") = objRoute
											ctx.Dictionary("RouteStep") = objNextRouteStep
											ctx.Dictionary("RoutePath") = objRoutePath

											rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
											For Each objRule As Rule In rules
												If objRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep Then
													objRule.Context = ctx
													For Each objAction As Action In objRule.Actions
														If TypeOf objAction Is JalneVan.Actions.DebugAction Then
															objDebugAction = objAction
															AddHandler objDebugAction.FB_ProcessDebugEvent, AddressOf FireDebugEvent
														End If
													Next
													objRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep
													enumPreStepRuleResult = objRule.Process
													If enumPreStepRuleResult = FBEnumerations.RoutingRuleResult.StopRules OrElse _
													  enumPreStepRuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
														' Skip all other rules, skip rest of the step
														Exit For
													End If
												End If
											Next
											If enumPreStepRuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
												Return lngID
											End If
										End If
									End If
									' The next step's values now replace the current ones, and
									' lngTempRouteStepID names the step being entered.
									lngTempRouteStepID = objNextRouteStep.RouteStepID
									lngRouteID = objNextRouteStep.RouteID
									lngStepNumber = objNextRouteStep.StepNumber
									lngStepType = objNextRouteStep.StepType
									fltVotePercent = objNextRouteStep.VotePercent
									intUpdateFieldNumber = objNextRouteStep.UpdateFieldNumber
									strUpdateFieldValue = objNextRouteStep.UpdateFieldValue
									strUserList = objNextRouteStep.UserList
								End If

								' A skipped step passed over forward, with a positive number and a
								' file-backed item, still applies its field updates whose value
								' starts with ~, whatever their update condition. The search then
								' continues with the following step.
								If blnDontRoute Then
									If lngStepNumber > 0 _
									   AndAlso Direction = FBEnumerations.RoutedItemDirection.Forward Then

										If lngTempRoutedItemID <> 0 Then
											Dim objRouteStepFieldUpdateCollection As RouteStepFieldUpdateCollection
											Dim blnSetField As Boolean
											objRouteStepFieldUpdateCollection = New RouteStepFieldUpdateCollection
											Me.WireCollection(objRouteStepFieldUpdateCollection)
											objRouteStepFieldUpdateCollection.Filter.RouteStepID = objNextRouteStep.RouteStepID
											objRouteStepFieldUpdateCollection.Fill()
											blnSetField = False
											For Each objRouteStepFieldUpdate As RouteStepFieldUpdate In objRouteStepFieldUpdateCollection
												strUpdateFieldValue = objRouteStepFieldUpdate.UpdateFieldValue
												If strUpdateFieldValue.StartsWith("~") And objRouteStepFieldUpdate.UpdateFieldNumber <> 0 Then
													If Microsoft.VisualBasic.Left(strUpdateFieldValue & " ", 1) = "~" Then
														strUpdateFieldValue = Microsoft.VisualBasic.Mid(strUpdateFieldValue, 2)
													End If
													strUpdateFieldValue = Replace(strUpdateFieldValue, "$$DATE$$", String.Format("{0:G}", DateTime.Now))
													strUpdateFieldValue = Replace(strUpdateFieldValue, "$$TIME$$", String.Format("{0:T}", DateTime.Now))
													strUpdateFieldValue = Replace(strUpdateFieldValue, "$$USER$$", strRouteComment)
													strUpdateFieldValue = Replace(strUpdateFieldValue, "$$ID$$", objRoutedItem.RoutedObjectID)
													strUpdateFieldValue = Replace(strUpdateFieldValue, "$$TYPE$$", objRoutedItem.RoutedObjectType)
													If Not objFile Is Nothing Then
														objFile.Field(objRouteStepFieldUpdate.UpdateFieldNumber) = strUpdateFieldValue
														objFile.DateChanged = Now
														blnSetField = True
													End If
												End If
											Next
											If blnSetField Then
												Me.SaveObjectItem(objFile)
											End If
										End If
									End If
								Else
									Dim objEndStepExtendedProperty As ExtendedProperty
									Dim strPathComment As String
									Dim objPathCommentExtendedProperty As ExtendedProperty
									Dim strPathTask As String
									Dim objPathTaskExtendedProperty As ExtendedProperty
									Dim objRouteStepFieldUpdateCollection As RouteStepFieldUpdateCollection
									Dim blnSetField As Boolean
									Dim objRouteStepFieldUpdate As RouteStepFieldUpdate

									' Entering the step applies its OnStepEntered field updates to
									' a file-backed item, in either direction. They use the same ~
									' stripping and token replacement as the completion updates.
									If lngStepNumber > 0 AndAlso lngTempRoutedItemID <> 0 Then
										objRouteStepFieldUpdateCollection = New RouteStepFieldUpdateCollection
										Me.WireCollection(objRouteStepFieldUpdateCollection)
										objRouteStepFieldUpdateCollection.Filter.RouteStepID = objNextRouteStep.RouteStepID
										objRouteStepFieldUpdateCollection.Fill()
										blnSetField = False
										For Each objRouteStepFieldUpdate In objRouteStepFieldUpdateCollection
											strUpdateFieldValue = objRouteStepFieldUpdate.UpdateFieldValue
											If objRouteStepFieldUpdate.UpdateFieldNumber <> 0 AndAlso objRouteStepFieldUpdate.FieldUpdateCondition = FBEnumerations.RouteStepFieldUpdateCondition.OnStepEntered Then
												If Left(strUpdateFieldValue & " ", 1) = "~" Then
													strUpdateFieldValue = Mid(strUpdateFieldValue, 2)
												End If
												strUpdateFieldValue = Replace(strUpdateFieldValue, "$$DATE$$", String.Format("{0:G}", DateTime.Now))
												strUpdateFieldValue = Replace(strUpdateFieldValue, "$$TIME$$", String.Format("{0:T}", DateTime.Now))
												strUpdateFieldValue = Replace(strUpdateFieldValue, "$$USER$$", strRouteComment)
												strUpdateFieldValue = Replace(strUpdateFieldValue, "$$ID$$", objRoutedItem.RoutedObjectID)
												strUpdateFieldValue = Replace(strUpdateFieldValue, "$$TYPE$$", objRoutedItem.RoutedObjectType)
												If Not objFile Is Nothing Then
													objFile.Field(objRouteStepFieldUpdate.UpdateFieldNumber) = strUpdateFieldValue
													objFile.DateChanged = Now
													blnSetField = True
												End If
											End If
										Next
										If blnSetField Then
											Me.SaveObjectItem(objFile)
										End If
									End If

									' The new task's comment is the trimmed Comment. When the step
									' being left has a vote log, that log replaces it, with line
									' breaks removed and the trailing semicolon trimmed, and the
									' log property is deleted once used.
									strTemp = Trim(Comment)
									strNextRouteStepTaskID = objRoutedItem.NextRouteStepTaskID
									objRoutePath.ExtendedProperties.Fill()
									objEndStepExtendedProperty = objRoutePath.ExtendedProperties.FindExtendedProperty(objRouteStep.ID)
									If objEndStepExtendedProperty IsNot Nothing Then
										strTemp = objEndStepExtendedProperty.PropertyValue.Replace(vbCrLf, String.Empty).TrimEnd(";"c)
										objEndStepExtendedProperty.Delete()
									End If

									' PATH_COMMENT and PATH_TASK on the route path keep the latest
									' nonempty comment and task ID. They are stored after a ~
									' prefix, which is stripped when read back. An empty current
									' value leaves the stored one unchanged.
									strPathComment = String.Empty
									objPathCommentExtendedProperty = objRoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT")
									If objPathCommentExtendedProperty Is Nothing Then
										objPathCommentExtendedProperty = objRoutePath.ExtendedProperties.AddNew
										objPathCommentExtendedProperty.PropertyKey = "PATH_COMMENT"
										objPathCommentExtendedProperty.PropertyValue = "~" & strTemp
									Else
										strPathComment = IIf(objPathCommentExtendedProperty.PropertyValue.StartsWith("~"), objPathCommentExtendedProperty.PropertyValue.Substring(1), objPathCommentExtendedProperty.PropertyValue)
										If strTemp <> String.Empty Then
											objPathCommentExtendedProperty.PropertyValue = "~" & strTemp
										End If
									End If

									strPathTask = String.Empty
									objPathTaskExtendedProperty = objRoutePath.ExtendedProperties.FindExtendedProperty("PATH_TASK")
									If objPathTaskExtendedProperty Is Nothing Then
										objPathTaskExtendedProperty = objRoutePath.ExtendedProperties.AddNew
										objPathTaskExtendedProperty.PropertyKey = "PATH_TASK"
										objPathTaskExtendedProperty.PropertyValue = "~" & strNextRouteStepTaskID
									Else
										strPathTask = IIf(objPathTaskExtendedProperty.PropertyValue.StartsWith("~"), objPathTaskExtendedProperty.PropertyValue.Substring(1), objPathTaskExtendedProperty.PropertyValue)
										If strNextRouteStepTaskID <> String.Empty Then
											objPathTaskExtendedProperty.PropertyValue = "~" & strNextRouteStepTaskID
										End If
									End If

									' For a next step whose UserID is not -999, a stored comment
									' or task ID fills in an empty current one, and both stored
									' values are reset to ~. With -999 they are carried forward to
									' a later step. SyncCollection then writes the property
									' changes.
									If objNextRouteStep.UserID <> -999 Then
										If strTemp = String.Empty AndAlso strPathComment <> String.Empty Then
											strTemp = strPathComment
										End If
										If objPathCommentExtendedProperty IsNot Nothing Then
											objPathCommentExtendedProperty.PropertyValue = "~"
										End If
										If strNextRouteStepTaskID = String.Empty AndAlso strPathTask <> String.Empty Then
											strNextRouteStepTaskID = strPathTask
										End If
										If objPathTaskExtendedProperty IsNot Nothing Then
											objPathTaskExtendedProperty.PropertyValue = "~"
										End If
									End If
									SyncCollection(objRoutePath.ExtendedProperties, objRoutePath, FBEnumerations.SyncType.ExtendedProperty)

									' A backward move passes 1 as the wait argument, and a forward
									' move passes Wait or DontWait from the entered step's
									' RouteWait. RouteObject's result is read as a comma-separated
									' list of routed item IDs.
									If Direction = FBEnumerations.RoutedItemDirection.Backward Then
										strResult = Me.RouteObject(lngTempRoutedObjectID, enumTempRoutedObjectType, Me.m_LoggedInUser.UserID, _
											dtRouteDueDate, strTemp, lngTempCallingRoutedItemID, strUserList, RoutedItem.ID, lngTempOriginatorID, 1, -1, lngTempByUserID, objDocument, objFile, objNextRouteStep, objRoutedItem.RoutePathID, Direction, objRoutedItem.StreamGUID, strNextRouteStepTaskID, Nothing)
									Else
										strResult = Me.RouteObject(lngTempRoutedObjectID, enumTempRoutedObjectType, Me.m_LoggedInUser.UserID, _
											dtRouteDueDate, strTemp, lngTempCallingRoutedItemID, strUserList, RoutedItem.ID, lngTempOriginatorID, IIf(objNextRouteStep.RouteWait, FBEnumerations.RouteWaitState.Wait, FBEnumerations.RouteWaitState.DontWait), -1, lngTempByUserID, objDocument, objFile, objNextRouteStep, objRoutedItem.RoutePathID, Direction, objRoutedItem.StreamGUID, strNextRouteStepTaskID, Nothing)
									End If

									' The leading comma makes Split yield an empty first entry.
									' For a result of "12, 13" the entries after trimming are
									' empty, 12 and 13. strResult ends as 13, the last numeric ID,
									' and lngTempAssignedItemID takes 12, the first, if it is
									' still -1.
									strResult = "," & strResult
									strRoutedItemIDs = Split(strResult, ",")
									For intX = 0 To UBound(strRoutedItemIDs)
										strRoutedItemIDs(intX) = Trim(strRoutedItemIDs(intX))
										If IsNumeric(strRoutedItemIDs(intX)) And strRoutedItemIDs(intX) <> String.Empty Then
											strResult = strRoutedItemIDs(intX)
											If lngTempAssignedItemID = -1 Then
												lngTempAssignedItemID = Convert.ToInt64(strRoutedItemIDs(intX))
											End If
										End If
									Next intX

									' When the entered step does not wait and the move is forward,
									' the last new item is routed on at once by a nested
									' RouteNext, whose result becomes lngID. Each other new item
									' is set Pending.
									For intX = 0 To UBound(strRoutedItemIDs)
										If Trim(strRoutedItemIDs(intX)) <> String.Empty Then
											If Not objNextRouteStep.RouteWait And Direction = FBEnumerations.RoutedItemDirection.Forward Then
												If strRoutedItemIDs(intX) = strResult Then
													lngID = Me.RouteNext(CLng(strRoutedItemIDs(intX)), Direction, Comment, 0, Message)
												Else
													objRoutedItemNew = CType(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, CLng(strRoutedItemIDs(intX))), RoutedItem)
													objRoutedItemNew.RouteWait = FBEnumerations.RouteWaitState.Pending
													Me.SaveObjectItem(objRoutedItemNew)
												End If
											End If
										End If
									Next intX

									' Enter rules of the new step run with the first new routed
									' item as the context's routed item, after the non-waiting
									' chain above. A StopStep result returns lngID and skips the
									' e-mails and the child route start.
									If objNextRouteStep IsNot Nothing AndAlso lngTempAssignedItemID <> -1 Then
										objAssignedItem = CType(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, lngTempAssignedItemID), RoutedItem)
										Dim rules As New List(Of Rule)()
										rules = GetStepRoutingRules(objNextRouteStep)
										If rules IsNot Nothing AndAlso rules.Count > 0 Then
											Dim ctx As New RoutingRuleContext
											ctx.Business = Me
											ctx.Dictionary = New Hashtable

											ctx.Document = objDocument
											ctx.File = objFile
											ctx.Project = objProject
											ctx.Route = objRoute
											ctx.RoutedItem = objAssignedItem
											ctx.RouteStep = objNextRouteStep
											ctx.RoutePath = objRoutePath

											ctx.Dictionary("Business") = Me
											ctx.Dictionary("Document") = objDocument
											ctx.Dictionary("File") = objFile
											ctx.Dictionary("Project") = objProject
											ctx.Dictionary("Route") = objRoute
											ctx.Dictionary("RoutedItem") = objAssignedItem
											ctx.Dictionary("RouteStep") = objNextRouteStep
											ctx.Dictionary("RoutePath") = objRoutePath

											rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
											For Each objRule As Rule In rules
												If objRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly OrElse _
													 objRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave Then
													objRule.Context = ctx
													For Each objAction As Action In objRule.Actions
														If TypeOf objAction Is JalneVan.Actions.DebugAction Then
															objDebugAction = objAction
															AddHandler objDebugAction.FB_ProcessDebugEvent, AddressOf FireDebugEvent
														End If
													Next
													objRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
													enumEnterRuleResult = objRule.Process
													If enumEnterRuleResult = FBEnumerations.RoutingRuleResult.StopRules OrElse _
													  enumEnterRuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
														' Skip all other rules, skip rest of the step
														Exit For
													End If
												End If
											Next
											If enumEnterRuleResult = FBEnumerations.RoutingRuleResult.StopStep Then
												Return lngID
											End If
										End If
									End If

									' With NotifyEmail set, an e-mail is sent for each new item.
									' On a MultiQueue step the step's comma-separated user list is
									' expanded instead: an entry such as G5 sends to every member
									' of group 5, and a plain number sends to that user. The
									' recipient is set as UserID on the loaded item in memory
									' before each SendRouteEmail.
									For intX = 0 To UBound(strRoutedItemIDs)
										strRoutedItemIDs(intX) = Trim(strRoutedItemIDs(intX))
										If IsNumeric(strRoutedItemIDs(intX)) And strRoutedItemIDs(intX) <> String.Empty Then
											If objNextRouteStep.NotifyEmail Then
												Dim objEmailItem As RoutedItem = CType(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, Convert.ToInt64(strRoutedItemIDs(intX))), RoutedItem)
												If objNextRouteStep.StepType = FBEnumerations.RouteStepType.MultiQueue Then
													Dim strUsers() As String = objNextRouteStep.UserList.Split(","c)
													For Each strUser As String In strUsers
														If Not String.IsNullOrEmpty(strUser) Then
															If strUser.StartsWith("G") Then
																Dim intGroupID As Integer = Convert.ToInt32(strUser.Substring(1))
																Dim objGroup As Group = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Group, intGroupID), Group)
																objGroup.Users.Fill()
																For Each objGroupUser As User In objGroup.Users
																	objEmailItem.UserID = objGroupUser.UserID
																	SendRouteEmail(objEmailItem)
																Next
															Else
																objEmailItem.UserID = Convert.ToInt32(strUser)
																SendRouteEmail(objEmailItem)
															End If
														End If
													Next
												Else
													SendRouteEmail(objEmailItem)
												End If
											End If
										End If
									Next intX

									' A step with a NextRouteID starts a child route. The last new
									' item is set WaitingOnChildRoute, which the status check at
									' the top still accepts. When the child route reaches its last
									' step, RouteNext is called on this calling item so the parent
									' route moves on.
									If objNextRouteStep.NextRouteID <> 0 Then
										lngNextRouteID = objNextRouteStep.NextRouteID
										Dim objNextRoute As Route = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Route, lngNextRouteID), Route)
										objNextRoute.RouteSteps.Filter.ShowHiddenSteps = True
										objNextRoute.RouteSteps.Fill()
										Dim intChildStepCount As Integer = 0
										Dim objChildRoutedItem As RoutedItem
										For Each objChildStep As RouteStep In objNextRoute.RouteSteps
											If objChildStep.StepNumber <> 0 Then
												intChildStepCount = intChildStepCount + 1
											End If
										Next
										objChildRoutedItem = CType(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, Convert.ToInt64(strResult)), RoutedItem)
										objChildRoutedItem.Status = FBEnumerations.RoutedItemStatus.WaitingOnChildRoute
										Me.SaveObjectItem(objChildRoutedItem)

										' If the child route belongs to another project, that
										' project must hold a file pointing at this item's FileID.
										' One is created when missing, and the first match is set
										' Active.
										If objNextRoute.ProjectID <> objProject.ProjectID Then
											Dim objLinkedProject As Project
											Dim objLinkedFile As File
											Try
												objLinkedProject = Me.GetObjectItem(FBEnumerations.ObjectType.Project, objNextRoute.ProjectID)
											Catch ex As Exception
												Throw New FBException(FBEnumerations.ErrorCodes.Project_Reference_Invalid, ex, Me)
											End Try
											Select Case enumTempRoutedObjectType
												Case FBEnumerations.ObjectType.File
													objLinkedProject.Files.Filter.FilePtr = objFile.FileID
												Case FBEnumerations.ObjectType.Document
													objLinkedProject.Files.Filter.FilePtr = objDocument.FileID
											End Select
											objLinkedProject.Files.Fill()
											If objLinkedProject.Files.Count = 0 Then
												objLinkedFile = objLinkedProject.Files.AddNew
												If enumTempRoutedObjectType = FBEnumerations.ObjectType.File Then
													objLinkedFile.FilePtr = objFile.FileID
												Else
													objLinkedFile.FilePtr = objDocument.FileID
												End If
												Me.SaveObjectItem(objLinkedFile)
											End If
											If objLinkedProject.Files(0).Status <> FBEnumerations.FileStatus.Active Then
												objLinkedProject.Files(0).Status = FBEnumerations.FileStatus.Active
												Me.SaveObjectItem(objLinkedProject.Files(0))
											End If
										End If

										If objNextRoute.RouteSteps.Count > 0 Then
											' The child route starts only when its first step,
											' hidden steps included, is step 0. A start item is
											' created on that step with the last new parent item
											' as its calling item, then routed at once.
											If objNextRoute.RouteSteps(0).StepNumber = 0 Then
												' The start item's ByUserID comes from the entered
												' step's UserID. A value of -2 takes the originator,
												' or the item's ByUserID when the originator is 0. A
												' value of -3 with a document takes the document's
												' UserFiled, falling back to ByUserID when that is
												' 0. Any other value is used as is.
												Dim lngStartUserID As Long = objNextRouteStep.UserID
												If lngStartUserID = -2 Then
													If lngTempOriginatorID = "0" Then
														lngStartUserID = lngTempUserID
													Else
														lngStartUserID = lngTempOriginatorID
													End If
												ElseIf lngStartUserID = -3 And objDocument IsNot Nothing Then
													lngStartUserID = objDocument.UserFiled
													If lngStartUserID = 0 Then
														lngStartUserID = lngTempUserID
													End If
												End If

												' The start item is a new object wired to this
												' business object before saving. Its due, completed
												' and process dates use the same fixed 1990/01/01
												' value as elsewhere in this method.
												objChildRoutedItem = New RoutedItem
												objChildRoutedItem.RoutedObjectID = lngTempRoutedObjectID
												objChildRoutedItem.RoutedObjectType = enumTempRoutedObjectType
												objChildRoutedItem.UserID = 0
												objChildRoutedItem.ByUserID = lngStartUserID
												objChildRoutedItem.DueDate = Date.Parse("1990/01/01")
												objChildRoutedItem.Comment = "Start"
												objChildRoutedItem.Status = FBEnumerations.RoutedItemStatus.Active
												objChildRoutedItem.Completed = Date.Parse("1990/01/01")
												objChildRoutedItem.RouteStepID = objNextRoute.RouteSteps(0).RouteStepID
												objChildRoutedItem.CallingRoutedItemID = strResult
												objChildRoutedItem.SiblingRoutedItemID = 0
												objChildRoutedItem.ParentRoutedItemID = 0
												objChildRoutedItem.OriginatorID = lngTempOriginatorID
												objChildRoutedItem.StartDate = Now
												objChildRoutedItem.RouteWait = FBEnumerations.RouteWaitState.Wait
												objChildRoutedItem.Direction = FBEnumerations.RoutedItemDirection.Forward
												objChildRoutedItem.ProcessDate = Date.Parse("1990/01/01")
												Me.WireObject(objChildRoutedItem)
												Me.SaveObjectItem(objChildRoutedItem)
												' The nested result replaces lngID. Because an empty
												' literal is passed for Message, a cancel message
												' from that call does not reach this caller.
												lngID = Me.RouteNext(objChildRoutedItem, 1, Comment, 0, String.Empty)
											End If
										End If
									End If

									' Only the first step that is not skipped is entered, and the
									' search ends here.
									Exit For
								End If
							Next intX2

							' If the current item stood on the last step in search order, the
							' route is finished. A calling item that is waiting on this child
							' route is routed on with the same direction and comment; otherwise
							' this item is marked FinalStep. After a descending sort, the last
							' entry is the lowest-numbered step.
							If objRoutedItem.StepNumber = objRoute1.RouteSteps(objRoute1.RouteSteps.Count - 1).StepNumber Then
								If lngTempCallingRoutedItemID <> 0 AndAlso CType(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, lngTempCallingRoutedItemID), RoutedItem).Status = FBEnumerations.RoutedItemStatus.WaitingOnChildRoute Then
									lngID = Me.RouteNext(lngTempCallingRoutedItemID, Direction, Comment, 0, Message)
								Else
									objRoutedItem.Direction = Direction
									objRoutedItem.FinalStep = True
									objRoutedItem.ProcessDate = Date.Parse("1990/01/01")
									Me.SaveObjectItem(objRoutedItem)
								End If
							End If
						End If
					End If
				Else

					' Loose tasks report back to their originator. When the routing user is not
					' the originator, an item on step -1 is sent back with a step of -1 and its
					' RouteStepID is then set to 0. Any other loose task sends the originator a
					' completion task, whose comment defaults to TASK HAS BEEN COMPLETED. When the
					' routing user is the originator, only the -1 case is sent.
					If lngTempOriginatorID <> Me.m_LoggedInUser.UserID Then
						If lngTempRouteStepID = -1 Then
							Dim objRouteStep1 As New RouteStep
							objRouteStep1.RouteStepID = -1
							strResult = Me.RouteObject(lngTempRoutedObjectID, enumTempRoutedObjectType, Me.m_LoggedInUser.UserID, _
								CDate("1990/01/01"), Comment, 0, String.Format("{0}", lngTempOriginatorID), 0, lngTempOriginatorID, 1, 0, lngTempByUserID, objDocument, objFile, objRouteStep1, objRoutedItem.RoutePathID, FBEnumerations.RoutedItemDirection.Forward, objRoutedItem.StreamGUID, objRoutedItem.NextRouteStepTaskID, Nothing)
							objRoutedItem.RouteStepID = 0
						Else
							strTemp = Microsoft.VisualBasic.Trim(Comment)
							If strTemp = String.Empty Then
								strTemp = "TASK HAS BEEN COMPLETED"
							End If
							strResult = Me.RouteObject(lngTempRoutedObjectID, enumTempRoutedObjectType, Me.m_LoggedInUser.UserID, _
								CDate("1990/01/01"), strTemp, 0, String.Format("{0}", lngTempOriginatorID), 0, lngTempOriginatorID, 1, -1, lngTempByUserID, objDocument, objFile, New RouteStep, objRoutedItem.RoutePathID, FBEnumerations.RoutedItemDirection.Forward, objRoutedItem.StreamGUID, objRoutedItem.NextRouteStepTaskID, Nothing)
						End If
					Else
						If lngTempRouteStepID = -1 Then
							Dim objRouteStep1 As New RouteStep
							objRouteStep1.RouteStepID = -1
							strResult = Me.RouteObject(lngTempRoutedObjectID, enumTempRoutedObjectType, Me.m_LoggedInUser.UserID, _
								CDate("1990/01/01"), Comment, 0, String.Format("{0}", lngTempOriginatorID), 0, lngTempOriginatorID, 1, 0, lngTempByUserID, objDocument, objFile, objRouteStep1, objRoutedItem.RoutePathID, FBEnumerations.RoutedItemDirection.Forward, objRoutedItem.StreamGUID, objRoutedItem.NextRouteStepTaskID, Nothing)
							objRoutedItem.RouteStepID = 0
						End If
					End If

				End If

				' Unless the item's wait state is DontWait, it is closed as Inactive with the
				' final direction and completion time.
				If enumTempRouteWait <> FBEnumerations.RouteWaitState.DontWait Then
					objRoutedItem.Direction = Direction
					objRoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
					objRoutedItem.Completed = Now
					Me.SaveObjectItem(objRoutedItem)
					If lngTempSiblingRoutedItemID = 0 Then lngTempSiblingRoutedItemID = -1
					' blnDontRoute is still True only when the search ran to the end of the sorted
					' list and skipped the step it found there. In that case the route ends: a
					' calling item is routed on, or this item is marked FinalStep.
					If objRoutedItem.RouteStepID > 0 Then
						If objRoutedItem.StepNumber <= objProject.Routes(0).RouteSteps(objProject.Routes(0).RouteSteps.Count - 1).StepNumber AndAlso blnDontRoute Then
							If lngTempCallingRoutedItemID <> 0 Then
								lngID = Me.RouteNext(lngTempCallingRoutedItemID, Direction, Comment, 0, Message)
							Else
								objRoutedItem.Direction = Direction
								objRoutedItem.FinalStep = True
								objRoutedItem.ProcessDate = Date.Parse("1990/01/01")
								Me.SaveObjectItem(objRoutedItem)
							End If
						End If
					End If
					' Other active items in the same sibling set are deleted once this one closes,
					' so closing one task of a parallel set removes the rest that are still open.
					If objRoutedItem.SiblingRoutedItemID <> 0 Then
						If objRoutedItem.SiblingRoutedItemID <> 0 Then
							Dim obj As New RoutedItemCollection
							Me.WireCollection(obj)
							obj.Filter.Status = FBEnumerations.RoutedItemStatus.Active
							obj.Filter.SiblingRoutedItemID = objRoutedItem.SiblingRoutedItemID
							obj.Fill()
							For Each coll As RoutedItem In obj
								If coll.RoutedItemID <> objRoutedItem.RoutedItemID Then
									coll.Delete()
								End If
							Next
						End If
					End If
				Else
					' A DontWait item stays open and is only given the direction and a Pending
					' wait state.
					objRoutedItem.Direction = Direction
					objRoutedItem.RouteWait = FBEnumerations.RouteWaitState.Pending
					Me.SaveObjectItem(objRoutedItem)
				End If

			Else
				' Step or route load failures end here as RouteNext_Data_Error carrying the saved
				' exception, which the Catch below wraps again.
				If blnOpened Then
					Me.m_DataObject.CloseConnection()
				End If
				Throw New FBException(FBEnumerations.ErrorCodes.RouteNext_Data_Error, objException, Me)
			End If

		Catch ex As Exception
			' Every exception from the Try, including FBExceptions already thrown above, is
			' wrapped as Workflow_Error_Could_Not_Route. The Finally closes a connection opened by
			' this call on every exit, returns included.
			Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
		Finally
			If blnOpened Then
				Me.m_DataObject.CloseConnection()
			End If
		End Try

		' The result is the first routed item ID created by this call, or -1 if none was. lngID
		' from nested calls is returned only through the early exits above.
		Return lngTempAssignedItemID

	End Function


#End Region

#End Region

End Class

End Namespace
