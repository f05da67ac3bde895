' Edits one route step task: GetProperties copies the task's button action, automatic workflow
' action and icon number into radio buttons and combo boxes, and FBObjectUpdate checks the name
' and then copies the checked choices back. InitData has to run before both, because it picks the
' task object (the one passed in, or a new one) that they read and write through MyControl. The
' icon radio buttons are built in code on first use, and each is tagged with its icon number,
' which is how the icon is matched in both directions. The BeforeBind routines add a placeholder
' row to the data sets for the route and move-step lists before binding.
Imports JalneVan.BusinessLogic
Imports System.Windows.Forms
Imports Core.Models.FBModels
Imports JalneVan.Utilities
Imports Core.Models.Utilities
Imports FBFunctionsMove = JalneVan.FBFunctions
Imports FBFunctionsActions = JalneVan.BusinessLogic.FBFunctions


Namespace UI.Forms
Public Class RouteStepTask
    Inherits BaseControl

    ''' <summary>
    ''' Puts the placeholder entry at position 0, ahead of every real route, with RouteID -1 as its
    ''' key so it differs from the key of any stored route.
    ''' </summary>
    Private Sub NewRoute_BeforeBind(ByVal items As DataSet)
        Try
            Dim NewRoute As DataRow = items.Tables(0).NewRow
            NewRoute("Name") = My.Resources.Route_Step_Task_String1
            NewRoute("RouteID") = -1
            items.Tables(0).Rows.InsertAt(NewRoute, 0)
        Catch ex As Exception
            FBFunctions.HandleError("Error in New Route Before Bind", ex)
        End Try
    End Sub

    Private Sub WorkflowMoveStep_BeforeBind(ByVal items As DataSet) Handles WorkflowMoveStep.FBBeforeBind
        Try
            Dim Index As Integer = 1

            ' Numbers the steps before the placeholder is inserted, so only real steps get a
            ' prefix; for rows named Review and Approve the list reads placeholder, 1) Review, 2)
            ' Approve.
            For Each Item As DataRow In items.Tables(0).Rows
                Item.Item("Name") = Index.ToString & ") " & Item.Item("Name")
                Index += 1
            Next

            'Add the first item to the list
            Dim FirstItem As DataRow = items.Tables(0).NewRow
            FirstItem.Item("Name") = My.Resources.Route_Step_Task_String2
            ' The placeholder has StepNumber 0 and no number prefix, and sits above step 1.
            FirstItem.Item("StepNumber") = 0
            items.Tables(0).Rows.InsertAt(FirstItem, 0)
        Catch ex As Exception
            FBFunctions.HandleError("Error in Workflow Move Step Before Bind", ex)
        End Try
    End Sub

    Private Sub LoadIconImages()
        Dim i As Long
        ' Builds the buttons only when the panel is empty, so repeated GetProperties calls don't
        ' add duplicates.
        If pnlIcon.Controls.Count = 0 Then
            ' Creates 54 choices tagged 0 to 53; the tag is the icon number that GetProperties
            ' matches and FBObjectUpdate stores.
            For i = 0 To 53
                Dim rdoCurrent As New RadioButton
                rdoCurrent.TextImageRelation = TextImageRelation.Overlay
                rdoCurrent.Name = "Icon" & i.ToString

                ' Choice 0 means no icon, so it shows a text label instead of a bitmap.
                If i <> 0 Then
                    rdoCurrent.Text = String.Empty
                    rdoCurrent.Image = FBFunctionsMove.GetIconBMP(i)
                Else
                    rdoCurrent.Text = My.Resources.Route_Step_Task_String3
                    rdoCurrent.Image = Nothing
                End If

                rdoCurrent.Width = 60
                rdoCurrent.Height = 32
                rdoCurrent.BackColor = Color.Transparent
                rdoCurrent.Tag = i

                ' All these buttons share pnlIcon as their container, so Windows Forms keeps at
                ' most one checked, and the handler fires for both the button gaining the check
                ' and the one losing it.
                AddHandler rdoCurrent.CheckedChanged, AddressOf Icon_CheckedChanged
                pnlIcon.Controls.Add(rdoCurrent)
                rdoCurrent.Visible = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Marks the checked icon with a gray background and returns an unchecked one to transparent.
    ''' </summary>
    Private Sub Icon_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        'Just need to update the color of it
        Dim rdoCurrent As RadioButton = CType(sender, RadioButton)
        If rdoCurrent.Checked Then
            rdoCurrent.BackColor = Color.Gray
        Else
            rdoCurrent.BackColor = Color.Transparent
        End If

        rdoCurrent = Nothing
    End Sub

    Private Sub RouteStepTask_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Focuses the name box and starts the selection at the end of its text, so typing
        ' continues after the existing name.
        Me.ActiveControl = TaskName
        Dim l As Integer = TaskName.TextLength
        TaskName.Select(l, l)
    End Sub

    Private MyControl As JalneVan.RouteStepTask
    Private _UserTimeZoneList As New ArrayList
    ''' <summary>
    ''' Starts as MultiAll and takes the parent step's type when GetProperties can reach the parent
    ''' step.
    ''' </summary>
    Private _currentStepType As FBEnumerations.RouteStepType = FBEnumerations.RouteStepType.MultiAll

    ''' <summary>
    ''' A task passed in is edited in place; a passed object of another type makes CType throw.
    ''' </summary>
    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.RouteStepTask
        Else
            MyControl = CType(m_FBObject, JalneVan.RouteStepTask)
        End If

        m_CaptionTitle = My.Resources.Route_Step_Task_String4
        ' Hidden, so the checklist action can't be picked here; a task already stored with
        ' ShowChecklist still checks this hidden button in GetProperties and keeps that action on
        ' save.
        rdoShowChecklist.Visible = False
    End Sub

    Protected Overrides Sub GetProperties()
        Dim CurrentRouteStep As JalneVan.RouteStep = Nothing

        Try
            ' A failure in the base load is reported, but the fields below are still filled.
            MyBase.GetProperties()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Route_Step_Task_String4)
        End Try

        ' Walks from task to task collection to route step; AssignToMe is shown only for a
        ' MultiAll step. Any failure on the way is ignored, leaving the button's visibility
        ' unchanged and the step type at MultiAll.
        Try
            'Get the informaiton about the route step and verify that you can allow all or just one action
            Dim _taskCol As RouteStepTaskCollection = CType(MyControl.Parent, RouteStepTaskCollection)
            If _taskCol IsNot Nothing Then
                CurrentRouteStep = CType(_taskCol.Parent, JalneVan.RouteStep)
                If CurrentRouteStep IsNot Nothing Then
                    If CurrentRouteStep.StepType = FBEnumerations.RouteStepType.MultiAll Then
                        _currentStepType = CurrentRouteStep.StepType
                        rdoAssignToMe.Show()
                    Else
                        _currentStepType = CurrentRouteStep.StepType
                        rdoAssignToMe.Hide()
                    End If
                End If
            End If
        Catch
        End Try

        With MyControl
            ' Only NewRoute and PlugIn also select an entry in a list from ActionNum; an
            ' ActionType outside these cases checks no button.
            If MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.None Then
                rdoNoAction.Checked = True
            ElseIf MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.Print Then
                rdoPrint.Checked = True
            ElseIf MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.NewRoute Then
                rdoNewRoute.Checked = True
                FbCcNewRoute.SelectedValue = MyControl.ActionNum
            ElseIf MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.PlugIn Then
                rdoPlugin.Checked = True
                FbCcPlugin.SelectedValue = MyControl.ActionNum
            ElseIf MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.ShowChecklist Then
                rdoShowChecklist.Checked = True
            ElseIf MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.ReassignToUser Then
                rdoReassign.Checked = True
            ElseIf MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.AssignToMe Then
                rdoAssignToMe.Checked = True
            End If

            ' Move and MoveWithList keep the target in AutoNum, which selects the matching entry
            ' in their list.
            If MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.None Then
                rdoWFNoAction.Checked = True
            ElseIf MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Complete Then
                rdoWFComplete.Checked = True
            ElseIf MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Reject Then
                rdoWFReject.Checked = True
            ElseIf MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Cancel Then
                rdoWFCancel.Checked = True
            ElseIf MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move Then
                rdoWFMoveStep.Checked = True
                WorkflowMoveStep.SelectedValue = MyControl.AutoNum
            ElseIf MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.MoveWithList Then
                rdoWFMoveStepWithList.Checked = True
                WorkflowMoveStepWithList.SelectedValue = MyControl.AutoNum
            End If

            ' The icon buttons must exist before the loop below; for IconNumber 7 the button
            ' tagged 7 is checked and turns gray through Icon_CheckedChanged, and a number outside
            ' 0 to 53 checks none.
            LoadIconImages()
            For Each ctrl As Control In pnlIcon.Controls
                If TypeOf ctrl Is RadioButton Then
                    Dim rdoCurrent As RadioButton = CType(ctrl, RadioButton)
                    If CLng(rdoCurrent.Tag) = .IconNumber Then
                        rdoCurrent.Checked = True
                        Exit For
                    End If
                End If
            Next
        End With
    End Sub

    Public Overrides Function FBObjectUpdate() As DialogResult
        ' Trim rejects a name made only of spaces; Cancel is returned before anything is written
        ' to the task.
        If TaskName.Text.Trim().Length = 0 Then
            HandleError(TaskName, My.Resources.Route_Step_Task_String5)
            Return Windows.Forms.DialogResult.Cancel
        End If

        ' Clears a message left by an earlier rejected attempt.
        ErrorProvider1.SetError(TaskName, String.Empty)

        ' Errors from the base update are reported and cancel the save.
        Try
            ' The base update runs before the values below are copied, so when it throws, none of
            ' the action or icon values are written.
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError("Error in Route Step Task Update", ex)
            Return Windows.Forms.DialogResult.Cancel
        End Try

        ' If no button is checked, ActionType keeps its previous value; ActionNum is written only
        ' for NewRoute and PlugIn, so other actions leave the old number in place.
        If rdoNoAction.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
        ElseIf rdoPrint.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.Print
        ElseIf rdoNewRoute.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.NewRoute
            ' With no selection the selected value is Nothing, which CLng turns into 0.
            MyControl.ActionNum = CLng(FbCcNewRoute.SelectedValue)
        ElseIf rdoPlugin.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.PlugIn
            MyControl.ActionNum = CLng(FbCcPlugin.SelectedValue)
        ElseIf rdoShowChecklist.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.ShowChecklist
        ElseIf rdoReassign.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.ReassignToUser
        ElseIf rdoAssignToMe.Checked Then
            MyControl.ActionType = FBEnumerations.RouteStepTaskButtonAction.AssignToMe
        End If

        ' AutoNum is written only for the two move actions; the others leave its old value.
        If rdoWFNoAction.Checked Then
            MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.None
        ElseIf rdoWFComplete.Checked Then
            MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Complete
        ElseIf rdoWFReject.Checked Then
            MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Reject
        ElseIf rdoWFCancel.Checked Then
            MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Cancel
        ElseIf rdoWFMoveStep.Checked Then
            MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move
            MyControl.AutoNum = CLng(WorkflowMoveStep.SelectedValue)
        ElseIf rdoWFMoveStepWithList.Checked Then
            MyControl.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.MoveWithList
            MyControl.AutoNum = CLng(WorkflowMoveStepWithList.SelectedValue)
        End If

        With MyControl
            ' Stores the tag of the checked icon button; with none checked, IconNumber keeps its
            ' previous value.
            For Each ctrl As Control In pnlIcon.Controls
                If TypeOf ctrl Is RadioButton Then
                    Dim rdoCurrent As RadioButton = CType(ctrl, RadioButton)
                    If rdoCurrent.Checked Then
                        .IconNumber = CLng(rdoCurrent.Tag)
                        Exit For
                    End If
                End If
            Next
        End With

        ' OK is returned only after the name check and the base update have both passed.
        Return Windows.Forms.DialogResult.OK
    End Function

End Class
End Namespace
