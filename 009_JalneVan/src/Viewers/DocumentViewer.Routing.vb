' Handles the document viewer's workflow, routing, record-notification, plugin, signature and
' stamp interactions. A workflow task click copies the task into event args and raises an event
' that may cancel it. It then collects a password, checklist answers and notes, starts the task's
' action, executes the task on the routed item, starts any deferred plugin and refreshes the
' workflow display. Manual and ad hoc routing pick a route or user from shared business
' collections, ask for notes and then route the document. Plugin and stamp lists are built once
' per viewer instance; their buttons and menu items carry the Plugin or Stamp in Tag for the click
' handlers. The record-notification buttons read the active notification ID back from a label.
Imports JalneVan.Interfaces

Namespace Viewers

    Partial Public Class DocumentViewer
        Inherits BaseViewer
        Implements Interfaces.Viewers.iDocumentViewer
        Implements Interfaces.Viewers.iViewerEvents

        Private Sub WorkflowTaskButton(sender As Object, e As System.EventArgs)

            'Cast Sender Object
            Dim s As Button
            ' The clicked button's Tag must hold a RouteStepTask, because both casts throw on any
            ' other type.
            s = CType(sender, Button)
            Dim RSTask As RouteStepTask
            RSTask = CType(s.Tag, RouteStepTask)

            'Call Event
            Dim EventArgs As New FBEventArgs.RouteStepTaskEventArgs
            EventArgs.ActionNum = RSTask.ActionNum
            EventArgs.ActionType = RSTask.ActionType
            EventArgs.AutoNum = RSTask.AutoNum
            EventArgs.AutoStep = RSTask.AutoStep
            EventArgs.Caption = RSTask.Caption
            EventArgs.ChildRouteID = RSTask.ChildRouteID
            EventArgs.CustomSort = RSTask.CustomSort
            EventArgs.IconNumber = RSTask.IconNumber
            EventArgs.Name = RSTask.Name
            EventArgs.TaskOrder = RSTask.TaskOrder
            EventArgs.Cancel = False
            EventArgs.UserPickerFilter = RSTask.UserPickerFilter

            ' Later branches read AutoStep, ActionType and ActionNum from these event args rather
            ' than from RSTask, so a subscriber can change them as well as set Cancel.
            RaiseEvent FB_DocView_RouteStepTask_Click(RSTask, s, EventArgs)
            If EventArgs.Cancel Then Exit Sub

            Dim ExceptionText As String = String.Empty
            Dim PluginToProcess As Long = 0

            'prompt for password if flagged
            If Not m_RoutedItem Is Nothing AndAlso m_RoutedItem.Authenticate Then
                If Not CheckPassword() Then Exit Sub
            End If

            'get an idea of what route I'm in
            Dim RS As RouteStep = CType(RSTask.FindParent(FBEnumerations.ObjectType.RouteStep), RouteStep)
            ' R can be Nothing; the condition below checks it before reading RouteType.
            Dim R As Route = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, RS.RouteID), Route)


            'route step task is just informational - check to see if i need to present a checklist
            If EventArgs.AutoStep = FBEnumerations.AutoStep.InformOnly Or (Not R Is Nothing AndAlso R.RouteType = FBEnumerations.RouteType.PublishedProcess AndAlso (EventArgs.AutoStep = FBEnumerations.AutoStep.ReturnIfMonetaryRange Or EventArgs.AutoStep = FBEnumerations.AutoStep.ReturnIfTextElementsAre Or EventArgs.AutoStep = FBEnumerations.AutoStep.ReturnIfUserPicklist)) Then

                ' Picklist and text-element tasks with a non-empty UserPickerFilter first show the
                ' pick list, and a False result abandons the click.
                If EventArgs.AutoStep = FBEnumerations.AutoStep.ReturnIfUserPicklist Or EventArgs.AutoStep = FBEnumerations.AutoStep.ReturnIfTextElementsAre Then
                    If Not RoutedItem Is Nothing Then
                        If Not String.IsNullOrEmpty(RSTask.UserPickerFilter) Then
                            If Not ShowPickList(RSTask.UserPickerFilter, RSTask) Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                Dim frmChecklist As Viewers.Forms.frmRouteStepChecklist

                frmChecklist = New Viewers.Forms.frmRouteStepChecklist
                ' Opens the checklist form with RequiredOK set, bound to the routed item, the
                ' parent step and this task, and showing the task's prompt.
                frmChecklist.RequiredOK = True
                frmChecklist.RoutedItemToProcess = RoutedItem
                frmChecklist.RouteStep = RS
                frmChecklist.RouteStepTask = RSTask
                frmChecklist.Prompt = RSTask.Prompt

                'get our checklists filled
                If Not frmChecklist.RouteStep.Checklist.Filled Then frmChecklist.RouteStep.Checklist.Fill()
                If Not frmChecklist.RouteStepTask.Checklist.Filled Then frmChecklist.RouteStepTask.Checklist.Fill()


                ' The dialog is skipped for the FB_EXCEPTIONSTEP step and when neither checklist
                ' has entries; cancelling it stops the click before any action or execution.
                If Not RS.IDCode.Equals("FB_EXCEPTIONSTEP") AndAlso (frmChecklist.RouteStep.Checklist.Count > 0 _
            OrElse frmChecklist.RouteStepTask.Checklist.Count > 0) Then
                    If frmChecklist.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                End If

            End If

            Dim Notes As String = String.Empty

            ' Notes are requested only for tasks with an autostep and PromptForNotes set; the
            ' task's own Prompt replaces the default text when present, and a cancel stops the
            ' click.
            If EventArgs.AutoStep <> FBEnumerations.AutoStep.None AndAlso RSTask.PromptForNotes AndAlso Notes = String.Empty Then
                Dim p As New frmPrompt

                Dim PromptText As String = My.Resources.Document_Viewer_String94 ' Please Provide Some Notes:
                If Not String.IsNullOrEmpty(RSTask.Prompt) Then PromptText = RSTask.Prompt

                If p.GetNotes(Notes, PromptText) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                p = Nothing
            End If

            ' A task with neither an action nor an autostep has nothing to do, so the user is told
            ' no action matched and nothing executes.
            If EventArgs.ActionType = FBEnumerations.ActionTypes.DoNothing And EventArgs.AutoStep = FBEnumerations.AutoStep.None Then
                MessageBox.Show(My.Resources.Document_Viewer_String95 + " " + EventArgs.Name, My.Resources.Document_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Information) 'No Action Matched For
                Exit Sub
            End If

            'Step #1 - Kickoff Anything that isn't autostep
            'BEGIN PRINT
            If EventArgs.ActionType = FBEnumerations.ActionTypes.Print_Document Then
                Print()
                'END PRINT
            ElseIf EventArgs.ActionType = FBEnumerations.ActionTypes.Execute_Plugin Then
                PluginToProcess = EventArgs.ActionNum
            ElseIf EventArgs.ActionType = FBEnumerations.ActionTypes.Display_Checklist Then
                If Not RoutedItem Is Nothing Then
                    Dim frmChecklist As Viewers.Forms.frmRouteStepChecklist
                    frmChecklist = New Viewers.Forms.frmRouteStepChecklist
                    frmChecklist.RoutedItemToProcess = RoutedItem
                    ' Shows the parent step's checklist without the task or RequiredOK; its dialog
                    ' result is not checked.
                    frmChecklist.RouteStep = CType(RSTask.FindParent(FBEnumerations.ObjectType.RouteStep), RouteStep)
                    frmChecklist.ShowDialog()
                End If
            ElseIf EventArgs.ActionType = FBEnumerations.ActionTypes.Reassign_Routed_Item Then
                If Not RoutedItem Is Nothing Then
                    RouteDocumentReassign()
                End If
            ElseIf EventArgs.ActionType = FBEnumerations.ActionTypes.Assign_or_Return Then
                If Not RoutedItem Is Nothing Then
                    Dim ErrorMsg As String = String.Empty
                    ' Exactly one of assign-to-me or return-to-all runs, chosen by which button
                    ' flag the routed item exposes; any error text is shown unless confirmation
                    ' prompts are disabled.
                    If RoutedItem.ShowButtonAssignToMe Then
                        m_FBBusiness.MultiAll_AssignToMe(m_RoutedItem.RoutedItemID, ErrorMsg)
                    ElseIf RoutedItem.ShowButtonReturnToAll Then
                        m_FBBusiness.MultiAll_ReturnToAll(m_RoutedItem.RoutedItemID, ErrorMsg)
                    End If

                    If Not String.IsNullOrEmpty(ErrorMsg) AndAlso Not m_DisableConfirmationPrompt Then
                        MessageBox.Show(ErrorMsg, My.Resources.Document_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If

            'Step #2 - Execute the Step
            If Not RoutedItem Is Nothing Then
                ' Execution needs a routed item; the notes are also queued for the summary message
                ' shown at the end.
                RSTask.Execute(m_RoutedItem, Notes)
                If Not Notes.Trim = String.Empty Then ExceptionText &= Notes & vbCrLf

                'reapply return message
                Dim RP As RoutePath = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RoutePath, m_RoutedItem.RoutePathID), RoutePath)
                ' Filters the route path's extended properties to RETURN_MESSAGE and deletes the
                ' first one if it has a non-empty value.
                RP.ExtendedProperties.Filter.PropertyKey = "RETURN_MESSAGE"
                RP.ExtendedProperties.Fill()
                If RP.ExtendedProperties.Count > 0 Then
                    If RP.ExtendedProperties(0).PropertyKey = "RETURN_MESSAGE" And RP.ExtendedProperties(0).PropertyValue.Length > 0 Then
                        RP.ExtendedProperties(0).Delete()
                    End If
                End If
                'end append return message
            End If

            'Step #3 - Kickoff Autostep action
            If PluginToProcess <> 0 Then
                ' A plugin ID with no matching plugin is ignored silently.
                Dim p As Plugin = FBBusiness.Plugins.FindPlugin(PluginToProcess)
                If Not p Is Nothing Then
                    StartPlugin(p)
                End If
            End If


            ' A pending queued route step is checked first; a Cancel result stops the click before
            ' the summary message and SetWorkflow.
            If m_RouteStepIDQueue <> 0 Then
                If CheckWorkflowQueue(m_RouteStepIDQueue) = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            Dim Cancel As Boolean = False
            ' Cancel is read after the event, and when it is True the summary box is skipped; an
            ' empty ExceptionText or disabled confirmations also skip it.
            RaiseEvent FB_DocView_WF_MessageBox(ExceptionText, Cancel)

            If Not Cancel Then
                If Not String.IsNullOrEmpty(ExceptionText) AndAlso Not m_DisableConfirmationPrompt Then
                    MessageBox.Show(ExceptionText, My.Resources.Document_Viewer_String85, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' Refreshes the workflow display to reflect the executed task.
            SetWorkflow()

        End Sub

        ''' <summary>
        ''' Routes the open document onto a route the user picks. The early exits for no document or
        ''' no routes skip ShowToolbars, while every later exit calls it.
        ''' </summary>
        Private Sub RouteDocumentRoute()
            If m_Document Is Nothing Then
                MessageBox.Show(My.Resources.Document_Viewer_String96, My.Resources.Document_Viewer_String10, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

            If m_Project Is Nothing Then
            End If

            ' Routes are loaded once per project with visible, routable-only filters; an already
            ' filled collection is reused as it is.
            If Not m_Project.Routes.Filled Then
                LogPoint_Int("Get Project Routes - Start")
                m_Project.Routes.Filter.Hidden = FBEnumerations.RouteHidden.Visible
                m_Project.Routes.Filter.Type = FBEnumerations.RouteType.AllRoutable
                m_Project.Routes.Fill()
                LogPoint_Int("Get Project Routes - End")
            End If

            If m_Project.Routes.Count = 0 Then
                MessageBox.Show(My.Resources.Document_Viewer_String97, My.Resources.Document_Viewer_String88, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            m_Project.Routes.Sort()
            Dim rt As Base = New Route

            Dim p As New frmPrompt
            ' GetListOption replaces rt with the chosen route; a cancel at the route or the notes
            ' prompt disposes the prompt and abandons routing.
            If p.GetListOption(CType(m_Project.Routes, BaseCollection), rt, My.Resources.Document_Viewer_String98) = DialogResult.Cancel Then 'Please select a Route:
                p.Dispose()
                ShowToolbars()
                Exit Sub
            Else
                p.Dispose()
            End If

            Dim Notes As String = String.Empty
            p = New frmPrompt
            If p.GetNotes(Notes, My.Resources.Document_Viewer_String94) = DialogResult.Cancel Then 'Please Provide Some Notes:
                p.Dispose()
                ShowToolbars()
                Exit Sub
            Else
                p.Dispose()
            End If

            If Not rt Is Nothing Then
                ' The wait cursor is set and DoEvents lets it paint before the blocking Route
                ' call; Finally restores it even when routing throws.
                Me.UseWaitCursor = True
                Application.DoEvents()
                Try
                    m_Document.Route(CType(rt, Route), Notes)
                    SetWorkflow()
                    MessageBox.Show(My.Resources.Document_Viewer_String83, My.Resources.Document_Viewer_String84, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    ' Routing failures go to the shared error handler, so the success message is
                    ' shown only when Route and SetWorkflow both complete.
                    FBFunctions.HandleError(ex, ex.Message, m_FBBusiness)
                Finally
                    Me.UseWaitCursor = False
                End Try
            End If

            ShowToolbars()
        End Sub

        ''' <summary>
        ''' Routes the open document to one user chosen from the project's active, visible users,
        ''' with notes, a due date and a decline-return flag collected from dialogs.
        ''' </summary>
        Private Sub RouteDocumentAdhoc()
            If m_Document Is Nothing Then
                MessageBox.Show(My.Resources.Document_Viewer_String96, My.Resources.Document_Viewer_String10, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

            If m_FBBusiness Is Nothing Then
            End If

            ' The shared Users collection is filled once with visible users of the current
            ' project; a collection already filled elsewhere is used with its existing filter.
            If Not m_FBBusiness.Users.Filled Then
                LogPoint_Int("Get Users - Start")
                m_FBBusiness.Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
                m_FBBusiness.Users.Filter.ProjectID = m_Project.ProjectID
                m_FBBusiness.Users.Fill()
                LogPoint_Int("Get Users - End")
            End If

            If m_FBBusiness.Users.Count = 0 Then
                MessageBox.Show(My.Resources.Document_Viewer_String87, My.Resources.Document_Viewer_String88, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Hidden or inactive users are gathered first and removed afterwards, because removing
            ' them inside the For Each would change the collection being enumerated. The removal
            ' changes the shared m_FBBusiness.Users for every later caller too.
            Dim InactiveUsers As New ArrayList
            For Each u As User In m_FBBusiness.Users
                If u.Hidden = True Or u.Active = False Then
                    InactiveUsers.Add(u)
                End If
            Next

            For Each u As User In InactiveUsers
                m_FBBusiness.Users.Remove(u)
            Next

            m_FBBusiness.Users.Sort()


            Dim NewUser As Base = New User

            Dim p As New frmPrompt

            If p.GetListOption(CType(m_FBBusiness.Users, BaseCollection), NewUser, My.Resources.Document_Viewer_String89) = DialogResult.Cancel Then 'Please select a User:
                p.Dispose()
                ShowToolbars()
                Exit Sub
            Else
                p.Dispose()
            End If

            Dim Notes As String = String.Empty
            p = New frmPrompt
            If p.GetNotes(Notes, My.Resources.Document_Viewer_String99) = DialogResult.Cancel Then 'Please Describe The Purpose Of Routing This Document:
                p.Dispose()
                ShowToolbars()
                Exit Sub
            Else
                p.Dispose()
            End If

            ' These defaults hold only until the options dialog returns OK: the checkbox replaces
            ' DeclineReturn, and DueDate changes only when the due-date box is checked, otherwise
            ' staying at 1/1/1990.
            Dim DueDate As Date = "1/1/1990"
            Dim DeclineReturn As Boolean = True

            Dim opt As New frmAdhocOptions

            ' Cancelling the options dialog abandons routing after the user and notes were already
            ' chosen.
            If opt.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                DeclineReturn = opt.chkReturn.Checked
                If opt.chkDueDate.Checked Then
                    DueDate = opt.DateTimePicker1.Value
                End If
                opt.Dispose()
            Else
                opt.Dispose()
                ShowToolbars()
                Exit Sub
            End If


            If Not NewUser Is Nothing Then
                Me.UseWaitCursor = True
                Application.DoEvents()
                Try
                    ' Any routing error is shown with its message in a formatted error box rather
                    ' than the shared error handler, and the success box honours
                    ' m_DisableConfirmationPrompt.
                    m_Document.RouteToUser(CType(NewUser, User), DeclineReturn, DueDate, Notes)
                    SetWorkflow()
                    If Not m_DisableConfirmationPrompt Then
                        MessageBox.Show(My.Resources.Document_Viewer_String83, My.Resources.Document_Viewer_String84, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Catch ex As Exception
                    MessageBox.Show(String.Format(My.Resources.Document_Viewer_String90, ex.Message), My.Resources.Document_Viewer_String91, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    Me.UseWaitCursor = False
                End Try
            End If

            ShowToolbars()
        End Sub

        ''' <summary>
        ''' Returns True only when the dialog is confirmed and the logged-in user's CheckPassword
        ''' accepts the entry. A wrong password shows an error and returns False, and a cancelled
        ''' dialog returns False silently.
        ''' </summary>
        Private Function CheckPassword() As Boolean
            Dim o As New JalneVan.UI.Forms.frmPasswordCheck
            If o.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If m_FBBusiness.LoggedInUser.CheckPassword(o.Password) Then
                    Return True
                Else
                    MessageBox.Show(My.Resources.Document_Viewer_String100, My.Resources.Document_Viewer_String101, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Else
                Return False
            End If
        End Function

#Region "Record Notification"
        ''' <summary>
        ''' Only record administrators see the panel. The ID of the first notification for this
        ''' document whose status is not InActive goes into the label, and -1 marks none and hides
        ''' the panel.
        ''' </summary>
        Private Sub SetRecordNotification(Optional ByVal ClearOnly As Boolean = False)
            If FBBusiness.LoggedInUser.RecordManagementRights = FBEnumerations.RecordManagementRights.RecordAdministrator Then
                Dim rn As New RecordNotificationCollection
                FBBusiness.WireCollection(CType(rn, BaseCollection))
                rn.Filter.DocumentID = m_Document.DocumentID
                rn.Fill()

                Dim ActiveID As Long = -1
                For Each n As RecordNotification In rn
                    If n.Status <> FBEnumerations.RecordNotificationStatus.InActive Then
                        ActiveID = n.RecordNotificationID
                        Exit For
                    End If
                Next
                ' The label also serves as storage, because both notification buttons parse their
                ' ID back from its text.
                lblRecordNotificationID.Text = ActiveID
                pnlRecordNotification.Visible = ActiveID <> -1
            Else
                pnlRecordNotification.Visible = False

            End If
        End Sub

        Private Sub btnApproveRN_Click(sender As Object, e As System.EventArgs) Handles btnApproveRN.Click
            'clear out record notification
            Dim rn As RecordNotification = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RecordNotification, Convert.ToInt64(lblRecordNotificationID.Text)), RecordNotification)
            rn.Status = FBEnumerations.RecordNotificationStatus.InActive
            rn.Save()
            SetRecordNotification()
        End Sub

        Private Sub btnDismissRN_Click(sender As Object, e As System.EventArgs) Handles btnDismissRN.Click
            Dim dd As New frmDismissForDestruction
            If dd.ShowDialog() = DialogResult.OK Then
                'dismiss the record notification
                Dim rn As RecordNotification = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RecordNotification, Convert.ToInt64(lblRecordNotificationID.Text)), RecordNotification)
                rn.Comment = dd.txtReason.Text
                ' Add-time stores the day, month and year offsets, and a specific date stores the
                ' picked date. When neither option is checked, only the reason and the InActive
                ' status are saved.
                If dd.rbAddTime.Checked Then
                    rn.NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.AddTimeToCurrentSchedule
                    rn.DestructionDays = CType(dd.ndDays.Value, Integer)
                    rn.DestructionMonths = CType(dd.ndMonths.Value, Integer)
                    rn.DestructionYears = CType(dd.ndYears.Value, Integer)
                ElseIf dd.rbSpecificDate.Checked Then
                    rn.NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.SpecificDate
                    rn.SpecificDate = dd.dtSpecificDate.Value
                End If
                rn.Status = FBEnumerations.RecordNotificationStatus.InActive
                rn.Save()
                SetRecordNotification()
            End If
        End Sub
#End Region

#Region "Plugins"
        Private Sub btnPanelPlugins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPanelPlugins.Click
            ShowPanels()
        End Sub

        ''' <summary>
        ''' VB Static locals in an instance method persist per viewer instance, so the plugin panel
        ''' is built on the first call only and later calls return at once, even after the file
        ''' changes.
        ''' </summary>
        Private Sub SetPlugins()
            Static StaticAlreadyChecked As Boolean = False
            If StaticAlreadyChecked Then
                Exit Sub
            Else
                StaticAlreadyChecked = True
            End If
            ' Everything is hidden before the checks so an early exit leaves the plugin UI hidden;
            ' those exits also skip the FB_GetPluginsAfter event.
            pnlPlugins.Controls.Clear()
            splitPanelPlugins.Visible = False
            btnPanelPlugins.Visible = False
            pnlPlugins.Visible = False
            If Not m_ShowPlugins Then Exit Sub
            If m_File Is Nothing Then Exit Sub

            ShowStatus(My.Resources.Document_Viewer_String102)
            Dim obj As New PluginCollection
            LogPoint_Int("Get Plugins - Start")
            ' Reloads the shared plugin collection with this file's project plugins plus global
            ' ones, and StartPlugin lookups from workflow tasks use this same collection.
            FBBusiness.Plugins.Clear()
            FBBusiness.Plugins.Filter.ProjectID = m_File.ProjectID
            FBBusiness.Plugins.Filter.IncludeGlobal = True
            FBBusiness.Plugins.Fill()
            LogPoint_Int("Get Plugins - End")

            If FBBusiness.Plugins.Count > 0 Then
                For Each P As Plugin In FBBusiness.Plugins
                    'Include enabled only plugins
                    If P.ViewerDisplay <> FBEnumerations.Plugins.ViewerDisplay.DoNotDisplay And P.Hidden <> FBEnumerations.Plugins.PluginVisibility.Hidden And P.EnablePlugin = FBEnumerations.Plugins.PluginEnabledState.FullyEnabled Then
                        Dim btn As New Button
                        btn.Height = 45
                        btn.Width = 45
                        btn.Parent = pnlPlugins
                        btn.Visible = True
                        btn.Text = P.Name
                        btn.TextAlign = ContentAlignment.BottomCenter
                        btn.AutoSize = True
                        btn.AutoSizeMode = AutoSizeMode.GrowOnly

                        btn.Image = FBFunctions.GetIconBMP(P.IconNumber)
                        btn.ImageAlign = ContentAlignment.TopCenter

                        btn.Tag = P
                        AddHandler btn.Click, AddressOf Me.PluginButton


                    End If
                Next

                ' The panel toggle appears only when at least one plugin button was created.
                If pnlPlugins.Controls.Count > 0 Then
                    splitPanelPlugins.Visible = True
                    btnPanelPlugins.Visible = True
                End If
            End If
            RaiseEvent FB_ViewerEvent(New FBEventArgs.ViewerEventArgs("FB_GetPluginsAfter", pnlPlugins))
        End Sub

        Private Sub PluginButton(sender As Object, e As System.EventArgs)
            Dim s As Button
            s = CType(sender, Button)
            Dim P As Plugin
            P = CType(s.Tag, Plugin)
            StartPlugin(P)
        End Sub

        ''' <summary>
        ''' Builds the plugin page address from the site URL, user GUID, plugin and current file,
        ''' document, routed item and selected document IDs, then opens it. An ID with no current
        ''' object is sent as 0.
        ''' </summary>
        Private Sub StartPlugin(P As Plugin)

            If m_SiteURL = String.Empty Then
                MessageBox.Show(My.Resources.Document_Viewer_String103, My.Resources.Document_Viewer_String104, MessageBoxButtons.OK, MessageBoxIcon.Warning)  'Cannot Start Plugin Without Site URL. Please Set the Site URL in the Registry.
                Exit Sub
            End If

            Dim FileID As Long = 0
            If Not m_File Is Nothing Then
                FileID = m_File.FileID
            End If

            Dim DocID As Long = 0
            If Not m_Document Is Nothing Then
                DocID = m_Document.DocumentID
            End If

            Dim RoutedItemID As Long = 0
            If Not m_RoutedItem Is Nothing Then
                RoutedItemID = m_RoutedItem.RoutedItemID
            End If

            'get selected document id list
            Dim DocIDList As String = String.Empty
            ' Selected document IDs are joined with commas and the trailing one removed, so
            ' documents 5 and 9 give "5,9". If nothing is selected, or the lookup fails, the catch
            ' leaves DocIDList empty.
            Try
                Dim docs As DocumentCollection
                docs = FileViewer.GetSelectedDocuments()


                For Each d As Document In docs
                    DocIDList &= d.DocumentID & ","
                Next
                DocIDList = DocIDList.Remove(DocIDList.Length - 1)
            Catch ex As Exception
                'noop
            End Try


            ' DisplayCurrentWindow plugins only show a message and do not open.
            Select Case P.ViewerDisplay
                Case FBEnumerations.Plugins.ViewerDisplay.DisplayCurrentWindow
                    MessageBox.Show(My.Resources.Document_Viewer_String105)
                    Exit Sub
            End Select

            ' The slash is appended to the field itself, so later calls see the URL already ending
            ' in "/".
            If Not m_SiteURL.EndsWith("/") Then
                m_SiteURL &= "/"
            End If
            Dim W As New frmPrint
            ' Both minimize modes pass a sized, resizable window feature string; every other
            ' display mode passes an empty one.
            W.CallWebPage(m_SiteURL & "Plugins.aspx?FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID & "&PluginID=" & P.PluginID.ToString & "&FileID=" & FileID.ToString & "&DocumentID=" & DocID.ToString & "&DocIDList=" & DocIDList & "&RoutedItemID=" & RoutedItemID.ToString, IIf(P.ViewerDisplay = FBEnumerations.Plugins.ViewerDisplay.MinimizeCurrentWindowExternal Or P.ViewerDisplay = FBEnumerations.Plugins.ViewerDisplay.MinimizeCurrentWindowInline, "width=500,height=600,resizable=1,scrollbars=yes", String.Empty))
        End Sub

#End Region

#Region "Document SIgnature"
        ''' <summary>
        ''' Signature removal requires, in order, an admin user, a project that allows unsigning, a
        ''' Yes confirmation and a correct password.
        ''' </summary>
        Private Sub mnuDocSigRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDocSigRemove.Click
            If m_FBBusiness.LoggedInUser.Admin Then
                If Not m_Project.AllowUnsign Then
                    MessageBox.Show(My.Resources.Document_Viewer_String55, My.Resources.Document_Viewer_String54, MessageBoxButtons.OK, MessageBoxIcon.Error) 'This Project does not allow signature deletion.
                    Exit Sub
                End If

                If MessageBox.Show("Are you sure you want to override and remove these document signatures?", "Remove Document Signatures", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                'check password
                If CheckPassword() Then
                    ' Each selected signature is deleted separately, and a failed delete shows a
                    ' message and the loop continues with the rest; the list is refreshed
                    ' afterwards.
                    For Each i As ListViewItem In lvSig.SelectedItems
                        If TypeOf i.Tag Is DocumentSig Then
                            Dim sig As DocumentSig = CType(i.Tag, DocumentSig)
                            Try
                                sig.Delete()
                            Catch ex As Exception
                                MessageBox.Show(My.Resources.Document_Viewer_String56, My.Resources.Document_Viewer_String54, MessageBoxButtons.OK, MessageBoxIcon.Error) 'Could Not Remove Document Signature. User cannot remove signatures with higher trust levels.
                            End Try
                        End If
                    Next
                    SetDocSig(False)
                End If

            End If
        End Sub

        Private Sub lvSig_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvSig.MouseUp
            If e.Button = MouseButtons.Right Then
                If m_FBBusiness.LoggedInUser.Admin Then
                    ' Converts the click point from list coordinates to screen coordinates so the
                    ' admin menu opens at the cursor.
                    mnuDocSigAdmin.Show(lvSig.PointToScreen(e.Location))
                End If
            End If

        End Sub

        Private Sub lvSig_DoubleClick(sender As Object, e As System.EventArgs) Handles lvSig.DoubleClick
            If lvSig.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            Dim ds As DocumentSig = CType(lvSig.SelectedItems(0).Tag, DocumentSig)
            ' Re-opens the image panel that selection closes, but only when the signature image
            ' was already loaded.
            If Not ds.BinaryData Is Nothing Then
                pnlDocSig.Visible = True
            End If

        End Sub

        Private Sub lvSig_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvSig.SelectedIndexChanged
            ' The panel is hidden and replaced with a blank white 350 by 100 image so a previously
            ' selected signature never shows for the new selection.
            pnlDocSig.Visible = False
            If lvSig.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            picDocSig.Image = New Bitmap(350, 100)
            Dim g = Graphics.FromImage(picDocSig.Image)
            g.Clear(Color.White)
            g.Dispose()

            Dim ds As DocumentSig = CType(lvSig.SelectedItems(0).Tag, DocumentSig)
            lblDocSig.Text = String.Format(My.Resources.Document_Viewer_String106, ds.UserName) & " - " & ds.SignDate

            ' Only signature-pad entries have an image; its data is fetched once on demand, and a
            ' fetch error is reported while the panel stays hidden.
            If ds.SigPad = FBEnumerations.DocumentSigPad.SigPad Then
                If ds.BinaryData Is Nothing Then
                    Try
                        ds.PopulateDocumentSig()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
                If Not ds.BinaryData Is Nothing Then
                    picDocSig.Image = CType(ds.GetBITMAP(), Image)
                    pnlDocSig.Visible = True
                End If
            End If

        End Sub

        Private Sub picDocSigClose_Click(sender As System.Object, e As System.EventArgs) Handles picDocSigClose.Click
            pnlDocSig.Visible = False
        End Sub
#End Region

#Region "Annotations"
        ''' <summary>
        ''' Builds the stamp menu once per viewer instance, in the same way as SetPlugins, from the
        ''' user's stamps plus global ones sorted by name, and disables the menu when there are
        ''' none.
        ''' </summary>
        Private Sub SetStamps()
            Static StaticAlreadyChecked As Boolean = False
            If StaticAlreadyChecked Then
                Exit Sub
            Else
                StaticAlreadyChecked = True
            End If

            AnnoStamp.DropDownItems.Clear()
            ShowStatus(My.Resources.Document_Viewer_String107)
            LogPoint_Int("Get Stamps - Start")
            FBBusiness.LoggedInUser.Stamps.Clear()
            FBBusiness.LoggedInUser.Stamps.Filter.IncludeGlobal = True
            FBBusiness.LoggedInUser.Stamps.Fill()
            FBBusiness.LoggedInUser.Stamps.Sort("Name")
            LogPoint_Int("Get Stamps - End")
            If FBBusiness.LoggedInUser.Stamps.Count > 0 Then
                For Each S As Stamp In FBBusiness.LoggedInUser.Stamps
                    Dim ts As New ToolStripMenuItem(S.Name)
                    ts.Tag = S
                    AnnoStamp.DropDownItems.Add(ts)
                    AddHandler ts.Click, AddressOf Stamp_Click
                Next
                AnnoStamp.Enabled = True
            Else
                AnnoStamp.Enabled = False
            End If

        End Sub

        Private Sub Stamp_Click(sender As Object, e As System.EventArgs)
            ' The sender is read late-bound; it is the menu item whose Tag holds the Stamp.
            Dim st As Stamp = CType(sender.tag, Stamp)
            ' Stamp image data is fetched only on first use, and an image that still cannot be
            ' loaded shows an error instead of adding an annotation.
            If st.BinaryData Is Nothing Then
                LogPoint_Int("Getting Stamp Binary Data - Start")
                st.PopulateStamp()
                LogPoint_Int("Getting Stamp Binary Data - End")
            End If

            If Not st.BinaryData Is Nothing Then
                NewAnnotation(FBEnumerations.AnnoType.Stamp, st.BinaryData)
                ' Date stamps drop their data after each use, so the next click calls
                ' PopulateStamp again.
                If st.DateStamp Then
                    st.BinaryData = Nothing
                End If
            Else
                MessageBox.Show(My.Resources.Document_Viewer_String123, My.Resources.Document_Viewer_String124, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End Sub

        Private Sub picEditInfo_Click(sender As System.Object, e As System.EventArgs) Handles picEditInfo.Click
            ' Opens the document form in extended mode for the current project and document.
            Dim doc As New JalneVan.UI.Forms.Document
            doc.ExtendedMode = True
            doc.Project = m_Project
            doc.FBObject = m_Document
            doc.ShowDialog()
        End Sub

#End Region

        Private Sub DarkBlueToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DarkBlueToolStripMenuItem.Click
            ' Each colour menu item only passes its colour to AnnoSetColor.
            AnnoSetColor(FBEnumerations.AnnoColor.DarkBlue)
        End Sub

        Private Sub DarkGrayToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DarkGrayToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.DarkGray)
        End Sub
    End Class

End Namespace
