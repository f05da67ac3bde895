Imports JalneVan.Data
Imports Core.Models.Enums

Namespace Business
    Partial Public MustInherit Class BaseBusiness

#Region " FBEvents "

#End Region



        ''' <summary>
        ''' Fills each auto-counter field of the file from the parent project's field definitions;
        ''' fields of any other type are left untouched. Each matching field costs one report run
        ''' through GetAutoCounterValue, so a project with three auto-counter fields makes three
        ''' calls.
        ''' </summary>
        Private Sub SetAutoCounters(ByRef targetFile As File, ByRef parentProject As Project)

            For Each projectField As Field In parentProject.Fields
                If (projectField.Type = FBEnumerations.FieldType.AutoCounter) Then
                    ' The slot is chosen by the project field's Number, but the counter is looked
                    ' up by its FieldID. The value is written as text because the file's Field
                    ' slots hold strings.
                    targetFile.Field(projectField.Number) = GetAutoCounterValue(projectField.FieldID).ToString()
                End If
            Next

        End Sub

        ''' <summary>
        ''' Reads LastCount for one field by running a stored-procedure report that takes the field
        ''' ID as its only parameter. If the first table has no rows, the result stays at zero. If
        ''' it has several rows, the last row's value is returned because the loop overwrites result
        ''' each time.
        ''' </summary>
        Private Function GetAutoCounterValue(ByVal fieldID As Long) As Long
            Dim result As Long

            Try
                Dim aReport As New Report("Get AutoCounter Value", "FBReport_GetAutoCounter", System.Data.CommandType.StoredProcedure, FBEnumerations.ReportLevel.LevelCustom)
                ' The field ID is passed as a string because ReportParm carries its value as text.
                ' The Number parm type marks it as numeric.
                aReport.ReportParms.Add(New ReportParm("@FieldID", "", FBEnumerations.ReportParmType.Number, 0, CStr(fieldID)))

                ' WireObject is called on each object this code creates (reports and routed items)
                ' before that object is run, filled or saved.
                Me.WireObject(aReport)

                aReport.Run()

                For Each dr As DataRow In aReport.DataSet.Tables(0).Rows
                    ' CStr of a DBNull value, or Long.Parse of non-numeric text, raises an
                    ' exception that the Catch below wraps.
                    result = Long.Parse(CStr(dr("LastCount")))
                Next
            Catch ex As Exception
                ' Any failure, from building the report to parsing its value, reaches the caller
                ' as an FBException that carries the original exception as its inner error.
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try

            Return result

        End Function


        ''' <summary>
        ''' Stores the document-set role number on the document under the FB_DelayDocSetRole
        ''' extended property. An existing entry is reused and overwritten, so repeated calls do not
        ''' add further entries.
        ''' </summary>
        Private Sub SaveXPFB_DelayDocSetRole(ByVal thisDoc As Document, ByVal docSetRole As Integer)
            ' Fill loads the current properties first. Without it, the lookup could miss an
            ' existing entry and AddNew would add a second one with the same key.
            thisDoc.ExtendedProperties.Fill()
            Dim xProp As ExtendedProperty = thisDoc.ExtendedProperties.OfType(Of ExtendedProperty)().Where(Function(x) x.PropertyKey = "FB_DelayDocSetRole").FirstOrDefault()
            If xProp Is Nothing Then
                xProp = thisDoc.ExtendedProperties.AddNew()
            End If
            ' Setting the key is needed for a freshly added property and leaves a found one
            ' unchanged.
            xProp.PropertyKey = "FB_DelayDocSetRole"
            xProp.PropertyValue = docSetRole.ToString()
            ' Sync writes the new or changed property back; until then the change exists only in
            ' the in-memory collection.
            thisDoc.ExtendedProperties.Sync()
        End Sub


#Region "Security"

        'Overloads of SetPassword allow to set the password for a user.
        Public Overridable Function SetPassword(ByVal User As User, ByVal Password As String) As Boolean
            ' Both short overloads pass True for ResetPasswordExpires, so on a local connector
            ' they always recompute the expiry date after a successful change.
            Return Me.SetPassword(User.UserID, Password, True)
        End Function

        Public Overridable Function SetPassword(ByVal UserID As Long, ByVal Password As String) As Boolean
            Return Me.SetPassword(UserID, Password, True)
        End Function

        ''' <summary>
        ''' Changes a user's password. A remote connector receives the plain password and the flag
        ''' directly. A local one raises a cancellable event, checks the password rules on the
        ''' stored user, stores a SHA1 hash and can reset the expiry date. The caller must be logged
        ''' in and must be Admin, AccessAdmin or the user whose password changes.
        ''' </summary>
        Public Overridable Function SetPassword(ByVal UserID As Long, ByVal Password As String, ByVal ResetPasswordExpires As Boolean) As Boolean

            ' Read-only connectors are rejected before the login check, so no other work starts on
            ' them.
            If (Me.m_DataObject.IsReadOnly) Then
                Throw New FBException("Data connector is read only")
            End If

            Me.CheckLoggedIn()
            ' A caller who is neither Admin nor AccessAdmin may only change their own password;
            ' any other UserID throws.
            If Not Me.m_LoggedInUser.Admin AndAlso Not Me.m_LoggedInUser.AccessAdmin AndAlso Me.m_LoggedInUser.UserID <> UserID Then Throw New Exception("Cannot change password:  User not admin")
            If Not Me.m_DataObject.Local Then
                ' On this path none of the event, rule-check, hashing or expiry steps below run.
                Return Me.m_DataObject.SetPassword(UserID, Password, ResetPasswordExpires)
            Else
                Dim reConnect As Boolean = False
                ' reConnect records whether this call opened the connection, so only a connection
                ' opened here is closed again on each exit path.
                If Not Me.m_DataObject.IsOpen Then reConnect = Me.m_DataObject.OpenConnection()

                Dim args As New JalneVan.FBEventArgs.PasswordEventArgs
                With args
                    .IsLocal = Me.m_DataObject.Local
                    .Cancel = False
                    .Message = String.Empty
                    .UserID = UserID
                    .Password = Password
                End With

                ' Handlers may set Cancel to stop the change. The Message field is initialized but
                ' not read back here.
                RaiseEvent FBEvent_Password_Change(Me, args)

                If args.Cancel Then
                    If reConnect = True Then Me.m_DataObject.CloseConnection()
                    ' A cancelled change returns False before the user is loaded or anything is
                    ' stored.
                    Return False
                Else
                    ' Make sure that we DON'T call the virtual SecurePassword function on User classes derived from BaseBusiness!!!
                    Dim changingUser As User
                    Try
                        ' If loading the user fails or CheckSecurePassword rejects the password,
                        ' the connection opened here is closed and the original exception is
                        ' rethrown without wrapping.
                        changingUser = CType(Me.GetObjectItem(FBEnumerations.ObjectType.User, UserID), User)
                        changingUser.CheckSecurePassword(Me, Password)
                    Catch
                        If reConnect = True Then Me.m_DataObject.CloseConnection()
                        Throw
                    End Try

                    ' On the local path only this hash reaches the data object, and it is also the
                    ' value cached for the session below.
                    Dim hashedPassword = JalneVan.Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, Password)

                    Try
                        Dim changeSuccess As Boolean = Me.m_DataObject.SetPassword(UserID, hashedPassword)

                        ' When users change their own password, both the session copy and the
                        ' logged-in user's copy take the new hash so they match the stored value.
                        If (changeSuccess) AndAlso Me.m_LoggedInUser.UserID = UserID Then
                            Me.m_Password = hashedPassword
                            Me.LoggedInUser.m_Password = hashedPassword
                        End If

                        If (changeSuccess) AndAlso Me.m_DataObject.Local AndAlso ResetPasswordExpires Then
                            ' Settings are filled only on first use.
                            If Not Me.Settings.Filled Then Me.Settings.Fill()
                            Dim passDays As Integer
                            ' PassExpDays of "0", empty or non-integer text falls to the Else
                            ' branch. For example, "30" sets expiry thirty days from now, while
                            ' "0" or "abc" sets a fixed early date.
                            If Me.Settings.GetPropertyValue("PassExpDays").Trim <> "0" AndAlso Integer.TryParse(Me.Settings.GetPropertyValue("PassExpDays").Trim, passDays) Then
                                'Set expiration to XXX days from now
                                changingUser.PasswordExpires_Int(DateAdd(DateInterval.Day, passDays, Date.Now))
                            Else
                                changingUser.PasswordExpires_Int(Date.Parse("1/1/1990"))
                            End If

                            ' The flag is copied onto the user before Save so the saved record
                            ' carries it with the new expiry.
                            changingUser.ResetPasswordExpires = ResetPasswordExpires

                            ' Save runs after the hash is stored. A failure here is reported as a
                            ' commit error even though the password itself has already changed.
                            changingUser.Save()
                        End If

                        Return changeSuccess
                    Catch Ex As Exception
                        ' Any failure storing the hash or saving the user becomes a
                        ' Data_Commit_Error FBException. The Finally closes a connection opened
                        ' here on both success and failure.
                        Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, Ex, Me)
                    Finally
                        If reConnect = True Then
                            Me.m_DataObject.CloseConnection()
                        End If
                    End Try
                End If
            End If
        End Function

#End Region

#Region "Admin"
        ''' <summary>
        ''' Applies the adds, edits and deletes in a collection to the store, picking the
        ''' data-object method by SyncType. On a local connector it checks permissions first. It
        ''' then raises a cancellable before-event, runs the sync and raises an after-event. A
        ''' read-only connector returns False with no check or event.
        ''' </summary>
        Public Overridable Function SyncCollection(ByVal Collection As BaseCollection, ByVal ParentObject As Object, ByVal SyncType As FBEnumerations.SyncType) As Boolean

            If (Me.m_DataObject.IsReadOnly) Then
                Return False
            End If

            Me.CheckLoggedIn()

            ' do some security tests for syncing
            Dim success As Boolean = False
            ' Permission checks run only for local connectors; a remote connector goes straight to
            ' the events and the sync.
            If Me.m_DataObject.Local Then
                ' do permissions checking 
                ' for coll on local objects
                If TypeOf ParentObject Is BaseBusiness Then
                    ' if its a collection from main levels (i.e. projects or users) must be admin
                    If Not Me.m_LoggedInUser.Admin Then
                        ' The refusal throws before any event is raised or anything is synced.
                        Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("Could Not Sync"), Me)
                    End If
                Else
                    'loop through collection to check each object in it for a sync flag
                    Dim insert As Boolean = False
                    Dim delete As Boolean = False
                    Dim update As Boolean = False
                    ' One pass over the items decides which checks apply. An Add or Edit flag
                    ' requires save rights and a Delete flag requires delete rights. Items with
                    ' any other flag trigger no check.
                    For Each fb As Base In Collection
                        ' Add sets the variable named update and Edit sets the one named insert.
                        ' Both feed the same save check below, so the outcome is the same either
                        ' way.
                        If fb.SyncFlag = FBEnumerations.ObjectSyncFlag.Add And Not update Then update = True
                        If fb.SyncFlag = ObjectSyncFlag.Delete And Not delete Then delete = True
                        If fb.SyncFlag = FBEnumerations.ObjectSyncFlag.Edit And Not insert Then insert = True
                    Next

                    ' Example: a collection holding one Edit item and one Delete item triggers
                    ' both the SaveOp and DelOp checks, and either refusal throws.
                    If insert Or update Then
                        ' if inserting then check access write permissions
                        If Not Me.BusinessLevel(ParentObject, FBEnumerations.ObjectAccessOperation.SaveOp, Collection) Then Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("Could Not Sync"), Me)
                    End If

                    If delete Then
                        ' if deleting then check access write permissions
                        If Not Me.BusinessLevel(ParentObject, FBEnumerations.ObjectAccessOperation.DelOp, Collection) Then Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("Could Not Sync"), Me)
                    End If
                End If
            End If

            ' set up the new event args
            Dim args As New JalneVan.FBEventArgs.OpEventArgs
            With args
                .IsLocal = Me.m_DataObject.Local
                .Cancel = False
                .Message = String.Empty
                .SyncType = SyncType
            End With

            ' raise the event before adding, changing or deleting 
            ' if canceled then just return false without doing the sync
            RaiseEvent FBEvent_Before_Sync_Collection(Me, ParentObject, Collection, args)
            ' A cancelled sync returns before any connection is opened.
            If args.Cancel Then Return False

            Dim reConnect As Boolean = False
            ' The connection is opened only after the before-event has passed.
            If Not Me.m_DataObject.IsOpen Then reConnect = Me.m_DataObject.OpenConnection()

            Try
                ' Each case casts Collection and ParentObject to the exact types its data-object
                ' method takes. A pair that does not match the SyncType raises an invalid cast,
                ' which the Catch reports as a commit error.
                Select Case SyncType
                    Case FBEnumerations.SyncType.Clipboard
                        success = Me.m_DataObject.SyncCollection_Clipboard(CType(Collection, Clipboard), CType(ParentObject, User))
                    Case FBEnumerations.SyncType.SubDividerClipboard
                        success = Me.m_DataObject.SyncCollection_SubDividersClipboard(CType(Collection, SubDividerClipboard), CType(ParentObject, User))
                    Case FBEnumerations.SyncType.ExtendedProperty
                        success = Me.m_DataObject.SyncCollection_ExtendedProperties(CType(Collection, ExtendedPropertyCollection))
                    Case FBEnumerations.SyncType.EFormData
                        Dim doc As Document = CType(ParentObject, Document)
                        ' A document with IsRecordDeclared equal to 1 refuses e-form data and
                        ' detail syncs. The FBException thrown here is wrapped again by the outer
                        ' Catch as a Data_Commit_Error.
                        If doc.IsRecordDeclared = 1 Then
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document has been declared as a record and cannot be modified"), Me)
                        Else
                            success = Me.m_DataObject.SyncCollection_EformData(CType(Collection, EformDataCollection), CType(ParentObject, Document))
                        End If
                    Case FBEnumerations.SyncType.EFormDetail
                        Dim doc As Document = CType(ParentObject, Document)
                        If doc.IsRecordDeclared = 1 Then
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document has been declared as a record and cannot be modified"), Me)
                        Else
                            success = Me.m_DataObject.SyncCollection_EformDetail(CType(Collection, EformDetailCollection), CType(ParentObject, Document))
                        End If
                    Case FBEnumerations.SyncType.GroupProjects
                        success = Me.m_DataObject.SyncCollection_Projects(CType(Collection, SyncGroupProjectCollection), CType(ParentObject, Group))
                    Case FBEnumerations.SyncType.GroupServers
                        success = Me.m_DataObject.SyncCollection_Servers(CType(Collection, SyncGroupServerCollection), CType(ParentObject, ServerGroup))
                    Case FBEnumerations.SyncType.ServerGroups
                        success = Me.m_DataObject.SyncCollection_ServerGroups(CType(Collection, SyncServerGroupCollection), CType(ParentObject, Server))
                    Case FBEnumerations.SyncType.GroupUsers
                        success = Me.m_DataObject.SyncCollection_Users(CType(Collection, SyncGroupUserCollection), CType(ParentObject, Group))
                    Case FBEnumerations.SyncType.ProjectGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, SyncProjectGroupCollection), CType(ParentObject, Project))
                    Case FBEnumerations.SyncType.UserGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, SyncUserGroupCollection), CType(ParentObject, User))
                    Case FBEnumerations.SyncType.PluginGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, SyncPluginGroupCollection), CType(ParentObject, Plugin))
                    Case FBEnumerations.SyncType.WidgetGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, SyncWidgetGroupCollection), CType(ParentObject, Widget))
                    Case FBEnumerations.SyncType.FileRelationGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, SyncFileRelationGroupCollection), CType(ParentObject, FileRelation))
                    Case FBEnumerations.SyncType.GroupDividers
                        success = Me.m_DataObject.SyncCollection_Dividers(CType(Collection, SyncGroupDividerCollection), CType(ParentObject, Group))
                    Case FBEnumerations.SyncType.GroupSeparators
                        success = Me.m_DataObject.SyncCollection_Separators(CType(Collection, SyncGroupSeparatorCollection), CType(ParentObject, Group))
                    Case FBEnumerations.SyncType.EFormGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, EFormGroupCollection), CType(ParentObject, Eform))
                    Case FBEnumerations.SyncType.ReportGroups
                        success = Me.m_DataObject.SyncCollection_Groups(CType(Collection, SyncReportGroupCollection), CType(ParentObject, Report))
                    Case FBEnumerations.SyncType.Words
                        success = Me.m_DataObject.SyncCollection_Words(CType(Collection, WordCollection), CType(ParentObject, Document))
                    Case FBEnumerations.SyncType.ChecklistCompletes
                        ' Each checklist entry is stamped with the logged-in user as CreatedBy
                        ' before the sync, overwriting any value already set.
                        For Each checklist As RouteStepChecklist In Collection
                            checklist.CreatedBy = Me.LoggedInUser.UserID
                        Next
                        success = Me.m_DataObject.SyncCollection_ChecklistCompletes(CType(Collection, RouteStepChecklistCompletes), CType(ParentObject, RoutedItem))
                    Case FBEnumerations.SyncType.FormCategoryEforms
                        success = Me.m_DataObject.SyncCollection_FormCategories(CType(Collection, FormCategoryCollection), CType(ParentObject, Eform))
                    Case FBEnumerations.SyncType.EformFormCategories
                        success = Me.m_DataObject.SyncCollection_Eforms(CType(Collection, EformCollection), CType(ParentObject, FormCategory))
                    Case Else
                        ' An unhandled SyncType throws inside the Try, so the caller receives it
                        ' wrapped as a Data_Commit_Error.
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Sync Not Supported"), Me)
                End Select

                ' set up the new event args
                Dim args2 As New JalneVan.FBEventArgs.OpEventArgs
                ' Cancel is left at its default in these args. The after-event is raised whenever
                ' the sync method returns without throwing, whatever Boolean it returned.
                With args2
                    .IsLocal = Me.m_DataObject.Local
                    .Message = String.Empty
                    .SyncType = SyncType
                End With

                'raise the event when all is said and done
                RaiseEvent FBEvent_After_Sync_Collection(Me, ParentObject, Collection, args2)

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
            Finally
                If reConnect = True Then
                    Me.m_DataObject.CloseConnection()
                End If
            End Try

            ' Returns the sync method's own result.
            Return success
        End Function
#End Region

#Region "Workflow"
        Public Overridable Function RouteStart(ByVal RouteType As FBEnumerations.RouteType, ByVal AssociateID As Integer, ByVal ObjectType As FBEnumerations.ObjectType, ByVal ObjectID As Integer, ByRef Message As String, ByVal RouteBack As Boolean, ByVal DueDate As Date) As RoutedItem
            ' Passes 0 as Originator, which the full overload treats as the logged-in user.
            Return Me.RouteStart(RouteType, AssociateID, ObjectType, ObjectID, Message, RouteBack, DueDate, 0)
        End Function

        ''' <summary>
        ''' Starts a workflow on one object; remote connectors hand the whole call to
        ''' IRemoteWorkflow. Locally, a Regular start resolves the route named by AssociateID,
        ''' ensures it has a step 0, saves a "Start" item there, advances it with RouteNext and
        ''' returns the resulting item. An AdHoc start saves one item assigned to the user
        ''' AssociateID and may send the route email.
        ''' </summary>
        Public Overridable Function RouteStart(ByVal RouteType As FBEnumerations.RouteType, ByVal AssociateID As Integer, ByVal ObjectType As FBEnumerations.ObjectType, ByVal ObjectID As Integer, ByRef Message As String, ByVal RouteBack As Boolean, ByVal DueDate As Date, ByVal Originator As Long) As RoutedItem

            Me.CheckLoggedIn()
            ' The license check follows the login check, so a session that is not logged in
            ' reports that first.
            If Not Me.LicenseWorkFlow Then Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("License does not allow Workflow"), Me)
            If ObjectType = FBEnumerations.ObjectType.Document Then
                Dim doc As Document = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Document, ObjectID), Document)
                ' A document with FileID 0 that is still Unindexed is not routed. Nothing is
                ' returned before any connection is opened or event raised.
                If doc.FileID = 0 And doc.Status = FBEnumerations.DocumentStatus.Unindexed Then
                    Return Nothing
                End If
            End If
            Dim reConnect As Boolean = False
            If Not Me.m_DataObject.IsOpen Then reConnect = Me.m_DataObject.OpenConnection()

            Try
                If Not Me.m_DataObject.Local Then
                    Dim RemoteWorkflow As IRemoteWorkflow = CType(Me.m_DataObject, IRemoteWorkflow)
                    Dim returnData As RoutedItem = RemoteWorkflow.RouteStart(RouteType, AssociateID, ObjectType, ObjectID, Message, RouteBack, DueDate, Originator)
                    ' A returned item is wired to this business object before it is handed back.
                    If returnData IsNot Nothing Then Me.WireObject(returnData)
                    Return returnData
                Else

                    If RouteType = FBEnumerations.RouteType.Regular Then
                        Dim args As New JalneVan.FBEventArgs.WorkflowRegularRouteStartingArgs
                        With args
                            .IsLocal = Me.m_DataObject.Local
                            .Cancel = False
                            .ObjectID = ObjectID
                            .ObjectType = ObjectType
                            .Message = Message
                            .Originator = Originator
                        End With

                        ' Handlers may cancel the start or replace the object ID, type, message
                        ' and originator. The values read back below override the caller's
                        ' arguments for the rest of the call.
                        RaiseEvent FBEvent_Workflow_Regular_Route_Start(AssociateID, args)

                        'If canceled then just return 
                        If args.Cancel Then Return Nothing
                        ' CType back to Integer throws on a handler value outside the Integer
                        ' range, and the outer Catch wraps that error.
                        ObjectID = CType(args.ObjectID, Integer)
                        ObjectType = args.ObjectType
                        Message = args.Message
                        Originator = args.Originator
                    Else
                        Dim args As New JalneVan.FBEventArgs.WorkflowAdHocRouteStartingArgs
                        With args
                            .IsLocal = Me.m_DataObject.Local
                            .Cancel = False
                            .ObjectID = ObjectID
                            .ObjectType = ObjectType
                            .Message = Message
                            .DueDate = DueDate
                            .RouteBack = RouteBack
                        End With

                        ' For AdHoc starts, handlers may also change the due date and the
                        ' RouteBack flag, which feed the new item below.
                        RaiseEvent FBEvent_Workflow_AdHoc_Route_Start(AssociateID, args)

                        'If canceled then just return 
                        If args.Cancel Then Return Nothing
                        ObjectID = CType(args.ObjectID, Integer)
                        ObjectType = args.ObjectType
                        Message = args.Message
                        DueDate = args.DueDate
                        RouteBack = args.RouteBack
                    End If

                    Dim OrigUserID As Long
                    ' Originator 0 means the logged-in user; any other value is recorded as
                    ' OriginatorID, while ByUserID still records the logged-in user.
                    If Originator = 0 Then
                        OrigUserID = Me.m_LoggedInUser.UserID
                    Else
                        OrigUserID = Originator
                    End If

                    If RouteType = FBEnumerations.RouteType.Regular Then
                        Dim theData As Route
                        Dim routeContainer As Route

                        Dim originRouteStepID As Long
                        Try
                            routeContainer = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Route, AssociateID), Route)


                            ' A Process container is not routed itself. Its revisions are loaded
                            ' without diagrams, and the published route of the latest published
                            ' revision is used instead.
                            If routeContainer.RouteType = FBEnumerations.RouteType.Process Then
                                routeContainer.Revisions.Filter.LoadDiagram = False
                                routeContainer.Revisions.Fill()
                                theData = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Route, routeContainer.Revisions.GetLatestPublishedRevision.PublishedRouteID), Route)
                            Else
                                theData = routeContainer
                            End If

                        Catch ex As Exception
                            ' Any failure resolving the route, including a missing published
                            ' revision, is reported as a RoutedItem_Commit_Error.
                            Throw New FBException(FBEnumerations.ErrorCodes.RoutedItem_Commit_Error, ex, Me)
                        End Try

                        ' Hidden steps are included so the step-0 test below sees the full step
                        ' list.
                        theData.RouteSteps.Filter.ShowHiddenSteps = True
                        theData.RouteSteps.Fill()
                        If theData.RouteSteps.Count <= 0 Then
                            Throw New FBException(FBEnumerations.ErrorCodes.RoutedItem_Commit_Error, New Exception("Route has no RouteSteps"), Me)
                        Else
                            ' If the first loaded step is not numbered 0, a Standard step 0 is
                            ' created, added and saved, and its saved ID becomes the origin.
                            ' Example: a route with steps 1 and 2 gains a new step 0, and the
                            ' start item sits on it.
                            If theData.RouteSteps(0).StepNumber <> 0 Then

                                Dim tempRoutestep As RouteStep = New RouteStep
                                tempRoutestep.StepNumber = 0
                                tempRoutestep.RouteID = theData.RouteID
                                tempRoutestep.StepType = FBEnumerations.RouteStepType.Standard
                                tempRoutestep.RouteStepID = 0
                                theData.RouteSteps.Add(tempRoutestep)
                                originRouteStepID = tempRoutestep.Save
                            Else
                                originRouteStepID = theData.RouteSteps(0).RouteStepID
                            End If

                        End If

                        ' The start item is unassigned (UserID 0), sits on the origin step and is
                        ' saved before RouteNext moves it forward.
                        Dim tempRI As RoutedItem = New RoutedItem()
                        Me.WireObject(tempRI)
                        With tempRI
                            .RoutedItemID = 0
                            .RoutedObjectID = ObjectID
                            .UserID = 0
                            .ByUserID = Me.m_LoggedInUser.UserID
                            .Comment = "Start"
                            .Status = FBEnumerations.RoutedItemStatus.Active
                            .RouteStepID = originRouteStepID
                            .CallingRoutedItemID = 0
                            .SiblingRoutedItemID = 0
                            .ParentRoutedItemID = 0
                            .OriginatorID = OrigUserID
                            .StartDate = Now
                            .RouteWait = FBEnumerations.RouteWaitState.Wait
                            .Direction = FBEnumerations.RoutedItemDirection.Forward
                            ' Regular and AdHoc items both get this same fixed ProcessDate.
                            .ProcessDate = CDate("1990/01/01")
                            .RoutedObjectType = ObjectType
                        End With
                        Me.SaveObjectItem(tempRI)
                        ' The caller's Message becomes RouteNext's comment. A returned ID of 0 or
                        ' less is treated as nothing routed, and Nothing is returned.
                        Dim tmpRIID As Long = Me.RouteNext(tempRI, FBEnumerations.RoutedItemDirection.Forward, Message, 0, String.Empty)
                        If tmpRIID > 0 Then
                            Dim tmpRICollection As RoutedItemCollection = New RoutedItemCollection()
                            Me.WireCollection(tmpRICollection)
                            tmpRICollection.Filter.RoutedItemID = tmpRIID
                            ' The reload uses the same ID-plus-Unknown-status filter that
                            ' RouteNext uses to find an item.
                            tmpRICollection.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
                            tmpRICollection.Fill()
                            If tmpRICollection.Count > 0 Then
                                Return tmpRICollection(0)
                            Else
                                Return Nothing
                            End If
                        Else
                            Return Nothing
                        End If

                    ElseIf RouteType = FBEnumerations.RouteType.AdHoc Then
                        Dim newRI As New RoutedItem
                        With newRI
                            Me.WireObject(newRI)
                            .RoutedItemID = 0
                            .RoutedObjectID = ObjectID
                            .UserID = AssociateID
                            .ByUserID = Me.m_LoggedInUser.UserID
                            .Comment = Message
                            .Status = FBEnumerations.RoutedItemStatus.Active
                            .DueDate = DueDate
                            ' RouteBack True gives step ID 0 and False gives -1; no other step ID
                            ' is set for an AdHoc item.
                            .RouteStepID = CLng(IIf(RouteBack, 0, -1))
                            .CallingRoutedItemID = 0
                            .SiblingRoutedItemID = 0
                            .ParentRoutedItemID = 0
                            .OriginatorID = OrigUserID
                            .StartDate = Now
                            .RouteWait = FBEnumerations.RouteWaitState.Wait
                            .Direction = FBEnumerations.RoutedItemDirection.Forward
                            .ProcessDate = CDate("1990/01/01")
                            .RoutedObjectType = ObjectType
                        End With

                        Me.SaveObjectItem(newRI)
                        'following object could have been removed from the system
                        Dim obj As Document = Nothing
                        ' A non-document object always triggers the route email. A document
                        ' triggers it only when the document, its file and that file's project all
                        ' load and the project does not disable AdHoc emails.
                        If ObjectType = FBEnumerations.ObjectType.Document Then obj = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Document, ObjectID), Document)
                        If ObjectType <> FBEnumerations.ObjectType.Document Then
                            Me.SendRouteEmail(newRI)
                        ElseIf obj IsNot Nothing Then
                            'if there is a valid file get the project and check if its set not to send Adhoc notification
                            Dim docFile = CType(Me.GetObjectItem(FBEnumerations.ObjectType.File, obj.FileID), File)
                            If docFile IsNot Nothing Then
                                Dim docProject = CType(Me.GetObjectItem(FBEnumerations.ObjectType.Project, docFile.ProjectID), Project)
                                If docProject IsNot Nothing Then
                                    If Not docProject.DisableAdhocRouteEmail Then

                                        Me.SendRouteEmail(newRI)
                                    End If
                                End If

                            End If

                        End If

                        ' The saved item is returned whether or not an email was sent.
                        Return newRI

                    Else
                        ' Any RouteType other than Regular or AdHoc ends here, and the outer Catch
                        ' rewraps it as a Data_Commit_Error.
                        Throw New FBException(FBEnumerations.ErrorCodes.RoutedItem_Commit_Error, New Exception("Route Type was outside acceptable range"), Me)
                    End If
                End If
            Catch Ex As Exception
                ' Each failure in the Try, including the FBExceptions thrown above, reaches the
                ' caller as a Data_Commit_Error wrapping the original.
                Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, Ex, Me)
            Finally
                If reConnect = True Then
                    Me.m_DataObject.CloseConnection()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Advances one routed item given by ID and returns the result of the item-based RouteNext
        ''' overload. Remote connectors forward the call unchanged. Locally the item is loaded
        ''' first, then the move is delegated.
        ''' </summary>
        Public Function RouteNext(ByVal RoutedItemID As Long, ByVal Direction As FBEnumerations.RoutedItemDirection, ByVal Comment As String, ByVal ToStep As Long, ByRef Message As String) As Long

            Me.CheckLoggedIn()

            If Not Me.m_DataObject.Local Then
                Dim aRemoteWorkflow As IRemoteWorkflow = CType(Me.m_DataObject, IRemoteWorkflow)
                Return aRemoteWorkflow.RouteNext(RoutedItemID, Direction, Comment, ToStep, Message)
            Else
                Dim reConnect As Boolean = False
                If Not Me.m_DataObject.IsOpen Then reConnect = Me.m_DataObject.OpenConnection()

                Dim theData As RoutedItem = Nothing

                Try
                    Dim RICollection As New RoutedItemCollection
                    Me.WireCollection(RICollection)
                    RICollection.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
                    RICollection.Filter.RoutedItemID = RoutedItemID
                    ' The item is found by ID with status Unknown. An empty result is an error,
                    ' not a Nothing return.
                    RICollection.Fill()
                    theData = Nothing
                    If RICollection.Count > 0 Then theData = RICollection(0)
                    If theData Is Nothing Then
                        If reConnect = True Then Me.m_DataObject.CloseConnection()
                        Throw New FBException(FBEnumerations.ErrorCodes.RouteNext_Data_Error, New Exception("Error Retrieving Data Item"), Me)
                    Else
                        ' An item with RouteID 0 and a ToStep of 0 or less gets RouteStepTaskID -1
                        ' when going forward and -2 when going backward. Any other direction
                        ' leaves it unchanged.
                        If theData.RouteID = 0 AndAlso ToStep <= 0 Then
                            If Direction = FBEnumerations.RoutedItemDirection.Forward Then
                                theData.RouteStepTaskID = -1
                            ElseIf Direction = FBEnumerations.RoutedItemDirection.Backward Then
                                theData.RouteStepTaskID = -2
                            End If
                        End If
                        Return Me.RouteNext(theData, Direction, Comment, ToStep, Message)
                    End If
                Catch ex As Exception
                    ' Every failure, including the not-found FBException above, reaches the caller
                    ' wrapped as Workflow_Error_Could_Not_Route.
                    Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
                Finally
                    If reConnect = True Then Me.m_DataObject.CloseConnection()
                End Try
            End If

        End Function

#End Region

    End Class

End Namespace
