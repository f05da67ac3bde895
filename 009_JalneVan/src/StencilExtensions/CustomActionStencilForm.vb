' Edits an ordered list of routing-rule actions held in lstActions, with ServerGroup, Priority and
' Context supplied by the caller. Adding filters the available action types by project type, lets
' the user pick one, creates it, shows its configuration control in an edit dialog and appends it.
' Remove, up and down keep each action's Order equal to its one-based position in the list.
' Context must be set before Add is clicked, because it is read there and handed to each new
' action.
Namespace StencilExtensions
Public Class CustomActionStencilForm

#Region "Properties"


    Private m_SvrGrp As ServerGroup
    Private m_Priority As Integer
    Private m_Context As RoutingRuleContext

    ''' <summary>
    ''' ServerGroup and Priority are only stored and exposed here; no code in this form reads them.
    ''' </summary>
    Public Property ServerGroup As ServerGroup
    Get
        Return m_SvrGrp
    End Get
    Set(value As ServerGroup)
        m_SvrGrp = value
    End Set
    End Property

    Public Property Priority As Integer
    Get
        Return m_Priority
    End Get
    Set(value As Integer)
        m_Priority = value
    End Set
    End Property

    Public Property Context As RoutingRuleContext
    Get
        Return m_Context
    End Get
    Set(value As RoutingRuleContext)
        m_Context = value
    End Set
    End Property

#End Region

#Region "Button Handlers"

    Private Sub btnAddTask_Click(sender As Object, e As EventArgs) Handles btnAddTask.Click
        Try
            Dim Atype As Type = Nothing
            Dim sAction As IAction
            Dim lst As New List(Of Type)

            ' Non-OEM projects are offered only a fixed set of types from ARRActions, matched by
            ' upper-cased full type name, with Contains keeping duplicates out. OEM projects are
            ' offered every type in OEM_ARRActions.
            If Not Context.Project.ProjectType.ToUpper = "OEM" Then
                For Each act As Type In m_Context.Business.ARRActions
                    If (act.ToString.ToUpper = "JALNEVAN.ACTIONS.CANCELACTION" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.COMPLETEACTION" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.MOVETOSTEP" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.REJECTACTION" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.HALTWF" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.STOPRULES" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.GLOBALFUNCS" Or _
                       act.ToString.ToUpper = "JALNEVAN.ACTIONS.REASSIGNTOUSER") AndAlso Not lst.Contains(act) Then
                        lst.Add(act)
                    End If
                Next
            Else
                For Each act As Type In m_Context.Business.OEM_ARRActions
                    lst.Add(act)
                Next
            End If

            Using frm As New frmARRActionSelect(lst)
                frm.StartPosition = FormStartPosition.CenterScreen
                If frm.ShowDialog() = DialogResult.OK Then Atype = frm.SelectedType
            End Using
            ' Closing the picker without OK leaves Atype as Nothing, so no action is created.
            If Atype Is Nothing Then Exit Sub

            'Create an instance of the stencil object
            sAction = Activator.CreateInstance(Atype)
            sAction.Context = m_Context
            ' Order is the one-based position the action will take once appended. With three items
            ' listed, the new action gets 4.
            sAction.Order = lstActions.Items.Count + 1

            'Call the ConfigScreen function which will 
            'return to us a UserControl
            Dim Config As UserControl = sAction.ConfigScreen()
            'Get the form for our UI
            Using dlg As Form = FBFunctions.GetEditForm(Config, sAction.ShortDescription)

                'Set it's icon to be our UI
                dlg.Icon = FBFunctions.CreateIcon(sAction.Image16x16)

                'Show the Form with our UserControl inside it.
                Dim dlgResult As DialogResult = dlg.ShowDialog

                'If they click OK, save config
                If dlgResult = DialogResult.OK Then
                    ' Only OK saves the control's values into the action. A result other than OK
                    ' or Cancel still adds the action, without saving its configuration.
                    sAction.ConfigSave(Config)
                ElseIf dlgResult = DialogResult.Cancel Then
                    ' Cancel leaves the handler before the action is added, so the new instance is
                    ' dropped.
                    Exit Sub
                End If
            End Using

            lstActions.Items.Add(sAction)
            lstActions.SelectedIndex = lstActions.Items.Count - 1
        Catch ex As Exception
            MessageBox.Show("Error Adding Action: " & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnRemoveTask_Click(sender As Object, e As EventArgs) Handles btnRemoveTask.Click
        Try
            If lstActions.SelectedIndex >= 0 Then
                If (MessageBox.Show("Are you sure you wish to remove this Action", "Custom Action Properties", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    ' After the removal, every remaining action is renumbered from 1. Removing the
                    ' second of four leaves Orders 1, 2 and 3.
                    lstActions.Items.RemoveAt(lstActions.SelectedIndex)
                    For i As Integer = 0 To lstActions.Items.Count - 1
                        DirectCast(lstActions.Items(i), IAction).Order = i + 1
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error Adding Action: " & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnEditTask_Click(sender As Object, e As EventArgs) Handles btnEditTask.Click
        Try
            ' Editing runs only when the selected item is an Action, not just any IAction.
            If (lstActions.SelectedIndex >= 0) AndAlso (TypeOf lstActions.SelectedItem Is Action) Then

                Dim Ind As Integer = lstActions.SelectedIndex
                Dim sAction As Action = DirectCast(lstActions.SelectedItem, Action)

                'Call the ConfigScreen function which will 
                'return to us a UserControl
                Dim Config As UserControl = sAction.ConfigScreen()
                'Get the form for our UI
                Dim dlg As Form = FBFunctions.GetEditForm(Config, sAction.ShortDescription)

                'Set it's icon to be our UI
                dlg.Icon = FBFunctions.CreateIcon(sAction.Image16x16)

                'Show the Form with our UserControl inside it.
                Dim dlgResult As DialogResult = dlg.ShowDialog
                'If they click OK, save config
                If dlgResult = DialogResult.OK Then
                    sAction.ConfigSave(Config)
                ElseIf dlgResult = DialogResult.Cancel Then
                    ' Cancel leaves the item and its position unchanged.
                    Exit Sub
                End If

                ' Removing the item and reinserting it at the same index makes the list box show
                ' it again after its configuration changed, and the index stays where it was.
                lstActions.Items.Remove(sAction)
                lstActions.Items.Insert(Ind, sAction)

                lstActions.SelectedIndex = Ind
            End If
        Catch ex As Exception
            MessageBox.Show("Error Editing Action: " & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnUpTask_Click(sender As Object, e As EventArgs) Handles btnUpTask.Click
        Try
            ' The first item cannot move up.
            If lstActions.SelectedIndex > 0 AndAlso lstActions.Items.Count > 1 Then
                Dim Ind As Integer = lstActions.SelectedIndex
                Dim sAction As IAction = DirectCast(lstActions.SelectedItem, IAction)
                ' Take the selected item at index 2 with Order 3. It gets Order 2 and moves to
                ' index 1. The neighbour pushed to index 2 is then selected and its Order raised
                ' to 3, and the selection returns to index 1.
                sAction.Order = lstActions.SelectedIndex

                lstActions.Items.RemoveAt(Ind)
                lstActions.Items.Insert(Ind - 1, sAction)
                lstActions.SelectedIndex = Ind

                ' After the insert, index Ind holds the neighbour that swapped places with the
                ' moved item.
                sAction = DirectCast(lstActions.SelectedItem, IAction)
                sAction.Order += 1
                lstActions.SelectedIndex -= 1
                lstActions.Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show("Error Moving Action: " & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnDownTask_Click(sender As Object, e As EventArgs) Handles btnDownTask.Click
        Try
            ' The last item cannot move down.
            If lstActions.SelectedIndex >= 0 AndAlso lstActions.SelectedIndex < lstActions.Items.Count - 1 AndAlso lstActions.Items.Count > 1 Then
                Dim Ind As Integer = lstActions.SelectedIndex
                Dim sAction As IAction = DirectCast(lstActions.SelectedItem, IAction)
                ' Take the item at index 1 with Order 2. It gets Order 3 and moves to index 2. The
                ' neighbour now at index 1 drops to Order 2, and the selection follows the moved
                ' item to index 2.
                sAction.Order = lstActions.SelectedIndex + 2

                lstActions.Items.RemoveAt(Ind)
                lstActions.Items.Insert(Ind + 1, sAction)
                lstActions.SelectedIndex = Ind

                sAction = DirectCast(lstActions.SelectedItem, IAction)
                sAction.Order -= 1
                lstActions.SelectedIndex += 1
                lstActions.Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show("Error Moving Action: " & vbCrLf & ex.Message)
        End Try
    End Sub

#End Region

    Private Sub CustomActionStencilForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' When actions were loaded before the form opened and none is selected, the first one is
        ' selected. This means Edit, Remove and the move buttons act on an item straight away.
        If lstActions.Items.Count > 0 AndAlso lstActions.SelectedIndex = -1 Then
            lstActions.Focus()
            lstActions.SelectedIndex = 0
        End If
    End Sub
End Class
End Namespace
