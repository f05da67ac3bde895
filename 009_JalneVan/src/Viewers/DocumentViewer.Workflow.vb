' Drives the document viewer's workflow panel. It loads the routed item for the current document,
' builds task buttons from that item's route step, and carries out complete, reject, reassign,
' move, cancel and pick-list actions on it. SetWorkflow is the refresh point: the action methods
' call it after a successful change, and it resets m_RoutedItem, which the action methods then
' read. Complete, reject and move share one sequence: optional prompts, the routed-item call under
' a wait cursor, a push of the file's fields to the file viewer, and, when m_RouteStepIDQueue is
' set, a hand-off to CheckWorkflowQueue. That queue check can claim the user's next queued
' document and load it in place. It then returns Cancel, so the caller skips its own refresh and
' confirmation.
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports JalneVan.Annotations
Imports JalneVan.Viewers
Imports JalneVan.Core.Extensions
Imports Microsoft.Win32
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Core.Models.Routing
Imports JalneVan.DTO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FBDiagramDesigner
Imports JalneVan.Viewers.Classes

Namespace Viewers
Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements iDocumentViewer
    Implements iViewerEvents


#Region " Windows Form Designer generated code "


#End Region

#Region "Private attributes"
#End Region


#Region "Workflow"
#Region "Display"
    ''' <summary>
    ''' Rebuilds the workflow panel for m_Document and refreshes m_RoutedItem. It stops early when
    ''' there is no saved document (ID 0) or no workflow license, after the old task buttons are
    ''' already removed and without changing pnlWorkflow's visibility.
    ''' </summary>
    Private Sub SetWorkflow()

        ' Cleared first so that an empty or failed lookup below leaves no stale routed item for
        ' the action methods.
        m_RoutedItem = Nothing
        ' Disposing a child control removes it from pnlTasks.Controls, so the loop walks backwards
        ' to keep the remaining indices valid.
        For i As Integer = pnlTasks.Controls.Count - 1 To 0 Step -1
            pnlTasks.Controls(i).Dispose()
        Next
        pnlTasks.Controls.Clear()

        If m_Document Is Nothing Then Exit Sub
        If m_Document.ID = 0 Then Exit Sub

        If Not FBBusiness.LicenseWorkFlow Then Exit Sub

        ShowStatus(My.Resources.Document_Viewer_String82)

        'Get routed items
        If m_Document Is Nothing Then Exit Sub
        If m_Document.ID = 0 Then Exit Sub

        LogPoint_Int("Get Routed Items - Start")

        ' The logged-in user's shared RoutedItems collection is reused here. It is emptied and
        ' given a fresh filter before each fill, so that only items routing this document, matched
        ' by DocumentID, are fetched.
        FBBusiness.LoggedInUser.RoutedItems.Clear()

        'Get routed items
        FBBusiness.LoggedInUser.RoutedItems.Filter = New JalneVan.Filter.RoutedItemFilter
        FBBusiness.LoggedInUser.RoutedItems.Filter.RoutedObjectType = FBEnumerations.ObjectType.Document
        FBBusiness.LoggedInUser.RoutedItems.Filter.RoutedObjectID = m_Document.DocumentID
        ' A failed fill is ignored. The collection then stays empty, and the Else branch below
        ' hides pnlWorkflow.
        Try
            FBBusiness.LoggedInUser.RoutedItems.Fill()
        Catch ex As Exception
        End Try

        LogPoint_Int("Get Routed Items - End")

        If FBBusiness.LoggedInUser.RoutedItems.Count > 0 Then
            ' Prefers the routed item whose ID matches the RoutedItemID property. If that item is
            ' not among the loaded ones, the first item is used.
            m_RoutedItem = FBBusiness.LoggedInUser.RoutedItems.FindRoutedItem(RoutedItemID)
            If m_RoutedItem Is Nothing Then m_RoutedItem = FBBusiness.LoggedInUser.RoutedItems(0)

            'If routed items load in display
            If m_RoutedItem.ShowButtonComplete Or m_RoutedItem.ShowButtonReject Or m_RoutedItem.ShowButtonReassign Then
                ' The standard Complete/Reject/Reassign strip is shown only when at least one of
                ' its three buttons applies to this item.
                btnComplete.Visible = m_RoutedItem.ShowButtonComplete
                btnReject.Visible = m_RoutedItem.ShowButtonReject
                btnReassign.Visible = m_RoutedItem.ShowButtonReassign
                pnlStandard.Visible = True
            Else
                pnlStandard.Visible = False
            End If

            Dim routeName As String = String.Empty

            ' Trims a parenthesised suffix together with the character just before it. For
            ' example, "Invoices (v2)" has "(" at index 9 and becomes Substring(0, 8) =
            ' "Invoices". A "(" at index 0, or no "(" at all, keeps the full name.
            If m_RoutedItem.RouteName.IndexOf("(") > 0 Then
                routeName = m_RoutedItem.RouteName.Substring(0, m_RoutedItem.RouteName.IndexOf("(") - 1)
            Else
                routeName = m_RoutedItem.RouteName
            End If

            txtComments.Text = routeName & " - " & m_RoutedItem.StepName

            'If comment exists then add it below step name after " - Comments: "
            If Not String.IsNullOrWhiteSpace(m_RoutedItem.Comment) Then
                ' The comment is HTML-decoded so entities such as &amp; appear as plain
                ' characters.
                txtComments.Text &= " - Comments: " & Web.HttpUtility.HtmlDecode(m_RoutedItem.Comment)
            End If

            'Load Tasks
            Try
                ' All task loading sits in one Try. An exception anywhere ends the loading
                ' silently, but pnlWorkflow is still shown below.
                If m_RoutedItem IsNot Nothing Then
                    If m_RoutedItem.RouteStepID > 0 Then

                        LogPoint_Int("Get Routed Items Tasks - Start")

                        ' The route step and its route are loaded by ID, and the label text
                        ' changes only when both are found.
                        Dim rs As RouteStep = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RouteStep, m_RoutedItem.RouteStepID)

                        Dim r As Route = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, rs.RouteID)

                        If rs IsNot Nothing AndAlso r IsNot Nothing Then
                            workflowLabel.Text = "Workflow Actions"
                        End If

                        Dim shouldCancel As Boolean = False

                        ' The before-event receives shouldCancel. When it comes back True, the
                        ' step's tasks are not filled and the after-event is not raised.
                        RaiseEvent FB_DocView_FillRouteStepTasks_Before(rs, shouldCancel)

                        If Not shouldCancel Then
                            rs.RouteStepTasks.Fill()
                            RaiseEvent FB_DocView_FillRouteStepTasks_After(rs)
                        End If

                        'Does the routeStep exist in an exception step?
                        If rs.IDCode = "FB_EXCEPTIONSTEP" Then

                            'get the calling RoutedItem
                            Dim callingItem As RoutedItem = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, m_RoutedItem.CallingRoutedItemID)

                            'get the calling step
                            Dim callingStep As RouteStep = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RouteStep, callingItem.RouteStepID)

                            'get the callingStep current route
                            Dim callingRoute As Route = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, callingStep.RouteID)

                            'Add a workflow "Cancel" step
                            Dim CancelTask As RouteStepTask = rs.RouteStepTasks.AddNew

                            ' An exception step gets three generated tasks that point back into
                            ' the route that called it. Cancel moves to that route's step named
                            ' "End", Send Back moves to the calling step, and Reroute starts the
                            ' calling route's parent route. TaskOrder 1 to 3 decides where they
                            ' land after the sort below.
                            CancelTask.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
                            CancelTask.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move

                            ' The calling route's steps are filled once here, and the Reroute loop
                            ' below reuses the same collection. If no step is named "End", AutoNum
                            ' keeps whatever value a new task starts with.
                            If Not callingRoute.RouteSteps.Filled Then
                                callingRoute.RouteSteps.Fill()
                            End If

                            For Each callingStepStep As RouteStep In callingRoute.RouteSteps
                                If callingStepStep.Name = "End" Then
                                    CancelTask.AutoNum = callingStepStep.StepNumber
                                    Exit For
                                End If
                            Next

                            CancelTask.Caption = "Cancel"
                            CancelTask.Name = "Cancel (AutoGenerated)"
                            CancelTask.IconNumber = 31
                            CancelTask.TaskOrder = 1

                            'Add a workflow "Back" step
                            Dim BackTask As RouteStepTask = rs.RouteStepTasks.AddNew

                            BackTask.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
                            BackTask.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move
                            ' Send Back targets the step number of the step whose routed item led
                            ' into this exception step.
                            BackTask.AutoNum = callingStep.StepNumber
                            BackTask.Caption = "Send Back"
                            BackTask.Name = "SendBack (AutoGenerated)"
                            BackTask.IconNumber = 14
                            BackTask.TaskOrder = 2

                            Dim RouteTask As RouteStepTask = rs.RouteStepTasks.AddNew

                            ' Reroute uses NewRoute with ActionNum set to the calling route's
                            ' ParentRouteID. Its AutoNum again comes from the calling route's
                            ' "End" step.
                            RouteTask.ActionType = FBEnumerations.RouteStepTaskButtonAction.NewRoute
                            RouteTask.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move

                            For Each callingRouteStep As RouteStep In callingRoute.RouteSteps
                                If callingRouteStep.Name = "End" Then
                                    RouteTask.AutoNum = callingRouteStep.StepNumber
                                    Exit For
                                End If
                            Next

                            RouteTask.ActionNum = callingRoute.ParentRouteID
                            RouteTask.Caption = "Reroute"
                            RouteTask.Name = "reroute (AutoGenerated)"
                            RouteTask.IconNumber = 53
                            RouteTask.TaskOrder = 3


                        End If

                        LogPoint_Int("Get Routed Items Tasks - End")


                        ' With no tasks, the comments box takes the freed height (40) and the task
                        ' panel is hidden. Otherwise the box shrinks to 20 and pnlWorkflow is set
                        ' to 118 to fit a row of buttons.
                        If rs.RouteStepTasks.Count = 0 Then
                            txtComments.Height = 40
                            pnlTasks.Visible = False
                        Else
                            txtComments.Height = 20
                            pnlTasks.Visible = True
                            pnlWorkflow.Height = 118

                            ' Sort task
                            rs.RouteStepTasks.Sort("TaskOrder")

                            ' Buttons are created after the TaskOrder sort, so that order is the
                            ' order in which they join pnlTasks.
                            For Each rsTask As RouteStepTask In rs.RouteStepTasks

                                ' Checklist tasks get no button here. RouteComplete presents
                                ' checklists through frmRouteStepChecklist instead.
                                If Not rsTask.ActionType = FBEnumerations.RouteStepTaskButtonAction.ShowChecklist Then

                                    Dim btnTask As New System.Windows.Forms.Button
                                    ' With UseMnemonic off, an & in a caption is displayed
                                    ' literally instead of marking an access key.
                                    btnTask.UseMnemonic = False
                                    btnTask.Height = 45
                                    btnTask.Width = 45
                                    ' Setting Parent adds the button to pnlTasks.Controls, which
                                    ' the disposal loop at the top of this method empties on the
                                    ' next refresh.
                                    btnTask.Parent = pnlTasks
                                    btnTask.Visible = True

                                    ' Assign-to-me tasks follow the RoutedItem property's flags.
                                    ' ShowButtonAssignToMe shows the task's caption, and
                                    ' ShowButtonReturnToAll shows the ReturnToAll text. If neither
                                    ' flag is set, the button has no text or image.
                                    If rsTask.ActionType = FBEnumerations.RouteStepTaskButtonAction.AssignToMe Then
                                        If RoutedItem.ShowButtonAssignToMe Then
                                            btnTask.Image = FBFunctions.GetIconBMP(54)
                                            btnTask.Text = rsTask.Caption
                                        ElseIf RoutedItem.ShowButtonReturnToAll Then
                                            btnTask.Text = My.Resources.WorkflowButton_ReturnToAll
                                            btnTask.Image = FBFunctions.GetIconBMP(55)
                                        End If
                                    Else
                                        btnTask.Text = rsTask.Caption
                                        btnTask.Image = FBFunctions.GetIconBMP(rsTask.IconNumber)
                                    End If
                                    btnTask.TextAlign = ContentAlignment.BottomCenter
                                    btnTask.AutoSize = True
                                    btnTask.AutoSizeMode = AutoSizeMode.GrowOnly
                                    btnTask.ImageAlign = ContentAlignment.TopCenter
                                    ' The task travels in Tag so that the shared
                                    ' WorkflowTaskButton handler can tell which task was clicked.
                                    btnTask.Tag = rsTask
                                    AddHandler btnTask.Click, AddressOf WorkflowTaskButton

                                End If

                            Next

                        End If

                    End If
                End If

                ' This method only ever hides the visual-workflow picture, when
                ' CanShowVisualWorkflow is False; it never sets it visible.
                If Not (CanShowVisualWorkflow()) Then
                    picVisualWorkflow.Visible = False
                End If

            Catch ex As Exception
            End Try

            pnlWorkflow.Visible = True

        Else
            ' When no routed items were found for this document, including after a failed fill,
            ' the whole workflow area is hidden.
            pnlWorkflow.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Logic to complete a document
    ''' </summary>
    Private Sub btnComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComplete.Click

        ' Only a Yes result refreshes the panel and confirms. No, and Cancel (which includes a
        ' queue hand-off that already loaded the next document), do nothing more here.
        Dim result As DialogResult
        Dim shouldCancelMsg As Boolean = False
        Dim msg As String = My.Resources.Document_Viewer_String83

        result = RouteComplete()

        If result = DialogResult.Yes Then
            SetWorkflow()

            ' The confirmation text first goes through FB_DocView_WF_MessageBox. If
            ' shouldCancelMsg comes back True the box is skipped, and m_DisableConfirmationPrompt
            ' suppresses it as well.
            RaiseEvent FB_DocView_WF_MessageBox(msg, shouldCancelMsg)

            If Not shouldCancelMsg Then
                If Not m_DisableConfirmationPrompt Then
                    MessageBox.Show(msg, My.Resources.Document_Viewer_String84, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Used by the Complete button. The empty Notes value lets the notes prompt run when PromptUser
    ''' is set.
    ''' </summary>
    Public Overloads Function RouteComplete() As DialogResult Implements iDocumentViewer.RouteComplete
        Return RouteComplete(String.Empty)
    End Function

#End Region

#Region "Workflow Functions"
    ''' <summary>
    ''' Completes the current step of m_RoutedItem. It returns Cancel when any prompt or dialog is
    ''' cancelled and No when Complete throws. Otherwise it returns Yes, or the queue check's result
    ''' while a queue is being processed. A failed password check leaves through Exit Function,
    ''' which returns the enum's default value, DialogResult.None.
    ''' </summary>
    Public Overloads Function RouteComplete(ByVal Notes As String) As DialogResult Implements iDocumentViewer.RouteComplete

        If Not m_RoutedItem.PromptComplete = String.Empty Then
            If MessageBox.Show(m_RoutedItem.PromptComplete, My.Resources.Document_Viewer_String85, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Return DialogResult.Cancel
            End If
        End If

        'Check for checklists
        Using FormChecklist As New Forms.frmRouteStepChecklist
            FormChecklist.RequiredOK = True
            FormChecklist.RoutedItemToProcess = RoutedItem

            ' The checklist dialog is shown only for a real step whose checklist has at least one
            ' entry. Cancelling that dialog stops the completion.
            If m_RoutedItem.RouteStepID > 0 Then
                FormChecklist.RouteStep = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RouteStep, m_RoutedItem.RouteStepID)
                FormChecklist.RouteStep.Checklist.Fill()

                If FormChecklist.RouteStep.Checklist.Count > 0 Then
                    If FormChecklist.ShowDialog = DialogResult.Cancel Then
                        Return DialogResult.Cancel
                    End If
                End If
            End If
        End Using

        If m_RoutedItem.Authenticate Then
            If Not CheckPassword() Then Exit Function
        End If

        ' Notes are asked for only when the step wants user input and the caller passed none.
        ' Cancelling the notes prompt aborts with Cancel.
        If m_RoutedItem.PromptUser And Notes = String.Empty Then
            Dim promptForm As New frmPrompt
            If promptForm.GetNotes(Notes) = DialogResult.Cancel Then Return DialogResult.Cancel
            promptForm = Nothing
        End If

        ' DoEvents lets the wait cursor paint before the blocking Complete call.
        Me.UseWaitCursor = True
        Application.DoEvents()

        Dim boolResult As DialogResult = DialogResult.No
        Try

            m_RoutedItem.Complete(Notes)
            boolResult = DialogResult.Yes
        Catch ex As Exception
            Me.UseWaitCursor = False
            MessageBox.Show(ex.Message, My.Resources.Document_Viewer_String86, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return DialogResult.No
        End Try


        ' Reached only after a successful completion, because the Catch above returns before this
        ' point.
        AlertFileViewerToWorkflowCompletion(m_Document.FileID)

        Me.UseWaitCursor = False

        ' A nonzero m_RouteStepIDQueue means the viewer is working through a queue, so the queue
        ' check supplies the result in place of the plain Yes.
        If m_RouteStepIDQueue <> 0 Then
            'user is processing workflow queue
            Return CheckWorkflowQueue(m_RouteStepIDQueue)
        Else
            Return boolResult
        End If

    End Function

    ''' <summary>
    ''' Workflow steps can change the file's index fields. The file is therefore re-read, fields 1
    ''' through 20 are copied into the file viewer's File, and FileSelected redisplays it. Any
    ''' error, such as no file viewer or no file, is ignored.
    ''' </summary>
    Private Sub AlertFileViewerToWorkflowCompletion(ByVal FileID As Long)
        Try
            'Get workflow field data
            Dim fileData As File = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, FileID)
            'Update file fields for file viewer
            'Since index fields can be changed during
            '     workflow, the file viewer needs to be alerted of changes
            For i As Integer = 1 To 20
                m_FileViewer.File.Field(i) = fileData.Field(i)
            Next
            m_FileViewer.FileSelected(m_FileViewer.File)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors btnComplete_Click for rejection. A Yes from RouteReject refreshes the panel and
    ''' shows the same confirmation, unless an event handler or m_DisableConfirmationPrompt
    ''' suppresses it.
    ''' </summary>
    Private Sub btnReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReject.Click
        Dim result As DialogResult
        Dim shouldCancelMsg As Boolean = False
        Dim msg As String = My.Resources.Document_Viewer_String83


        result = RouteReject()

        If result = DialogResult.Yes Then
            SetWorkflow()

            RaiseEvent FB_DocView_WF_MessageBox(msg, shouldCancelMsg)

            If Not shouldCancelMsg Then
                If Not m_DisableConfirmationPrompt Then
                    MessageBox.Show(My.Resources.Document_Viewer_String83, My.Resources.Document_Viewer_String84, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

    End Sub

    Public Overloads Function RouteReject() As DialogResult Implements iDocumentViewer.RouteReject
        Return RouteReject(String.Empty)
    End Function

    ''' <summary>
    ''' Follows the same sequence and Yes/No/Cancel/None results as RouteComplete(Notes), but uses
    ''' PromptReject and Reject and has no checklist step.
    ''' </summary>
    Public Overloads Function RouteReject(ByVal Notes As String) As DialogResult Implements iDocumentViewer.RouteReject

        If Not m_RoutedItem.PromptReject = String.Empty Then
            If MessageBox.Show(m_RoutedItem.PromptReject, My.Resources.Document_Viewer_String85, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Return DialogResult.Cancel
            End If
        End If

        If m_RoutedItem.Authenticate Then
            If Not CheckPassword() Then Exit Function
        End If

        If m_RoutedItem.PromptUser And Notes = String.Empty Then
            Dim promptForm As New frmPrompt
            If promptForm.GetNotes(Notes) = DialogResult.Cancel Then Return DialogResult.Cancel
            promptForm = Nothing
        End If

        Me.UseWaitCursor = True
        Application.DoEvents()

        Dim result As DialogResult = DialogResult.No
        Try
            m_RoutedItem.Reject(Notes)
            result = DialogResult.Yes
        Catch ex As Exception
            Me.UseWaitCursor = False
            MessageBox.Show(ex.Message, My.Resources.Document_Viewer_String86, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return DialogResult.No
        End Try

        AlertFileViewerToWorkflowCompletion(m_Document.FileID)

        Me.UseWaitCursor = False

        If m_RouteStepIDQueue <> 0 Then
            'user is processing workflow queue
            Return CheckWorkflowQueue(m_RouteStepIDQueue)
        Else
            Return result
        End If

    End Function

    Private Sub btnReassign_Click(sender As Object, e As System.EventArgs) Handles btnReassign.Click

        RouteDocumentReassign()

    End Sub

    ''' <summary>
    ''' Offers every active, visible user who belongs to any group of m_ProjectID, then reassigns
    ''' the routed item to the chosen user.
    ''' </summary>
    Private Sub RouteDocumentReassign()

        If m_FBBusiness Is Nothing Then Exit Sub

        'Create and fill group collection
        Dim gc As New GroupCollection()
        ' The collection is wired to the business object before its filter is set and it is
        ' filled.
        m_FBBusiness.WireCollection(gc)

        gc.Filter.ProjectID = m_ProjectID
        gc.Fill()

        'Get users that are a member of each group
        Dim uc As New UserCollection()
        ' Runs one user query per group. The FindUser check by UserID keeps a user who is in
        ' several groups from being listed twice.
        For Each g As Group In gc
            Dim f As New JalneVan.Filter.UserFilter()
            f.Active = FBEnumerations.UserActiveType.Active
            f.Hidden = FBEnumerations.UserVisibility.Visible
            f.ProjectID = m_ProjectID
            f.GroupID = g.GroupID
            Dim tmpUc As New UserCollection()
            tmpUc.Filter = f
            m_FBBusiness.GetCollection(tmpUc)

            For Each u As User In tmpUc
                If uc.FindUser(u.UserID) Is Nothing Then
                    uc.Add(u)
                End If
            Next
        Next

        ' When there are no eligible users, an information message is shown and the method stops,
        ' without calling ShowToolbars.
        If uc.Count = 0 Then
            MessageBox.Show(My.Resources.Document_Viewer_String87, My.Resources.Document_Viewer_String88, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        uc.Sort()
        Dim selectedUser As Base = New User : selectedUser = CType(selectedUser, User)
        Dim promptForm As New frmPrompt
        ' GetListOption is given selectedUser to return the choice. Cancelling restores the
        ' toolbars and stops.
        If promptForm.GetListOption(uc, selectedUser, My.Resources.Document_Viewer_String89) = DialogResult.Cancel Then
            ShowToolbars()
            Exit Sub
        End If

        If Not selectedUser Is Nothing Then
            Me.UseWaitCursor = True
            Application.DoEvents()
            Try
                ' Reassign is sent with no notes. On success the panel is rebuilt and the usual
                ' confirmation follows; on failure the error is shown inside a formatted resource
                ' message. Finally resets the wait cursor in both cases.
                m_RoutedItem.Reassign(CType(selectedUser, User).UserID, String.Empty)
                SetWorkflow()

                Dim shouldCancelMsg As Boolean = False
                Dim msg As String = My.Resources.Document_Viewer_String83

                RaiseEvent FB_DocView_WF_MessageBox(msg, shouldCancelMsg)

                If Not shouldCancelMsg Then
                    If Not m_DisableConfirmationPrompt Then
                        MessageBox.Show(My.Resources.Document_Viewer_String83, My.Resources.Document_Viewer_String84, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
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
    ''' Applies a pick list for Task to m_RoutedItem and returns True when one was applied. An empty
    ''' Filter, or no m_FBBusiness, returns False without a dialog. If the picker reports
    ''' SkipPickList, or Filter is a single entry not starting with "G", the list is applied with no
    ''' dialog. Otherwise, for example "G4" or "G4,G7", the picker dialog is shown, and Cancel
    ''' returns False.
    ''' </summary>
    Private Function ShowPickList(ByVal Filter As String, ByVal Task As RouteStepTask) As Boolean

        If m_FBBusiness Is Nothing Then Exit Function

        Using pickerForm As New frmUserListPicker
            pickerForm.PickListFilter = Filter
            pickerForm.RouteStepTask = Task
            pickerForm.FBBusiness = m_FBBusiness

            ' Checked inside the Using block, so the picker form is still disposed on this return.
            If String.IsNullOrEmpty(Filter) Then Return False
            pickerForm.GetListOption(Filter)
            If pickerForm.SkipPickList Then
                m_RoutedItem.SetPickList(pickerForm.PickedList)
                SetWorkflow()
                ShowToolbars()
                Return True
            End If

            'Only process the old picklist user if all they want is a single user and not a group of users
            Dim parts As String() = Filter.Split(",")
            If parts.Length = 1 Then
                If Not Filter.StartsWith("G") Then
                    pickerForm.GetListOption(Filter)
                    m_RoutedItem.SetPickList(pickerForm.PickedList)
                    SetWorkflow()
                    ShowToolbars()
                    Return True
                End If
            End If

            ' Project is set only when one is loaded, and the business object is assigned again
            ' before the dialog opens.
            If Not m_Project Is Nothing Then pickerForm.Project = m_Project
            pickerForm.FBBusiness = m_FBBusiness
            If pickerForm.ShowDialog = DialogResult.Cancel Then
                ShowToolbars()
                Return False
            End If
            ' Every path that applies a list also rebuilds the panel and restores the toolbars.
            m_RoutedItem.SetPickList(pickerForm.PickedList)
            SetWorkflow()
            ShowToolbars()
            Return True
        End Using

    End Function

    ''' <summary>
    ''' Cancels the routed item. It returns Yes when Cancel reports success, and No when Cancel
    ''' reports failure or throws. Finally resets the wait cursor on every return. Unlike the other
    ''' actions, it neither refreshes the panel nor checks the queue.
    ''' </summary>
    Public Function RouteCancel() As DialogResult Implements iDocumentViewer.RouteCancel

        Try
            Me.UseWaitCursor = True
            Application.DoEvents()

            If m_RoutedItem.Cancel() Then
                Return DialogResult.Yes
            Else
                Return DialogResult.No
            End If
        Catch
            Return DialogResult.No
        Finally
            Me.UseWaitCursor = False
        End Try

    End Function

    Public Overloads Function RouteMove(ByVal ToStep As Long) As DialogResult Implements iDocumentViewer.RouteMove
        Return RouteMove(ToStep, String.Empty)
    End Function

    ''' <summary>
    ''' Completes the current step but sends the item to step ToStep. It has no confirmation prompt
    ''' and no checklist. Its password and notes prompts, error handling, file-viewer update and
    ''' queue hand-off match RouteComplete(Notes).
    ''' </summary>
    Public Overloads Function RouteMove(ByVal ToStep As Long, ByVal Notes As String) As DialogResult Implements iDocumentViewer.RouteMove

        If m_RoutedItem.Authenticate Then
            If Not CheckPassword() Then Exit Function
        End If

        If m_RoutedItem.PromptUser And Notes = String.Empty Then
            Dim promptForm As New frmPrompt
            If promptForm.GetNotes(Notes) = DialogResult.Cancel Then Return DialogResult.Cancel
            promptForm = Nothing
        End If

        Me.UseWaitCursor = True
        Application.DoEvents()

        Dim result As DialogResult = DialogResult.No
        Try
            m_RoutedItem.Complete(Notes, ToStep)
            result = DialogResult.Yes
        Catch ex As Exception
            Me.UseWaitCursor = False
            MessageBox.Show(ex.Message, My.Resources.Document_Viewer_String86, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return DialogResult.No
        End Try

        AlertFileViewerToWorkflowCompletion(m_Document.FileID)

        Me.UseWaitCursor = False

        If m_RouteStepIDQueue <> 0 Then
            'user is processing workflow queue
            Return CheckWorkflowQueue(m_RouteStepIDQueue)
        Else
            Return result
        End If

    End Function

    ''' <summary>
    ''' Fetches at most one queued document item with status 1, filtered by the logged-in user's ID
    ''' and m_ProjectID. The oldest StartDate comes first unless the step asks for descending order.
    ''' Returns Nothing when the query finds no item.
    ''' </summary>
    Private Function getNextQueueItem(ByVal routeStepID As Long) As RoutedItem
        Dim item As RoutedItem = Nothing
        Using ric As New RoutedItemCollection
            Dim sort As String = "StartDate ASC"

            Dim queueStep As RouteStep = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RouteStep, routeStepID)
            If queueStep.QueueItemsSortOrder = FBEnumerations.QueueItemsSortType.Descending Then
                sort = "StartDate DESC"
            End If
            m_FBBusiness.WireCollection(ric)
            ' RangeBegin 1 with RangeLength 1 limits the query to the first row of the sorted
            ' result, so the sort order decides which item comes next.
            ric.Filter.RangeBegin = 1
            ric.Filter.RangeLength = 1
            ric.Filter.UserID = m_FBBusiness.LoggedInUser.UserID
            ' The step filter is applied only for positive IDs. A zero ID leaves items from any
            ' step.
            If routeStepID > 0 Then ric.Filter.RouteStepID = routeStepID
            ric.Filter.QueuedItems = True
            ric.Filter.ProjectID = m_ProjectID
            ric.Filter.Status = 1
            ric.Filter.RoutedObjectType = FBEnumerations.ObjectType.Document
            ric.Filter.Sort = sort

            m_FBBusiness.GetCollection(ric)

            If ric.Count > 0 Then
                item = ric(0)
            End If
        End Using
        Return item
    End Function

    ''' <summary>
    ''' Takes the next queued item, claims it for the logged-in user with RouteReassign and loads
    ''' it, then returns Cancel so the caller skips its own refresh and confirmation. A claim error
    ''' other than the duplicate-assignment message also returns Cancel. It returns Yes when no item
    ''' is taken: none is queued, m_CheckQueuePrompt is off, isDocumentQueue is False, or the user
    ''' answers No.
    ''' </summary>
    Private Function CheckWorkflowQueue(ByVal RouteStepID As Long) As DialogResult

        LogPoint_Int("CheckWorkflowQueue - Start")

        ShowStatus("Checking Workflow Queue")

        ' The loop makes at most five passes. Only the duplicate-assignment error below starts
        ' another pass; every other outcome leaves at Exit For or a Return during that pass.
        For i As Integer = 0 To 4 'Error prevention

            Dim ri = getNextQueueItem(RouteStepID)

            If Not IsNothing(ri) Then

                Dim AlertWFQueue = False

                If m_CheckQueuePrompt AndAlso isDocumentQueue Then

                    ' FBMessageBox is given AlertWFQueue. When that flag is True after a Yes
                    ' answer, m_CheckQueuePrompt is turned off and "0" is written under
                    ' HKEY_CURRENT_USER, with registry errors ignored.
                    If FBMessageBox(My.Resources.Document_Viewer_String92 _
                                                    , My.Resources.Document_Viewer_String93 _
                                                    , AlertWFQueue) = DialogResult.Yes Then

                        If AlertWFQueue Then
                            m_CheckQueuePrompt = False
                            Try
                                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer",
                                                      "Doc-CheckQueuePrompt",
                                                      IIf(m_CheckQueuePrompt, "1", "0"))
                            Catch ex As Exception
                            End Try
                        End If

                        Try
                            ' Claims the queued item by reassigning it to the logged-in user with
                            ' no notes, before anything is shown.
                            m_FBBusiness.RouteReassign(ri.RoutedItemID, String.Empty, m_FBBusiness.LoggedInUser.UserID, True)

                            Dim shouldExit As Boolean = False
                            ' Handlers receive the file and document IDs. If shouldExit comes back
                            ' True, the viewer does not load the item itself; otherwise it
                            ' switches m_DocumentID and reloads through ShowData.
                            RaiseEvent FB_NextQueueItem(ri.RelFileID, ri.RoutedObjectID, shouldExit)

                            If Not shouldExit Then
                                m_DocumentID = ri.RoutedObjectID
                                ShowData()
                            End If
                            Return DialogResult.Cancel
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, My.Resources.Document_Viewer_String93)
                            ' After the error is shown, the duplicate-assignment message makes the
                            ' loop fetch the next queued item, while any other error stops with
                            ' Cancel.
                            If ex.Message.Equals(My.Resources.Workflow_ErrorMsg_Duplicate_QueuedItemAssignment) Then
                                Continue For
                            Else
                                Return DialogResult.Cancel
                            End If
                        End Try


                    Else
                        ' Answering No clears isDocumentQueue, so later checks skip this whole
                        ' branch and take no item.
                        isDocumentQueue = False
                    End If

                End If

            End If
            Exit For
        Next

        ShowStatus(String.Empty)

        LogPoint_Int("CheckWorkflowQueue - End")
        Return DialogResult.Yes
    End Function
#End Region
#End Region

End Class
End Namespace
