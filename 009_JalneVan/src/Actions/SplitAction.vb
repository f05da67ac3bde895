' Drives a workflow action that splits a routed item into parallel branches, later joins them
' back, or cancels them, depending on the configured role. ConfigScreen fills the editing control
' from the fields and ConfigSave copies the edited values back, so the combo index and the role
' value must stay aligned. In the Split role, Execute gives each branch a stream identifier of the
' form code:guid:index, appended after a "|" to any parent stream, and stores a pending flag and a
' path comment per stream in the route path's extended properties. The Join and Cancel roles read
' that same flag, identifier and comment state to decide whether to wait or to pop back to the
' parent stream. The comments from finished branches are merged into the parent stream's comment.
Imports System.Xml.Serialization
Imports JalneVan.Conditions
Imports Core.Models.Enums

Namespace Actions

    ''' <summary>
    ''' Parallel routing action; its state is configured at design time and read by Execute when a
    ''' routed item reaches the step.
    ''' </summary>
    Public Class SplitAction

        Inherits Action

        Private _description As String
        ''' <summary>
        ''' Chooses which branch of Execute runs; it is stored and restored through the combo box
        ''' index, so enumeration values must match combo positions.
        ''' </summary>
        Private _selectedRole As FBEnumerations.SplitStencilRole
        ''' <summary>
        ''' Used as the first part of every stream segment and as the prefix of the pending-flag and
        ''' saved-comment keys, so a Split and its matching Join or Cancel must share it.
        ''' </summary>
        Private _code As String
        ''' <summary>
        ''' When set, the Split role repeats the whole set of branches once for each value returned
        ''' by the user list term.
        ''' </summary>
        Private _multiStream As Boolean = False
        ''' <summary>
        ''' Evaluated only in multi-stream mode to produce one value per stream.
        ''' </summary>
        Private _userListTerm As Term
        ''' <summary>
        ''' Target step number for each branch; the list index becomes the branch index at the end
        ''' of each stream segment. Split reads its Count directly, so it must be set before that
        ''' role runs.
        ''' </summary>
        Private _childStepNumbers As List(Of Integer)
        ''' <summary>
        ''' Step ID codes that Join and Cancel use to pick out the routed items that belong to this
        ''' split's branches.
        ''' </summary>
        Private _childIdCodes As List(Of String)
        ''' <summary>
        ''' A value of -1 means Cancel leaves the next step unchanged; any other value redirects the
        ''' item there after cancelling.
        ''' </summary>
        Private _stepNumberAfterJoin As Integer = -1

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal Value As String)
                _description = Value
            End Set
        End Property

        Public Property SelectedRole() As FBEnumerations.SplitStencilRole
            Get
                Return _selectedRole
            End Get
            Set(ByVal Value As FBEnumerations.SplitStencilRole)
                _selectedRole = Value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return _code
            End Get
            Set(ByVal Value As String)
                _code = Value
            End Set
        End Property

        Public Property MultiStream() As Boolean
            Get
                Return _multiStream
            End Get
            Set(ByVal value As Boolean)
                _multiStream = value
            End Set
        End Property

        ''' <summary>
        ''' Serialized through TermSerializer so the term can be written as an XML element.
        ''' </summary>
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property UserListTerm() As Term
            Get
                Return _userListTerm
            End Get
            Set(ByVal value As Term)
                _userListTerm = value
            End Set
        End Property

        Public Property ChildStepNumbers() As List(Of Integer)
            Get
                Return _childStepNumbers
            End Get
            Set(ByVal Value As List(Of Integer))
                _childStepNumbers = Value
            End Set
        End Property

        Public Property ChildIDCodes() As List(Of String)
            Get
                Return _childIdCodes
            End Get
            Set(ByVal Value As List(Of String))
                _childIdCodes = Value
            End Set
        End Property

        Public Property StepNumberAfterJoin() As Integer
            Get
                Return _stepNumberAfterJoin
            End Get
            Set(ByVal Value As Integer)
                _stepNumberAfterJoin = Value
            End Set
        End Property

#Region "Base Action Functions"

        ''' <summary>
        ''' Copies the editor's controls into the fields; the role is taken from the combo's
        ''' selected index cast to the enumeration.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal uc As System.Windows.Forms.UserControl) As Boolean
            ValidateContext(ShortDescription)

            ' The argument is cast implicitly, so it must be the control built by ConfigScreen.
            Dim splitUC As SplitActionUC = uc
            _description = splitUC.txtTitle.Text
            _code = splitUC.txtCode.Text
            _selectedRole = CType(splitUC.cmbType.SelectedIndex, FBEnumerations.SplitStencilRole)
            _multiStream = splitUC.chkBoxMulti.Checked
            _userListTerm = splitUC.termUCUserList.Term

            Return True
        End Function

        ''' <summary>
        ''' Builds the editing control and binds the role combo to a table produced from the
        ''' enumeration, then selects the current role by its integer value.
        ''' </summary>
        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            ValidateContext(ShortDescription)

            Dim splitUC As New SplitActionUC
            splitUC.Context = Context
            splitUC.txtTitle.Text = _description
            splitUC.txtCode.Text = _code

            ' The resulting table supplies the Value and Display columns bound just below.
            Dim ds As DataSet = FBFunctions.DatasetFromEnumeration(_selectedRole)
            splitUC.cmbType.ValueMember = "Value"
            splitUC.cmbType.DisplayMember = "Display"
            splitUC.cmbType.DataSource = ds.Tables(0)
            ' Relies on row order matching enumeration values, the same assumption ConfigSave
            ' makes when casting back.
            splitUC.cmbType.SelectedIndex = CType(_selectedRole, Integer)

            splitUC.chkBoxMulti.Checked = _multiStream
            splitUC.termUCUserList.Context = Context
            splitUC.termUCUserList.Term = _userListTerm

            Return splitUC
        End Function

        ''' <summary>
        ''' Runs the configured role; Split fans the item out, Join either parks the item or moves
        ''' it up to the parent stream, and Cancel closes the branch items and moves up.
        ''' </summary>
        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
            Select Case _selectedRole

                Case FBEnumerations.SplitStencilRole.Split
                    ' Restored after all branches are routed, so the caller sees the step number
                    ' it had before the split.
                    Dim oldStepNumber As Integer = Context.GoToStepNumber
                    ' Kept so every branch routes the same routed item object, reassigned to the
                    ' context on each pass.
                    Dim routedItem As RoutedItem = Context.RoutedItem
                    Dim parentStreamGuid As String = Context.RoutedItem.StreamGUID

                    Dim restartAtException As Boolean = False
                    Dim startException As Integer
                    ' A "#Exception" suffix marks a restart of a single branch; the suffix is
                    ' removed and the last number in the identifier names the branch to resend.
                    If Not String.IsNullOrWhiteSpace(Context.RoutedItem.StreamGUID) AndAlso Context.RoutedItem.StreamGUID.Contains("#Exception") Then
                        restartAtException = True
                        Context.RoutedItem.StreamGUID = Context.RoutedItem.StreamGUID.Replace("#Exception", "")
                        parentStreamGuid = Context.RoutedItem.StreamGUID
                        ' Example: "P:g1:0|A:g2:2" gives last segment "A:g2:2" and startException
                        ' 2, so only the branch for the third child step runs.
                        Dim currentPaths() As String = parentStreamGuid.Split("|")
                        Dim currentPath() As String = currentPaths(currentPaths.Length - 1).Split(":")
                        startException = CType(currentPath(currentPath.Length - 1), Integer)
                    End If

                    ' Loads the route path properties once if needed, because the parent's comment
                    ' is read before any branch is built.
                    If Not Context.RoutePath.ExtendedProperties.Filled Then Context.RoutePath.ExtendedProperties.Fill()

                    Dim oldpath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & parentStreamGuid)
                    Dim oldComment As String = ""
                    ' Stored comments carry a leading "~"; it is stripped so the raw text is
                    ' passed on.
                    If oldpath IsNot Nothing Then oldComment = IIf(oldpath.PropertyValue.StartsWith("~"), oldpath.PropertyValue.Substring(1), oldpath.PropertyValue)

                    If Not MultiStream Then
                        ' One GUID shared by all branches of this split, so siblings differ only
                        ' in their trailing index.
                        Dim newCode As String = System.Guid.NewGuid.ToString
                        Dim paths As Integer = _childStepNumbers.Count - 1
                        For pathIndex As Integer = 0 To paths
                            'check for restart at exception
                            If restartAtException AndAlso pathIndex <> startException Then
                                Continue For
                            End If

                            ' Re-read before each branch so the lookups below see what the
                            ' previous branch saved.
                            Context.RoutePath.ExtendedProperties.Fill()
                            Dim newStep As Integer = _childStepNumbers(pathIndex)
                            Context.GoToStepNumber = newStep
                            Context.RoutedItem = routedItem
                            Dim newPathComment As String = ""

                            Context.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Active

                            ' if no exceptions, build parallel route identifier
                            If Not restartAtException Then
                                If String.IsNullOrEmpty(parentStreamGuid) Then
                                    ' Example: code "A", no parent, three child steps give
                                    ' "A:<guid>:0", "A:<guid>:1" and "A:<guid>:2"; with parent
                                    ' "P:g1:0" the first becomes "P:g1:0|A:<guid>:0".
                                    Context.RoutedItem.StreamGUID = String.Format("{0}:{1}:{2}", _code, newCode, pathIndex)
                                Else
                                    Context.RoutedItem.StreamGUID = parentStreamGuid & "|" & String.Format("{0}:{1}:{2}", _code, newCode, pathIndex)
                                End If
                            End If

                            ' Each branch inherits the parent's comment under a key made from its
                            ' own stream identifier.
                            Dim newPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & Context.RoutedItem.StreamGUID)


                            If newPath Is Nothing Then
                                newPath = Context.RoutePath.ExtendedProperties.AddNew
                                newPath.PropertyKey = "PATH_COMMENT" & Context.RoutedItem.StreamGUID
                                newPath.PropertyValue = "~" & oldComment
                            End If

                            newPath.PropertyValue = "~" & oldComment

                            ' The pending flag tells Join that more branches are still being sent,
                            ' so early arrivals wait instead of completing the join.
                            Dim pendingStreams As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty(_code & "PendingBranchesOrStreams")

                            ' The flag is created on the first branch that is not the last and
                            ' removed on the last branch; a restart sends one branch only, so it
                            ' removes the flag at once.
                            If pathIndex = _childStepNumbers.Count - 1 OrElse restartAtException Then
                                If pendingStreams Is Nothing Then
                                ElseIf pendingStreams IsNot Nothing Then
                                    pendingStreams.Delete()
                                End If
                            Else
                                If pendingStreams Is Nothing Then
                                    pendingStreams = Context.RoutePath.ExtendedProperties.AddNew
                                    pendingStreams.PropertyKey = _code & "PendingBranchesOrStreams"
                                    pendingStreams.PropertyValue = "true"
                                End If
                            End If
                            ' Stores the flag and comment before routing so the branch's own
                            ' processing, including a Join, sees them.
                            Context.Business.SyncCollection(Context.RoutePath.ExtendedProperties, Context.RoutePath, FBEnumerations.SyncType.ExtendedProperty)

                            Context.RoutedItem.Save()
                            ' Moves this branch forward to its child step, passing the parent
                            ' comment and an empty new comment.
                            Context.Business.RouteController(Context, FBEnumerations.RoutedItemDirection.Forward, oldComment, newStep, newPathComment)
                        Next
                    Else
                        ' The term needs the current context before it can be evaluated.
                        _userListTerm.Context = Context

                        Dim multiStreamList As List(Of String) = EvaluateUserList()

                        For i As Integer = 0 To multiStreamList.Count - 1
                            ' A restart resends one branch of the first stream only.
                            If restartAtException AndAlso i > 0 Then Exit For
                            Dim majorStreamValue As String = multiStreamList(i)
                            ' Each stream gets its own GUID, so streams are told apart inside the
                            ' identifier while branch indexes repeat.
                            Dim newCode As String = System.Guid.NewGuid.ToString
                            Dim majorNewCode As String = newCode

                            Context.RoutePath.ExtendedProperties.Fill()
                            ' Any property already under this GUID key is marked for deletion and
                            ' synced before the new one is added.
                            Dim majorPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty(majorNewCode)
                            If majorPath IsNot Nothing Then majorPath.SyncFlag = ObjectSyncFlag.Delete
                            Context.RoutePath.ExtendedProperties.Sync()

                            ' Records the stream's value, such as a user ID or group name, under
                            ' the stream's GUID key.
                            Dim newMajorPath As New ExtendedProperty(majorNewCode, majorStreamValue)

                            Context.RoutePath.ExtendedProperties.Add(newMajorPath)
                            Context.RoutePath.ExtendedProperties.Sync()

                            ' Example: two user IDs and three child steps send six branches, three
                            ' per GUID, each ending in index 0, 1 or 2.
                            Dim paths As Integer = _childStepNumbers.Count - 1
                            For pathIndex As Integer = 0 To paths
                                'check for restart at exception
                                If restartAtException AndAlso pathIndex <> startException Then
                                    Continue For
                                End If

                                Dim newStep As Integer = _childStepNumbers(pathIndex)
                                Context.GoToStepNumber = newStep
                                Context.RoutedItem = routedItem
                                Dim newPathComment As String = ""

                                Context.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Active

                                ' if no exceptions, build parallel route identifier
                                If Not restartAtException Then
                                    If String.IsNullOrEmpty(parentStreamGuid) Then
                                        Context.RoutedItem.StreamGUID = String.Format("{0}:{1}:{2}", _code, newCode, pathIndex)
                                    Else
                                        Context.RoutedItem.StreamGUID = parentStreamGuid & "|" & String.Format("{0}:{1}:{2}", _code, newCode, pathIndex)
                                    End If
                                End If

                                Dim newPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & Context.RoutedItem.StreamGUID)

                                If newPath Is Nothing Then
                                    newPath = Context.RoutePath.ExtendedProperties.AddNew
                                    newPath.PropertyKey = "PATH_COMMENT" & Context.RoutedItem.StreamGUID
                                    newPath.PropertyValue = "~" & oldComment
                                End If

                                Dim pendingStreams As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty(_code & "PendingBranchesOrStreams")
                                ' In multi-stream mode the flag is cleared only on the last branch
                                ' of the last stream, or on a restarted branch, so the Join waits
                                ' for all streams.
                                If (pathIndex = _childStepNumbers.Count - 1 AndAlso i = multiStreamList.Count - 1) OrElse restartAtException Then
                                    If pendingStreams Is Nothing Then
                                    ElseIf pendingStreams IsNot Nothing Then
                                        pendingStreams.Delete()
                                    End If
                                Else
                                    If pendingStreams Is Nothing Then
                                        pendingStreams = Context.RoutePath.ExtendedProperties.AddNew
                                        pendingStreams.PropertyKey = _code & "PendingBranchesOrStreams"
                                        pendingStreams.PropertyValue = "true"
                                    End If
                                End If

                                ' Set after the flag handling so an existing comment record is
                                ' also overwritten with the parent comment.
                                newPath.PropertyValue = "~" & oldComment

                                Context.Business.SyncCollection(Context.RoutePath.ExtendedProperties, Context.RoutePath, FBEnumerations.SyncType.ExtendedProperty)

                                Context.RoutedItem.Save()
                                Context.Business.RouteController(Context, FBEnumerations.RoutedItemDirection.Forward, oldComment, newStep, newPathComment)
                            Next
                        Next
                    End If
                    ' Both split modes end here, restoring the step number saved before the loop.
                    Context.GoToStepNumber = oldStepNumber
                    Return FBEnumerations.RoutingRuleResult.Normal

                ' Join decides whether this arriving item is the last one; if not, it is parked
                ' and its comment saved; if so, it drops back to the parent stream.
                Case FBEnumerations.SplitStencilRole.Join
                    Dim siblings As New RoutedItemCollection
                    ' Loads all routed items on the same route path, to be narrowed below by
                    ' status, stream and step.
                    siblings.Filter.RoutePathID = Context.RoutedItem.RoutePathID
                    siblings.Filter.Status = -999
                    Context.Business.GetCollection(siblings)
                    Dim pendingStreams As ExtendedProperty
                    ' Get pending streams extended property
                    Context.RoutePath.ExtendedProperties.Fill()
                    pendingStreams = Context.RoutePath.ExtendedProperties.FindExtendedProperty(_code & "PendingBranchesOrStreams")
                    Dim tmpJoinStreamGuid As String = ""

                    ' Only nested identifiers get a stream filter; for a top-level split every
                    ' sibling on the path is considered.
                    If Context.RoutedItem.StreamGUID.Contains("|") Then
                        ' Example: "P:g1:1|A:g2:0" becomes "P:g1|A:g2", and the second-to-last
                        ' part "P:g1" is used to match siblings from the same parent stream.
                        Dim streamGuid() As String = RemoveBranchIndexesFromStreamGUID(Context.RoutedItem.StreamGUID).Split("|")
                        tmpJoinStreamGuid = streamGuid(streamGuid.Length - 2)
                    End If


                    Dim activeSiblings As New List(Of Long)

                    ' If pending streams does not exist, count all other ITD's
                    If pendingStreams Is Nothing Then
                        For Each siblingItem As RoutedItem In siblings
                            If siblingItem.Status = FBEnumerations.RoutedItemStatus.Active OrElse siblingItem.Status = FBEnumerations.RoutedItemStatus.WaitingOnChildRoute Then
                                If String.IsNullOrEmpty(tmpJoinStreamGuid) OrElse siblingItem.StreamGUID.Contains(tmpJoinStreamGuid) Then

                                    Dim stepItem As RouteStep = Context.Business.GetObjectItem(FBEnumerations.ObjectType.RouteStep, siblingItem.RouteStepID)

                                    ' Only items sitting on this split's child steps are counted.
                                    If _childIdCodes.Contains(stepItem.IDCode) Then

                                        ' Items that share a sibling ID are counted once, under
                                        ' that ID.
                                        If siblingItem.SiblingRoutedItemID = 0 Then
                                            activeSiblings.Add(siblingItem.RoutedItemID)
                                        Else
                                            If Not activeSiblings.Contains(siblingItem.SiblingRoutedItemID) Then activeSiblings.Add(siblingItem.SiblingRoutedItemID)
                                        End If
                                    End If

                                End If
                            End If
                        Next

                    End If
                    ' Get path comment
                    Dim tmpPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & Context.RoutedItem.StreamGUID)
                    Dim pathComment As String = ""
                    ' Strips the "~" prefix as in the Split role.
                    If tmpPath IsNot Nothing Then pathComment = IIf(tmpPath.PropertyValue.StartsWith("~"), tmpPath.PropertyValue.Substring(1), tmpPath.PropertyValue)

                    ' if more than 1 sibling is active, set this ITD to inactive and complete
                    If activeSiblings.Count > 1 OrElse pendingStreams IsNot Nothing Then
                        ' The waiting branch is closed as completed forward so it stops counting
                        ' as active for later arrivals.
                        Context.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
                        Context.RoutedItem.Direction = FBEnumerations.RoutedItemDirection.Forward
                        Context.RoutedItem.Completed = Now
                        Context.Business.SaveObjectItem(Context.RoutedItem)

                        ' Each waiting branch appends its comment to one saved value for the whole
                        ' split, separated by "; ".
                        If Not String.IsNullOrEmpty(pathComment) Then
                            Dim globalPathComment As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT_SAVE" & _code)
                            If globalPathComment Is Nothing Then
                                globalPathComment = Context.RoutePath.ExtendedProperties.AddNew
                                globalPathComment.PropertyKey = "PATH_COMMENT_SAVE" & _code
                                globalPathComment.PropertyValue = pathComment
                                globalPathComment.Save()
                            Else
                                ' A bare "~" marks a saved value cleared by an earlier join, so it
                                ' is replaced rather than appended to.
                                If globalPathComment.PropertyValue.Equals("~") Then
                                    globalPathComment.PropertyValue = pathComment
                                Else
                                    globalPathComment.PropertyValue = globalPathComment.PropertyValue & "; " & pathComment
                                End If
                                globalPathComment.Save()
                            End If
                        End If

                        ' The item stops here; the last branch to arrive carries the routing on.
                        Return FBEnumerations.RoutingRuleResult.WaitForJoin
                    End If

                    ' Reaching this point means this item completes the join for the current
                    ' stream.
                    Dim joinPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT_SAVE" & _code)
                    If Context.RoutedItem.StreamGUID.Contains("|") Then
                        ' Removes the last stream segment, so "P:g1:1|A:g2:0" becomes "P:g1:1"; a
                        ' top-level item ends with an empty identifier.
                        Context.RoutedItem.StreamGUID = Context.RoutedItem.StreamGUID.Substring(0, Context.RoutedItem.StreamGUID.LastIndexOf("|"))
                    Else
                        Context.RoutedItem.StreamGUID = ""
                    End If

                    ' Looked up after the identifier is shortened, so this is the parent stream's
                    ' comment record.
                    Dim inMoveupPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & Context.RoutedItem.StreamGUID)
                    Dim moveupPath As String = ""
                    Dim setInMoveupPath As Boolean = False

                    ' Combines the comments saved by waiting branches with this item's own.
                    ' Example: saved "x; y" and own "z" give "x; y; z".
                    If joinPath IsNot Nothing Then
                        If String.IsNullOrEmpty(joinPath.PropertyValue) OrElse joinPath.PropertyValue.Equals("~") Then
                            moveupPath = pathComment
                        Else
                            If Not String.IsNullOrEmpty(pathComment) Then
                                moveupPath = joinPath.PropertyValue & "; " & pathComment
                            Else
                                moveupPath = joinPath.PropertyValue
                            End If
                        End If
                        ' Reset to "~" so a later run of the same split starts with an empty saved
                        ' comment.
                        joinPath.PropertyValue = "~"
                        setInMoveupPath = True
                    Else
                        moveupPath = pathComment
                    End If

                    If inMoveupPath IsNot Nothing Then
                        inMoveupPath.PropertyValue = "~" & moveupPath
                        setInMoveupPath = True
                    End If

                    ' Syncs only when one of the records above was changed. The case then falls
                    ' through to the final Normal result.
                    If setInMoveupPath Then
                        Context.Business.SyncCollection(Context.RoutePath.ExtendedProperties, Context.RoutePath, FBEnumerations.SyncType.ExtendedProperty)
                    End If

                ' Cancel closes every active item on this split's child steps, then moves the
                ' current item up to the parent stream like a completed join.
                Case FBEnumerations.SplitStencilRole.Cancel
                    Dim siblings As New RoutedItemCollection
                    siblings.Filter.RoutePathID = Context.RoutedItem.RoutePathID
                    ' Only active items are loaded, unlike Join, which also counts items waiting
                    ' on child routes.
                    siblings.Filter.Status = FBEnumerations.RoutedItemStatus.Active
                    Context.Business.GetCollection(siblings)

                    ' Matching items are collected first and saved in a second loop, so the loaded
                    ' collection is not changed while it is enumerated.
                    Dim selectedSiblings As New List(Of RoutedItem)

                    For Each siblingItem As RoutedItem In siblings
                        Dim stepItem As RouteStep = Context.Business.GetObjectItem(FBEnumerations.ObjectType.RouteStep, siblingItem.RouteStepID)
                        If _childIdCodes.Contains(stepItem.IDCode) Then
                            selectedSiblings.Add(siblingItem)
                        End If
                    Next

                    For Each item As RoutedItem In selectedSiblings
                        item.Status = FBEnumerations.RoutedItemStatus.Inactive
                        item.Direction = FBEnumerations.RoutedItemDirection.Forward
                        item.Completed = Now
                        Context.Business.SaveObjectItem(item)
                    Next

                    ' Sends the item to the configured step after the cancel; -1 keeps the current
                    ' target.
                    If _stepNumberAfterJoin <> -1 Then Context.GoToStepNumber = _stepNumberAfterJoin

                    ' Get path comment
                    Dim tmpPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & Context.RoutedItem.StreamGUID)
                    Dim pathComment As String = ""
                    If tmpPath IsNot Nothing Then pathComment = IIf(tmpPath.PropertyValue.StartsWith("~"), tmpPath.PropertyValue.Substring(1), tmpPath.PropertyValue)

                    Dim joinPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT_SAVE" & _code)
                    ' Drops the cancelled split's segment from the identifier, leaving the parent
                    ' stream or an empty one.
                    If Context.RoutedItem.StreamGUID.Contains("|") Then
                        Context.RoutedItem.StreamGUID = Context.RoutedItem.StreamGUID.Substring(0, Context.RoutedItem.StreamGUID.LastIndexOf("|"))
                    Else
                        Context.RoutedItem.StreamGUID = ""
                    End If

                    Dim inMoveupPath As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("PATH_COMMENT" & Context.RoutedItem.StreamGUID)
                    Dim moveupPath As String = ""
                    Dim setInMoveupPath As Boolean = False


                    ' As in Join, saved comments from branches that waited are combined with this
                    ' item's own and the saved value is reset to "~".
                    If joinPath IsNot Nothing Then
                        If String.IsNullOrEmpty(joinPath.PropertyValue) OrElse joinPath.PropertyValue.Equals("~") Then
                            moveupPath = pathComment
                        Else
                            If Not String.IsNullOrEmpty(pathComment) Then
                                moveupPath = joinPath.PropertyValue & "; " & pathComment
                            Else
                                moveupPath = joinPath.PropertyValue
                            End If
                        End If
                        joinPath.PropertyValue = "~"
                        setInMoveupPath = True
                    Else
                        moveupPath = pathComment
                    End If

                    ' The merged text is written to the parent stream's comment with the usual "~"
                    ' prefix.
                    If inMoveupPath IsNot Nothing Then
                        inMoveupPath.PropertyValue = "~" & moveupPath
                        setInMoveupPath = True
                    End If

                    If setInMoveupPath Then
                        Context.Business.SyncCollection(Context.RoutePath.ExtendedProperties, Context.RoutePath, FBEnumerations.SyncType.ExtendedProperty)
                    End If

                    Return FBEnumerations.RoutingRuleResult.Normal

                ' Any other role leaves the item's routing unchanged.
                Case Else : Return FBEnumerations.RoutingRuleResult.Normal
            End Select
            Return FBEnumerations.RoutingRuleResult.Normal
        End Function

        ''' <summary>
        ''' No icon is supplied for this action.
        ''' </summary>
        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Text shown to describe the action.
        ''' </summary>
        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "Routes workflow down multiple paths simultaneously"
            End Get
        End Property

        ''' <summary>
        ''' Also passed to ValidateContext at the start of the configuration methods.
        ''' </summary>
        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "Parallel Action"
            End Get
        End Property

        ''' <summary>
        ''' The body sets no value, so the function returns False and leaves the message unchanged.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean

        End Function

#End Region

        ''' <summary>
        ''' Turns the term's result into stream values, user IDs or group names, one per stream; a
        ''' null or empty result raises a routing error.
        ''' </summary>
        Private Function EvaluateUserList() As List(Of String)
            Dim statementResult As Object = _userListTerm.Evaluate(Nothing)
            If statementResult Is Nothing OrElse String.IsNullOrEmpty(statementResult.ToString) Then
                Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("Multi-Stream list evaluation returned no values."), Context.Business)
            Else
                Dim majorStreamValues As New List(Of String)

                ' In a list a group is kept as its name when there are other entries, but a group
                ' that is the only entry is expanded into its users' IDs.
                If TypeOf statementResult Is List(Of Object) Then
                    Dim userList As List(Of Object) = statementResult
                    For Each entry As Object In userList
                        If TypeOf entry Is User Then
                            majorStreamValues.Add(CType(entry, User).UserID)
                        ElseIf TypeOf entry Is Group Then
                            If userList.Count > 1 Then
                                majorStreamValues.Add(CType(entry, Group).Name)
                            Else
                                Dim group As Group = CType(entry, Group)
                                group.Users.Filter.GroupID = group.GroupID
                                Context.Business.GetCollection(group.Users)
                                For Each user As User In group.Users
                                    majorStreamValues.Add(user.UserID)
                                Next
                            End If
                        End If
                    Next
                ElseIf TypeOf statementResult Is String Then
                    ' Several comma-separated values are taken as given, with no trimming.
                    Dim values As String() = statementResult.ToString.Split(",")
                    If values.Count > 1 Then
                        majorStreamValues.AddRange(values)
                    Else
                        ' A single value is first tried as a project group name; if a group is
                        ' found its users' IDs are used, otherwise the text itself becomes the one
                        ' stream value.
                        If values(0) IsNot Nothing Then
                            Dim tmpValue As String = values(0)
                            ' Project groups are reloaded for this project before the name lookup.
                            Context.Project.Groups.Filter.ProjectID = Context.Project.ProjectID
                            Context.Business.GetCollection(Context.Project.Groups)
                            Dim group As Group = Context.Project.Groups.FindGroup(tmpValue)
                            If group IsNot Nothing Then
                                group.Users.Filter.GroupID = group.GroupID
                                Context.Business.GetCollection(group.Users)
                                For Each user As User In group.Users
                                    majorStreamValues.Add(user.UserID)
                                Next
                            Else
                                majorStreamValues.Add(tmpValue)
                            End If
                        End If
                    End If
                ElseIf TypeOf statementResult Is User Then
                    ' A single user or group result yields one stream; a lone group is kept as its
                    ' name, not expanded.
                    majorStreamValues.Add(CType(statementResult, User).UserID)
                ElseIf TypeOf statementResult Is Group Then
                    majorStreamValues.Add(CType(statementResult, Group).Name)
                End If
                ' Result types other than those checked above produce an empty list, so no streams
                ' are routed.
                Return majorStreamValues
            End If
        End Function

        ''' <summary>
        ''' Removes the trailing ":index" from every segment, so "A:g1:0|B:g2:1" becomes
        ''' "A:g1|B:g2".
        ''' </summary>
        Private Function RemoveBranchIndexesFromStreamGUID(streamGuid As String) As String
            Dim nonIndexedStreamGuid As String = ""
            Dim tokens() As String = streamGuid.Split("|")
            For Each token As String In tokens
                ' Cuts each segment at its last colon; every segment is expected to contain one.
                nonIndexedStreamGuid &= token.Substring(0, token.LastIndexOf(":")) & "|"
            Next
            ' Removes the separator appended after the last segment.
            Return nonIndexedStreamGuid.TrimEnd("|")
        End Function

    End Class

End Namespace
