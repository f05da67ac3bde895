' Creates the routed-item records that move a workflow object (document, file or box) on to its
' next step, and sends the notification email for one routed item. RouteObject first turns the
' step's target user into a real user ID, resolving the special negative codes. It then saves one
' of several outcomes: one item for a single user after a delegation lookup through
' GetDelegateUserID, one unassigned queue item, one item per valid user of a multi-user step, one
' item for the least-loaded user, or an end-of-route item. It returns the new item IDs as a
' comma-separated string. SendRouteEmail loads the routed object, its project, step and route,
' builds the subject and body from default or custom templates, raises FBEvent_Workflow_EMail so
' handlers can change or cancel the mail, and then calls SendMail.
Imports System.Data.SqlTypes
Imports System.ServiceModel
Imports System.Text
Imports Aspose.Barcode
Imports JalneVan.Business.Workflow
Imports JalneVan.Core
Imports JalneVan.Business
Imports Core.DAL
Imports ProjectLink
Imports JalneVan.Business.Query
Imports JalneVan.Scripting
Imports JalneVan.Interface
Imports JalneVan.Business.Email

Namespace Business

    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable
        Implements ILog

#Region "Member Variables"

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns the new routed item ID, or a comma-separated list of IDs for multi-user steps,
        ''' or an empty string when the step ID is 0 or -1, because those paths never write into the
        ''' result. RouteStep is read on every path that creates an item, so callers must always
        ''' pass one. TempFile is read only by MultiLoad steps, and TempDoc only by the -3 and -6
        ''' target codes and the special-user fill.
        ''' </summary>
        Private Function RouteObject(ObjectID As Long, ObjectType As FBEnumerations.ObjectType, ByUserID As Long, DueDate As Date, Comment As String, CallingRoutedItemID As Long, UserList As String, ParentRoutedItemID As Long, OriginatorID As Long, RouteWait As Long, AllowEmail As Long, ByVal SplitID As Long, TempDoc As Document, TempFile As File, RouteStep As RouteStep, RoutePathID As Long, DirectionGoing As FBEnumerations.RoutedItemDirection, StreamGUID As String, RouteStepTaskID As Long, Optional RoutingRuleContext As RoutingRuleContext = Nothing) As String
            CheckLoggedIn()
            Dim sNewRoutedIDString As String = String.Empty
            Dim sUserNames As String = String.Empty
            ' lInitialSiblingRoutedItemID holds the ID of the first item created for a MultiAll,
            ' MultiVote or Anonymous step, so that every later item for the same step points back
            ' to it.
            Dim lInitialSiblingRoutedItemID, UserIDGoingTo As Long
            ' Set only by the -9 target code. It makes the single-user item go back to ByUserID
            ' instead of to the resolved target.
            Dim bumped As Boolean = False
            ' Records whether this call opened the connection, so that the Finally block closes
            ' only a connection it opened and leaves a caller's open connection alone.
            Dim openedConnection As Boolean
            Dim sendMail As Boolean

            If m_DataObject.IsOpen = False Then
                openedConnection = m_DataObject.OpenConnection()
            End If

            Try
                Me.WireObject(RouteStep)
                ' With no step, UserIDGoingTo stays 0, which leads into the unassigned or
                ' multi-user branch below.
                If RouteStep IsNot Nothing Then UserIDGoingTo = RouteStep.UserID

                ' Negative step UserIDs are codes resolved here: -2 is the originator, -3 is the
                ' user who filed the document, -6 is the first user on the parent item's pick
                ' list, -7 is reset to 0 when the step type is nonzero, and -9 is the ByUserID of
                ' the first routed item found on the path.
                If UserIDGoingTo = -2 Then
                    ' Routed by the Originator using Route to Originator Button
                    If OriginatorID = "0" Then
                        ' With no originator, the item goes back to the user doing the routing.
                        UserIDGoingTo = ByUserID
                    Else
                        UserIDGoingTo = OriginatorID
                    End If
                ElseIf UserIDGoingTo = -3 And TempDoc IsNot Nothing Then
                    ' Falls back to the routing user when the document records no filing user (0).
                    UserIDGoingTo = TempDoc.UserFiled
                    If UserIDGoingTo = 0 Then
                        UserIDGoingTo = ByUserID
                    End If
                ElseIf UserIDGoingTo = -6 AndAlso TempDoc IsNot Nothing AndAlso RouteStep.StepType = FBEnumerations.RouteStepType.Standard Then
                    ' Reads the parent routed item's pick list and takes its first user. An empty
                    ' pick list gives 0, which sends the flow into the unassigned branch further
                    ' down.
                    Dim ri As RoutedItem = CType(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, ParentRoutedItemID), RoutedItem)
                    Dim pl As New PickList(ri.GetPickList, Me)
                    If pl.Users.Count > 0 Then
                        UserIDGoingTo = pl.Users(0).UserID
                    Else
                        UserIDGoingTo = 0
                    End If
                ElseIf UserIDGoingTo = -7 AndAlso RouteStep.StepType Then
                    'Ignore usergoingto/bygoing because it will be calculated in the routecomplete drill if it is a parallel
                    UserIDGoingTo = 0
                ElseIf UserIDGoingTo = -9 Then
                    ' Loads the routed items on this path and takes the ByUserID of the first one
                    ' returned. When none are found, the code stays -9, but bumped is set either
                    ' way.
                    Dim ronlycol As New RoutedItemCollection
                    ronlycol.Filter.RoutePathID = RoutePathID
                    GetCollection(ronlycol)
                    If ronlycol.Count > 0 Then
                        UserIDGoingTo = ronlycol(0).ByUserID
                    End If
                    bumped = True
                End If

                lInitialSiblingRoutedItemID = 0
                Dim sValidUsers As New UserCollection
                Dim lstBadGroups As New ArrayList
                Dim lstBadUsers As New ArrayList
                ' sendMail is true only when AllowEmail is nonzero and, when a step is given, the
                ' step's NotifyEmail setting is also on.
                sendMail = AllowEmail <> 0
                If AllowEmail <> 0 Then
                    If RouteStep IsNot Nothing Then
                        sendMail = RouteStep.NotifyEmail
                    End If
                End If

                ' A target of 0 or -6 means there is no single named user. The step type then
                ' decides between a shared queue item, one item per user, a least-loaded pick, or
                ' an end-of-route item.
                If UserIDGoingTo = 0 Or UserIDGoingTo = -6 Then
                    If RouteStep.StepType = FBEnumerations.RouteStepType.MultiQueue Then
                        'Generate a single routed item to an unassigned user.
                        Dim TempRI As New RoutedItem
                        ' A MultiQueue step gets exactly one item with UserID 0 and sibling 0, and
                        ' its ID alone becomes the result.
                        Me.WireObject(TempRI)
                        TempRI.RoutedObjectID = ObjectID
                        TempRI.RoutedObjectType = ObjectType
                        TempRI.UserID = 0
                        TempRI.ByUserID = ByUserID
                        TempRI.DueDate = DateTime.Parse(DueDate)
                        TempRI.Comment = Comment
                        TempRI.Status = FBEnumerations.RoutedItemStatus.Active
                        ' Completed and ProcessDate get the fixed date 1990/01/01 rather than a
                        ' real time, the same as on every active item created in this method.
                        TempRI.Completed = DateTime.Parse("1990/01/01")
                        TempRI.RouteStepID = RouteStep.RouteStepID
                        TempRI.RoutePathID = RoutePathID
                        TempRI.CallingRoutedItemID = CallingRoutedItemID
                        TempRI.SiblingRoutedItemID = 0
                        TempRI.ParentRoutedItemID = ParentRoutedItemID
                        TempRI.OriginatorID = OriginatorID
                        TempRI.StartDate = Now
                        TempRI.RouteWait = CType(RouteWait, FBEnumerations.RouteWaitState)
                        TempRI.Direction = DirectionGoing
                        TempRI.ProcessDate = DateTime.Parse("1990/01/01")
                        TempRI.StreamGUID = StreamGUID
                        TempRI.RouteStepTaskID = RouteStepTaskID

                        'Save RoutedItem to get ID
                        Me.SaveObjectItem(TempRI)

                        ' RoutedItemID is only known after SaveObjectItem has written the row.
                        sNewRoutedIDString = TempRI.RoutedItemID.ToString()

                    Else
                        If UserIDGoingTo = -6 Then

                            Dim rit As RoutedItem = CType(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, ParentRoutedItemID), RoutedItem)
                            ' For the -6 code, the parent item's pick list replaces the passed
                            ' UserList, so the blank-list check and the split below work on that
                            ' pick list.
                            UserList = rit.GetPickList()
                        End If
                        ' The Not(...) wrapper turns three inequalities into "is MultiAll,
                        ' MultiVote or MultiLoad". So a blank list throws for those three types
                        ' and for Anonymous steps. A blank list on a Standard or EndStep step
                        ' continues, and that step's groups and users are still read below.
                        If String.IsNullOrEmpty(UserList) AndAlso (Not (RouteStep.StepType <> FBEnumerations.RouteStepType.MultiAll AndAlso RouteStep.StepType <> FBEnumerations.RouteStepType.MultiVote AndAlso RouteStep.StepType <> FBEnumerations.RouteStepType.MultiLoad) OrElse RouteStep.StepType = FBEnumerations.RouteStepType.Anonymous) Then
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(String.Format(My.Resources.Workflow_RouteStep_UserList_Is_Blank, RouteStep.Name)), Me)
                        End If

                        If UserIDGoingTo = -6 Then
                            Dim usr As User
                            Dim userIdList As New ArrayList
                            ' The comma-separated IDs filter one user query. FindUser keeps each
                            ' user in sValidUsers only once, even if the same ID appears twice in
                            ' the list.
                            userIdList.AddRange(UserList.Split(","c))
                            Dim uc As New UserCollection
                            WireCollection(uc)
                            uc.Filter.MultiIDs.AddRange(userIdList)
                            GetCollection(uc)
                            For Each usr In uc
                                If sValidUsers.FindUser(usr.UserID) Is Nothing Then
                                    sValidUsers.Add(usr)
                                End If
                                If Not userIdList.Contains(usr.UserID) Then
                                    lstBadUsers.Add(usr.GetDisplayName)
                                End If
                            Next
                        End If
                        ' rMinVal starts high so that the first MultiLoad user's item count always
                        ' beats it. rMinUser stays 0 when no user is chosen, and that skips the
                        ' MultiLoad item further down.
                        Dim rMinVal As Long = 999999
                        Dim rMinUser As Long = 0

                        ' Anonymous Route Steps have no steps in the UserList. It is all encoded in the ExtendedProperties of the RouteStep.
                        If RouteStep.RouteStepID > 0 Then
                            If UserList.Contains("G") Then 'This condition will be true if any group is involved
                                RouteStep.UserList = UserList
                            End If
                            ' For each group on the step, its members are loaded. A group with no
                            ' members is recorded by name in lstBadGroups, inactive members go to
                            ' lstBadUsers, and active members not already present are added to
                            ' sValidUsers.
                            RouteStep.Groups.Fill()
                            For Each tmpGroup As Group In RouteStep.Groups
                                tmpGroup.Users.Filter.GroupID = tmpGroup.GroupID
                                GetCollection(tmpGroup.Users)

                                Dim tmpUser As User
                                If tmpGroup.Users.Count = 0 Then
                                    lstBadGroups.Add(tmpGroup.Name)
                                Else
                                    For Each tmpUser In tmpGroup.Users
                                        If Not tmpUser.Active Then
                                            lstBadUsers.Add(tmpUser.GetDisplayName)
                                        ElseIf sValidUsers.FindUser(tmpUser.UserID) Is Nothing Then
                                            sValidUsers.Add(tmpUser)
                                        End If
                                    Next
                                End If
                            Next tmpGroup
                        End If

                        If RouteStep.RouteStepID > 0 Then
                            ' Fills RouteStep.Users from the originator, document, routing user,
                            ' parent item and path before that collection is read. Active users
                            ' join sValidUsers unless already present, and inactive ones are
                            ' recorded by Name.
                            FBFunctions.UserListFill_WithSpecialUsers(Me, RouteStep, OriginatorID, TempDoc, ByUserID, ParentRoutedItemID, RoutePathID)
                            Dim tmpUser As User
                            For Each tmpUser In RouteStep.Users
                                If Not tmpUser.Active Then
                                    lstBadUsers.Add(tmpUser.Name)
                                ElseIf sValidUsers.FindUser(tmpUser.UserID) Is Nothing Then
                                    sValidUsers.Add(tmpUser)
                                End If
                            Next
                        End If

                        ' Throw error if sending to Steps with blank Group or User List.
                        If sValidUsers.Count = 0 AndAlso RouteStep.RouteStepID > 0 Then
                            Dim sMessage As New StringBuilder
                            If lstBadUsers.Count = 1 Then
                                sMessage.AppendLine(String.Format(My.Resources.Workflow_RouteStep_User_Inactive, String.Join(",", lstBadUsers.ToArray), RouteStep.Name))
                            ElseIf lstBadUsers.Count > 1 Then
                                sMessage.AppendLine(String.Format(My.Resources.Workflow_RouteStep_UserList_Inactive, String.Join(",", lstBadUsers.ToArray), RouteStep.Name))
                            End If
                            If lstBadGroups.Count = 1 Then
                                sMessage.AppendLine(String.Format(My.Resources.Workflow_RouteStep_Group_Empty, String.Join(",", lstBadGroups.ToArray), RouteStep.Name))
                            ElseIf lstBadGroups.Count > 1 Then
                                sMessage.AppendLine(String.Format(My.Resources.Workflow_RouteStep_GroupList_Empty, String.Join(",", lstBadGroups.ToArray), RouteStep.Name))
                            End If
                            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_RouteStep_Groups_Or_Users_Empty, New Exception(sMessage.ToString), Me)
                        End If

                        ' Per valid user, by step type: MultiAll, MultiVote and Anonymous create a
                        ' linked item each, EndStep creates an unlinked item each, and MultiLoad
                        ' only counts the user's current workload here.
                        For Each tmpUser As User In sValidUsers
                            If RouteStep.StepType = FBEnumerations.RouteStepType.MultiAll Or RouteStep.StepType = FBEnumerations.RouteStepType.MultiVote Or RouteStep.StepType = FBEnumerations.RouteStepType.Anonymous Then
                                'Generate a routed item for each user in the user list.
                                Dim TempRI As New RoutedItem
                                Me.WireObject(TempRI)
                                TempRI.RoutedObjectID = ObjectID
                                TempRI.RoutedObjectType = ObjectType
                                TempRI.UserID = tmpUser.UserID
                                TempRI.ByUserID = ByUserID
                                TempRI.DueDate = DateTime.Parse(DueDate)
                                TempRI.Comment = Comment
                                TempRI.Status = FBEnumerations.RoutedItemStatus.Active
                                TempRI.Completed = DateTime.Parse("1990/01/01")
                                TempRI.RouteStepID = RouteStep.RouteStepID
                                TempRI.RoutePathID = RoutePathID
                                TempRI.CallingRoutedItemID = CallingRoutedItemID
                                ' The first user's item is saved with sibling 0 and then saved
                                ' again pointing to its own ID; later users get that ID. For
                                ' example, with users A, B and C where A's item is 501, the items
                                ' for B (502) and C (503) both carry sibling 501.
                                TempRI.SiblingRoutedItemID = lInitialSiblingRoutedItemID
                                TempRI.ParentRoutedItemID = ParentRoutedItemID
                                TempRI.OriginatorID = OriginatorID
                                TempRI.StartDate = Now
                                TempRI.RouteWait = CType(RouteWait, FBEnumerations.RouteWaitState)
                                TempRI.Direction = DirectionGoing
                                TempRI.ProcessDate = DateTime.Parse("1990/01/01")
                                TempRI.StreamGUID = StreamGUID
                                TempRI.RouteStepTaskID = RouteStepTaskID

                                'Save RoutedItem to get ID
                                Me.SaveObjectItem(TempRI)

                                sNewRoutedIDString = TempRI.RoutedItemID.ToString()
                                If TempRI.SiblingRoutedItemID = 0 Then
                                    TempRI.SiblingRoutedItemID = TempRI.RoutedItemID
                                    Me.SaveObjectItem(TempRI)
                                End If
                                If lInitialSiblingRoutedItemID = 0 Then
                                    lInitialSiblingRoutedItemID = CType(sNewRoutedIDString, Long)
                                End If
                            ElseIf RouteStep.StepType = FBEnumerations.RouteStepType.EndStep Then
                                Dim TempRI As New RoutedItem
                                Me.WireObject(TempRI)
                                TempRI.RoutedObjectID = ObjectID
                                TempRI.RoutedObjectType = ObjectType
                                TempRI.UserID = tmpUser.UserID
                                TempRI.ByUserID = ByUserID
                                TempRI.DueDate = DateTime.Parse(DueDate)
                                TempRI.Comment = Comment
                                TempRI.Status = FBEnumerations.RoutedItemStatus.Active
                                TempRI.Completed = DateTime.Parse("1990/01/01")
                                TempRI.RouteStepID = RouteStep.RouteStepID
                                TempRI.RoutePathID = RoutePathID
                                TempRI.CallingRoutedItemID = CallingRoutedItemID
                                TempRI.SiblingRoutedItemID = 0
                                TempRI.ParentRoutedItemID = ParentRoutedItemID
                                TempRI.OriginatorID = OriginatorID
                                TempRI.StartDate = Now
                                TempRI.RouteWait = CType(RouteWait, FBEnumerations.RouteWaitState)
                                TempRI.Direction = DirectionGoing
                                TempRI.ProcessDate = DateTime.Parse("1990/01/01")
                                TempRI.StreamGUID = StreamGUID
                                TempRI.RouteStepTaskID = RouteStepTaskID

                                'Save RoutedItem to get ID
                                Me.SaveObjectItem(TempRI)

                                sNewRoutedIDString = TempRI.RoutedItemID.ToString()
                            ElseIf RouteStep.StepType = FBEnumerations.RouteStepType.MultiLoad Then

                                ' Counts the user's active items in the routed file's project. The
                                ' strict < below keeps the earlier user on a tie; for counts 4, 2,
                                ' 2 the second user wins.
                                Dim TmpCol As New RoutedItemCollection
                                TmpCol.Filter.Status = FBEnumerations.RoutedItemStatus.Active
                                TmpCol.Filter.ProjectID = TempFile.ProjectID
                                TmpCol.Filter.UserID = tmpUser.UserID
                                TmpCol.Populate(m_DataObject.GetCollection_RoutedItems(TmpCol))

                                If TmpCol.Count = -1 Then
                                    If rMinVal = -1 Then
                                        rMinUser = tmpUser.UserID
                                    End If
                                Else
                                    If TmpCol.Count < rMinVal Then
                                        rMinVal = TmpCol.Count
                                        rMinUser = tmpUser.UserID
                                    End If
                                End If

                            End If

                            ' MultiLoad iterations append the unchanged, still-empty ID, which
                            ' adds bare commas that the cleanup below removes.
                            sUserNames += "," & sNewRoutedIDString
                        Next

                        ' Only a MultiLoad step that picked a user gets this single item, so the
                        ' result is one ID even though several users were checked.
                        If RouteStep.StepType = FBEnumerations.RouteStepType.MultiLoad And rMinUser <> 0 Then
                            '*****************************************************************************
                            'Add routed item for the MultiLoad Minimum
                            '*****************************************************************************

                            Dim TempRI As New RoutedItem
                            Me.WireObject(TempRI)
                            TempRI.RoutedObjectID = ObjectID
                            TempRI.RoutedObjectType = ObjectType
                            TempRI.UserID = rMinUser
                            TempRI.ByUserID = ByUserID
                            TempRI.DueDate = DateTime.Parse(DueDate)
                            TempRI.Comment = Comment
                            TempRI.Status = FBEnumerations.RoutedItemStatus.Active
                            TempRI.Completed = DateTime.Parse("1990/01/01")
                            TempRI.RouteStepID = RouteStep.RouteStepID
                            TempRI.RoutePathID = RoutePathID
                            TempRI.CallingRoutedItemID = CallingRoutedItemID
                            TempRI.SiblingRoutedItemID = 0
                            TempRI.ParentRoutedItemID = ParentRoutedItemID
                            TempRI.OriginatorID = OriginatorID
                            TempRI.StartDate = Now
                            TempRI.RouteWait = CType(RouteWait, FBEnumerations.RouteWaitState)
                            TempRI.Direction = DirectionGoing
                            TempRI.ProcessDate = DateTime.Parse("1990/01/01")
                            TempRI.StreamGUID = StreamGUID
                            TempRI.RouteStepTaskID = RouteStepTaskID

                            'Save RoutedItem to get ID
                            Me.SaveObjectItem(TempRI)

                            sNewRoutedIDString = TempRI.RoutedItemID.ToString()
                            sUserNames += "," & sNewRoutedIDString
                        ElseIf RouteStep.RouteStepID = 0 Then
                            '*****************************************************************************
                            'Completed step logic. The originator is put back on his own Routing Chain
                            '*****************************************************************************
                            Dim TempRI As New RoutedItem
                            ' Step ID 0 closes the route. The originator gets a waiting, forward
                            ' item with step -1 and no calling or parent item, created by the
                            ' logged-in user. DueDate is assigned directly here rather than
                            ' parsed, and the originator is emailed at once.
                            Me.WireObject(TempRI)
                            TempRI.RoutedObjectID = ObjectID
                            TempRI.RoutedObjectType = ObjectType
                            TempRI.UserID = OriginatorID
                            TempRI.ByUserID = m_LoggedInUser.UserID
                            TempRI.Comment = Comment
                            TempRI.Status = FBEnumerations.RoutedItemStatus.Active
                            TempRI.DueDate = DueDate
                            TempRI.RouteStepID = -1
                            TempRI.RoutePathID = RoutePathID
                            TempRI.CallingRoutedItemID = 0
                            TempRI.SiblingRoutedItemID = 0
                            TempRI.ParentRoutedItemID = 0
                            TempRI.OriginatorID = OriginatorID
                            TempRI.StartDate = Now
                            TempRI.RouteWait = FBEnumerations.RouteWaitState.Wait
                            TempRI.Direction = FBEnumerations.RoutedItemDirection.Forward
                            TempRI.ProcessDate = CType("1990/01/01", DateTime)
                            TempRI.StreamGUID = StreamGUID
                            TempRI.RouteStepTaskID = RouteStepTaskID

                            'Save RoutedItem to get ID
                            Me.SaveObjectItem(TempRI)

                            SendRouteEmail(TempRI)
                        ElseIf RouteStep.RouteStepID = -1 Then
                            'Document's AdHoc End tests the latest item of RoutedItems and will check if active or not. This added step will ensure that the last active routed user
                            'to end workflow will not send the document back to the originator in its full and only RoutedItem chain.
                            Dim TempRI As New RoutedItem
                            ' UserID -999 and Inactive status with Completed set to now mark this
                            ' closing item. No StartDate or StreamGUID is set, and no email is
                            ' sent.
                            Me.WireObject(TempRI)
                            TempRI.RoutedObjectID = ObjectID
                            TempRI.RoutedObjectType = ObjectType
                            TempRI.UserID = -999
                            TempRI.ByUserID = m_LoggedInUser.UserID
                            TempRI.Comment = "AdHoc End - " + Comment
                            TempRI.Status = FBEnumerations.RoutedItemStatus.Inactive
                            TempRI.DueDate = DueDate
                            TempRI.RouteStepID = -1
                            TempRI.RoutePathID = RoutePathID
                            TempRI.CallingRoutedItemID = 0
                            TempRI.SiblingRoutedItemID = 0
                            TempRI.ParentRoutedItemID = 0
                            TempRI.OriginatorID = OriginatorID
                            TempRI.Completed = Now
                            TempRI.RouteWait = FBEnumerations.RouteWaitState.Wait
                            TempRI.Direction = FBEnumerations.RoutedItemDirection.Forward
                            TempRI.ProcessDate = CType("1990/01/01", DateTime)
                            TempRI.RouteStepTaskID = RouteStepTaskID

                            'Save RoutedItem to get ID
                            Me.SaveObjectItem(TempRI)
                        End If

                        ' Removes the empty entries left by MultiLoad iterations. For two
                        ' MultiLoad users and new item 701, ",," plus ",701" gives ",,,701", the
                        ' replace leaves ",701", and the next line strips the comma to give "701".
                        sUserNames = Replace(sUserNames, ",,", String.Empty)

                        ' Strips the single leading comma that every append adds, so ",501,502"
                        ' from two MultiAll users becomes "501,502".
                        If Len(sUserNames) > 1 And Left(sUserNames, 1) = "," Then sUserNames = Mid(sUserNames, 2)

                        sNewRoutedIDString = sUserNames
                    End If
                Else
                    ' We finally have a normal situation where a user is routed somewhere. If there are active delegations on the users part, we will make the
                    ' routed item on the delegate's name.
                    Dim TempRI As New RoutedItem
                    Dim DelegateuserID As Long
                    ' The -999 code skips the delegation lookup and is used as it stands.
                    If UserIDGoingTo = -999 Then
                        DelegateuserID = UserIDGoingTo
                    Else
                        DelegateuserID = GetDelegateUserID(UserIDGoingTo, RoutingRuleContext)
                    End If
                    ' When the target has delegated, a document comment under the original user's
                    ' name records the hand-off. The item goes to the delegate, with the original
                    ' target as ByUserID.
                    If UserIDGoingTo <> DelegateuserID Then
                        Dim UserRouteTo As User = CType(GetObjectItem(FBEnumerations.ObjectType.User, UserIDGoingTo), User)
                        Dim NewDocumentComment As New DocumentComment
                        Me.WireObject(NewDocumentComment)
                        NewDocumentComment.UserID = UserIDGoingTo
                        ' The comment shows the display name when the user has one and the login
                        ' name otherwise.
                        If Not String.IsNullOrEmpty(UserRouteTo.DisplayName) Then
                            NewDocumentComment.UserDisplayName = UserRouteTo.DisplayName
                        Else
                            NewDocumentComment.UserDisplayName = UserRouteTo.Name
                        End If
                        NewDocumentComment.CommentDate = Date.Now
                        NewDocumentComment.CommentText = My.Resources.Workflow_RoutedToDelegate
                        NewDocumentComment.DocumentID = ObjectID
                        NewDocumentComment.Save()
                        TempRI.UserID = DelegateuserID
                        TempRI.ByUserID = UserIDGoingTo
                    Else
                        ' The -9 path returns the item to ByUserID in both fields, whatever user
                        ' the path lookup found, as long as no delegation applies.
                        If bumped Then
                            TempRI.UserID = ByUserID
                            TempRI.ByUserID = ByUserID
                        Else
                            TempRI.UserID = UserIDGoingTo
                            TempRI.ByUserID = ByUserID
                        End If
                    End If

                    'Generate a routed item for the table.
                    Me.WireObject(TempRI)
                    TempRI.RoutedObjectID = ObjectID
                    TempRI.RoutedObjectType = ObjectType
                    TempRI.DueDate = DateTime.Parse(DueDate)
                    TempRI.Comment = Comment
                    TempRI.Status = FBEnumerations.RoutedItemStatus.Active
                    TempRI.Completed = DateTime.Parse("1990/01/01")
                    TempRI.RouteStepID = RouteStep.RouteStepID
                    TempRI.RoutePathID = RoutePathID
                    TempRI.CallingRoutedItemID = CallingRoutedItemID
                    ' A single-user item is not part of any sibling set.
                    TempRI.SiblingRoutedItemID = 0
                    TempRI.ParentRoutedItemID = ParentRoutedItemID
                    TempRI.OriginatorID = OriginatorID
                    TempRI.StartDate = Now
                    TempRI.RouteWait = CType(RouteWait, FBEnumerations.RouteWaitState)
                    TempRI.Direction = DirectionGoing
                    TempRI.ProcessDate = DateTime.Parse("1990/01/01")
                    TempRI.StreamGUID = StreamGUID
                    TempRI.RouteStepTaskID = RouteStepTaskID

                    'Save RoutedItem to get ID
                    Me.SaveObjectItem(TempRI)

                    sNewRoutedIDString = TempRI.RoutedItemID.ToString()
                End If

            Catch ex As Exception
                ' Every failure, including the validation FBExceptions thrown above, is rewrapped
                ' as a Data_Commit_Error, so the original message is found in the inner exception.
                Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
            Finally
                If openedConnection Then
                    m_DataObject.CloseConnection()
                End If
            End Try

            Return sNewRoutedIDString
        End Function

        ''' <summary>
        ''' Follows out-of-office delegation only when a context is given and its route has
        ''' Delegation enabled; otherwise the passed ID is returned. Given A out of office
        ''' delegating to B, with B present, the result is B, provided B's projects include the
        ''' context project; if they do not, it throws. Each absent delegate that delegates again
        ''' extends the chain, and the counter, starting at 1, throws when it reaches 5, that is,
        ''' when the fourth delegate looked up is also away and delegating.
        ''' </summary>
        Public Function GetDelegateUserID(UserID As Long, Context As RoutingRuleContext) As Long
            Dim DelegateUserID As Long
            Dim User_Create_Delegate As New User
            Dim UserArray As Integer

            ' Uses the shared Users collection, so its filter is left set to the last user looked
            ' up here.
            Users.Filter.UserID = UserID
            Users.Fill()

            User_Create_Delegate = Users(0)
            UserArray = 1
            If User_Create_Delegate Is Nothing Then
                DelegateUserID = UserID
            Else
                'Make sure we have a Delegate User and dont get suck in an infinite loop of auth.
                If User_Create_Delegate.OutOfOffice = True And User_Create_Delegate.DelegateUserID > 0 AndAlso Context IsNot Nothing AndAlso Context.Route.Delegation Then
                    Do While User_Create_Delegate.OutOfOffice = True And User_Create_Delegate.DelegateUserID > 0
                        Dim DelegateUser As User

                        Users.Filter.UserID = User_Create_Delegate.DelegateUserID
                        Users.Fill()
                        DelegateUser = Users(0)

                        If DelegateUser.OutOfOffice = True And DelegateUser.DelegateUserID > 0 Then
                            User_Create_Delegate = DelegateUser
                            UserArray = UserArray + 1
                            If UserArray >= 5 Then Throw New FBException("Exceeded the maximum users in the delegation chain - looked for 5 different users.")
                        Else
                            ' Retrieve the collection and filter by user ID
                            DelegateUser.Projects.Filter.UserID = DelegateUser.UserID

                            ' Fill the collection from the database
                            DelegateUser.Projects.Fill()

                            ' Reads all of the delegate's projects and checks for the context
                            ' project's ID.
                            Dim projIsChecking = DelegateUser.Projects.Cast(Of Project).ToList.Any(Function(p) p.ProjectID = Context.Project.ProjectID)

                            If Not projIsChecking Then
                                Throw New FBException("Delegate user is not authorized to project")
                            End If

                            If DelegateUser IsNot Nothing And DelegateUser.UserID > 0 Then
                                DelegateUserID = DelegateUser.UserID
                                Exit Do
                            End If
                        End If
                    Loop

                Else
                    ' Without delegation active for this user and route, the item stays with the
                    ' original user.
                    DelegateUserID = UserID
                End If
            End If
            Return DelegateUserID
        End Function

        ''' <summary>
        ''' Returns False when the target user is inactive, cannot be loaded, or the event cancels
        ''' the mail. It returns True when the user's FBWeb_DisableWFNotification property is "1",
        ''' in which case nothing is sent, and it also returns True once sending has been reached,
        ''' even if no address was available.
        ''' </summary>
        Public Function SendRouteEmail(RI As RoutedItem) As Boolean
            If RI Is Nothing Then Throw New ArgumentNullException("RoutedItem param is null")

            Dim actUser As User = Nothing
            ' Lookup errors are swallowed, so actUser stays Nothing and the method returns False
            ' at the check further down, after the routed object has been loaded.
            Try
                actUser = CType(Me.GetObjectItem(FBEnumerations.ObjectType.User, RI.UserID), User)
                If Not actUser.Active Then
                    Return False
                End If
                If Not actUser.ExtendedProperties.Filled() Then actUser.ExtendedProperties.Fill()
                Dim sDisableWFNotification As String = actUser.ExtendedProperties.GetPropertyValue("FBWeb_DisableWFNotification")
                If Not String.IsNullOrEmpty(sDisableWFNotification) Then
                    If sDisableWFNotification = "1" Then
                        Return True
                    End If
                End If
            Catch ex As Exception

            End Try

            Dim actProject As Project = Nothing
            Dim actFile As File = Nothing
            Dim actDoc As Document = Nothing
            Dim actBox As Box = Nothing

            Dim ByUser As User = Nothing
            Dim RouteStep As RouteStep = Nothing
            Dim FBRoute As Route = Nothing
            Dim AnonVisit As AnonVisit = Nothing

            ' Loads the routed object and adds it, and its file when there is one, into the loaded
            ' project's collections before the project is wired. A document with no file takes its
            ' project from RelProjectID, and a file takes its project from Me.Projects instead of
            ' loading it.
            Select Case RI.RoutedObjectType
                Case FBEnumerations.ObjectType.Box
                    actBox = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Box, RI.RoutedObjectID), Box)
                    actProject = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Project, actBox.ProjectID), Project)
                    actProject.Boxes.Add(actBox)
                    Me.WireObject(actProject)
                Case FBEnumerations.ObjectType.Document
                    actDoc = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Document, RI.RoutedObjectID), Document)
                    If actDoc.FileID <> 0 Then
                        actFile = CType(Me.GetObjectItem(FBEnumerations.ObjectType.File, actDoc.FileID), File)
                        actFile.Documents.Add(actDoc)
                        actProject = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Project, actFile.ProjectID), Project)
                        actProject.Files.Add(actFile)
                    Else
                        actProject = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Project, actDoc.RelProjectID), Project)
                    End If
                    Me.WireObject(actProject)
                Case FBEnumerations.ObjectType.File
                    actFile = CType(Me.GetObjectItem(FBEnumerations.ObjectType.File, RI.RoutedObjectID), File)
                    actProject = Me.Projects.FindProject(actFile.ProjectID)
                    actProject.Files.Add(actFile)
                    Me.WireObject(actProject)
            End Select

            Try
                ByUser = CType(Me.GetObjectItem(FBEnumerations.ObjectType.User, RI.ByUserID), User)
            Catch e As Exception

            End Try
            ' Step IDs -1 and 0 are the end-of-route items created by RouteObject. For those no
            ' step or route is loaded, so only the standard message below can be built.
            If RI.RouteStepID <> -1 And RI.RouteStepID <> 0 Then
                Try
                    RouteStep = CType(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, RI.RouteStepID), RouteStep)
                Catch e As Exception

                End Try

                Try
                    FBRoute = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Route, RouteStep.RouteID), Route)
                Catch ex As Exception

                End Try
            End If

            If actUser Is Nothing Then Return False 'If no user exit.

            ' Failures are ignored here, for example when the routed object is a box and actFile
            ' is Nothing, so RI.Field stays as it was.
            Try
                actProject.Fields.Fill()
                RI.Field = actFile.Field
            Catch ex As Exception

            End Try

            Dim sSubject As String = String.Empty
            Dim sMessage As String = String.Empty
            Dim sPlainText As String = String.Empty
            Dim sFBIPWebLink As String = Me.m_DataObject.SourceUrl
            Dim AttachDocumentPDF As Boolean
            ' The data source URL counts only when it carries an http or https scheme; otherwise
            ' the ServerURL setting is used.
            If Not (sFBIPWebLink.ToUpper.Contains("HTTP://") Or sFBIPWebLink.ToUpper.Contains("HTTPS://")) Then
                sFBIPWebLink = Settings.GetPropertyValue("ServerURL")
            End If

            Dim ToEmail As String = String.Empty
            If actUser IsNot Nothing Then
                ToEmail = actUser.Email
            End If
            Dim FromEmail As String = String.Empty
            Dim FromDisplayName As String = String.Empty
            Dim CustEmail As ExtendedProperty = Nothing
            ' The sender is the route's WorkflowFromEmail, then the routing user's email, and
            ' finally DoNotReplyEmailAddress when the event handlers leave it blank.
            If Not IsNothing(FBRoute) Then
                FromEmail = FBRoute.WorkflowFromEmail
            End If
            If String.IsNullOrEmpty(FromEmail) AndAlso ByUser IsNot Nothing Then
                FromEmail = ByUser.Email
            End If
            If ByUser IsNot Nothing Then
                FromDisplayName = ByUser.GetDisplayName()
            End If
            'Create the context
            Dim m_context As New RoutingRuleContext With {.Project = actProject, .File = actFile, .Document = actDoc, .Route = FBRoute, .RouteStep = RouteStep, .RoutedItem = RI, .Dictionary = New Hashtable}
            ' Anonymous steps mail the visitor recorded for the document, not the assigned user,
            ' and pass the visit and eForm IDs to the replacements. This needs the routed object
            ' to be a document.
            If RouteStep IsNot Nothing AndAlso RouteStep.StepType = FBEnumerations.RouteStepType.Anonymous Then
                AnonVisit = FBFunctions.GetAnonVisitFromDocumentID(Me, actDoc.DocumentID)
                ToEmail = AnonVisit.Email
                m_context.Dictionary("VisitGUID") = AnonVisit.AnonVisitID
                m_context.Dictionary("AnonEFormID") = RI.AnonEFormID
            End If

            ' A Custom_Email flag on the step wins. Otherwise the parent route is checked, while
            ' the attachment setting still comes from the route itself. In both cases the default
            ' templates get the replacements.
            If RI.RouteStepID <> -1 And RI.RouteStepID <> 0 Then
                If RouteStep.StepType = FBEnumerations.RouteStepType.Anonymous Then
                    sMessage = My.Resources.DefaultTemplateAnonymous
                    sPlainText = My.Resources.CustomEmailPlainTextAnonymous
                Else
                    sMessage = My.Resources.DefaultTemplate
                    sPlainText = My.Resources.CustomEmailPlainText
                End If

                If Not RouteStep.ExtendedProperties.Filled() Then RouteStep.ExtendedProperties.Fill()
                CustEmail = RouteStep.ExtendedProperties.FindExtendedProperty("Custom_Email", "TRUE", 0, 0, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                If CustEmail IsNot Nothing Then
                    'Setup message and subject
                    StandardStringReplacements(sMessage, m_context, actUser, sSubject, sPlainText)
                    AttachDocumentPDF = CheckDocWithAttachmentEnabled(RouteStep)

                Else
                    Dim ParentRoute As Route = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Route, FBRoute.ParentRouteID), Route)

                    If Not ParentRoute.ExtendedProperties.Filled Then ParentRoute.ExtendedProperties.Fill()

                    CustEmail = ParentRoute.ExtendedProperties.FindExtendedProperty("Custom_Email", "TRUE", 0, 0, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                    'Setup message and subject
                    StandardStringReplacements(sMessage, m_context, actUser, sSubject, sPlainText)
                    AttachDocumentPDF = CheckDocWithAttachmentEnabled(FBRoute)

                End If

            End If

            ' Also reached when neither the step nor the parent route has Custom_Email set, in
            ' which case the message built above is overwritten by the non-custom template. With
            ' no project loaded, the subject is just " Document Routed to You" with its leading
            ' space.
            If CustEmail Is Nothing Then
                'Setup the standard message
                'Setup message and subject
                If actProject IsNot Nothing Then
                    'The sent email should have only the project name e.g. if folder name is OEM_CoreDemo the subject should be CoreDemo.
                    If actProject.ProjectType.Equals("OEM") AndAlso actProject.Name.StartsWith("OEM_") Then
                        sSubject = actProject.Name.Substring(4)
                    Else
                        sSubject = actProject.Name
                    End If
                End If
                sSubject += " Document Routed to You"
                If RouteStep IsNot Nothing AndAlso RouteStep.StepType = FBEnumerations.RouteStepType.Anonymous Then
                    sMessage = My.Resources.NonCustomEmailAnonymousTemplate
                    sPlainText = My.Resources.NonCustomPlainTextAnonymousEmail
                Else
                    sMessage = My.Resources.NonCustomEmailTemplate
                    sPlainText = My.Resources.NonCustomPlainTextEmail
                End If
                StandardStringReplacements(sMessage, m_context, actUser, sSubject, sPlainText)

            End If

            'BEGIN------------------------------------------------------------------------------------------------------------------
            'Event Handler for Custom Emails
            Dim ea As New JalneVan.FBEventArgs.WorkflowEmailEventArgs
            ' Handlers can rewrite the message, recipient, sender and subject and can supply the
            ' server and port. The plain text is passed to handlers, but their changes to it are
            ' not read back.
            ea.IsLocal = Me.m_DataObject.Local
            ea.RoutedItem = RI
            ea.Cancel = False
            ea.Message = sMessage
            ea.PlainText = sPlainText
            ea.EMail = ToEmail
            ea.EMailFrom = FromEmail
            ea.Subject = sSubject
            RaiseEvent FBEvent_Workflow_EMail(Me, ea)

            ' A cancelled event sends nothing and reports False.
            If ea.Cancel Then
                Return False
            Else
                sMessage = ea.Message
                ToEmail = ea.EMail
                FromEmail = ea.EMailFrom
                If String.IsNullOrEmpty(FromEmail) Then
                    FromEmail = DoNotReplyEmailAddress
                End If
                sSubject = ea.Subject
                Dim sServerIP As String = ea.ServerIP
                Dim iPort As Integer = ea.Port
                'END------------------------------------------------------------------------------------------------------------------

                If ToEmail <> String.Empty And FromEmail <> String.Empty Then

                    ' The overload that takes actDoc is used when the step or route enables a PDF
                    ' attachment of the document.
                    If AttachDocumentPDF Then
                        Me.SendMail(ToEmail, FromEmail, sSubject, sMessage, sServerIP, iPort, actDoc, sPlainText)
                    Else
                        Me.SendMail(ToEmail, FromEmail, sSubject, sMessage, sServerIP, iPort, sPlainText)
                    End If
                End If
                Return True
            End If

        End Function

#End Region

    End Class

End Namespace
