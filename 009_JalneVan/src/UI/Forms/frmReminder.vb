Namespace UI.Forms

    ''' <summary>
    ''' Edits a route step reminder: its name, when it fires (days, hours and minutes before or
    ''' after a date, business days only), its priority and what it does (GBACTION group); its
    ''' Advanced button picks the server group that runs it and its priority (frmReminderAdvanced).
    ''' On OK the values go into Reminder.
    ''' </summary>
    Public Class frmReminder
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' The reminder is edited in place. Only btnOK_Click writes to it, so Cancel or closing the
        ''' form leaves it as it was.
        ''' </summary>
        Public ReadOnly Property Reminder As Reminder
        ''' <summary>
        ''' Connections of the step in the process designer the reminder belongs to.
        ''' </summary>
        Public ReadOnly Property Connections As List(Of DiagramDesigner.Connection)
        ''' <summary>
        ''' Only Context.Business.ServerGroups is used here, as the list the Advanced dialog picks
        ''' from.
        ''' </summary>
        Public ReadOnly Property Context As RoutingRuleContext

        Public tb_DisplayName As New TextBox With {.Width = 240}
        ''' <summary>
        ''' The days, hours and minutes boxes keep the default minimum of 0. Their maximums set the
        ''' ranges that Load clamps into, so hours run 0–23 and minutes 0–59.
        ''' </summary>
        Private nudDays As New NumericUpDown With {.Maximum = 9999, .Width = 70}
        Private nudHours As New NumericUpDown With {.Maximum = 23, .Width = 70}
        Private nudMinutes As New NumericUpDown With {.Maximum = 59, .Width = 70}
        Private cmbTense As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Private cmbTrigger As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Private chkBusinessDays As New CheckBox With {.Text = "Business days only", .AutoSize = True}
        ''' <summary>
        ''' The same 0–1000 range is applied both in Load and to the priority that comes back from
        ''' the Advanced dialog.
        ''' </summary>
        Private nudPriority As New NumericUpDown With {.Maximum = 1000, .Width = 70}
        Private GBACTION As New GroupBox With {.Name = "GBACTION", .Text = "Action", .Dock = DockStyle.Top, .Height = 80}
        Private cmbAction As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 240}
        Private chkTaskButton As New CheckBox With {.Text = "Show as task button", .AutoSize = True}
        Private WithEvents btnOK As New Button With {.Text = "OK"}
        Private btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Private WithEvents btnAdvanced As New Button With {.Text = "Advanced..."}
        ''' <summary>
        ''' Holds the server group chosen so far. Advanced changes only this copy, and it reaches
        ''' Reminder.ServerGroup only when OK succeeds.
        ''' </summary>
        Private m_ServerGroup As JalneVan.ServerGroup

        Public Sub New(ByVal Reminder As Reminder, ByVal Connections As List(Of DiagramDesigner.Connection), ByVal Context As RoutingRuleContext)
            Me.Reminder = Reminder
            Me.Connections = Connections
            Me.Context = Context
            Me.Text = "Reminder"
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(420, 330)

            ' Each list is filled with boxed enum values. SelectedItem can then be set straight to
            ' a Reminder enum property in Load and cast back in btnOK_Click.
            cmbTense.DataSource = [Enum].GetValues(GetType(Reminder.TenseTrigger))
            cmbTrigger.DataSource = [Enum].GetValues(GetType(Reminder.DateTrigger))
            cmbAction.DataSource = [Enum].GetValues(GetType(Reminder.ReminderType))
            Dim pnlWhen As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            pnlWhen.Controls.AddRange(New Control() {
                New System.Windows.Forms.Label With {.Text = "Name", .AutoSize = True}, tb_DisplayName,
                New System.Windows.Forms.Label With {.Text = "Days", .AutoSize = True}, nudDays,
                New System.Windows.Forms.Label With {.Text = "Hours", .AutoSize = True}, nudHours,
                New System.Windows.Forms.Label With {.Text = "Minutes", .AutoSize = True}, nudMinutes,
                cmbTense, cmbTrigger, chkBusinessDays,
                New System.Windows.Forms.Label With {.Text = "Priority", .AutoSize = True}, nudPriority})
            Dim ActionPanel As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
            ActionPanel.Controls.AddRange(New Control() {cmbAction, chkTaskButton})
            GBACTION.Controls.Add(ActionPanel)
            Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
            ' With right-to-left flow, Cancel sits at the far right, OK to its left and Advanced
            ' leftmost.
            Buttons.Controls.AddRange(New Control() {btnCancel, btnOK, btnAdvanced})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            ' Docking runs in reverse add order. Buttons is docked to the bottom first, then
            ' pnlWhen to the top, and GBACTION last, so the Action group appears below the "when"
            ' panel.
            Me.Controls.Add(GBACTION)
            Me.Controls.Add(pnlWhen)
            Me.Controls.Add(Buttons)
        End Sub

        Private Sub frmReminder_Load(sender As Object, e As System.EventArgs) Handles Me.Load
            tb_DisplayName.Text = Reminder.DisplayName
            ' NumericUpDown.Value throws outside Minimum..Maximum, so stored values are clamped
            ' first. For example, a stored Hours of 30 shows as 23 and a negative Days shows as 0,
            ' and those clamped values are what OK saves.
            nudDays.Value = Math.Max(0, Math.Min(nudDays.Maximum, Reminder.Days))
            nudHours.Value = Math.Max(0, Math.Min(nudHours.Maximum, Reminder.Hours))
            nudMinutes.Value = Math.Max(0, Math.Min(nudMinutes.Maximum, Reminder.Minutes))
            cmbTense.SelectedItem = Reminder.Tense
            cmbTrigger.SelectedItem = Reminder.Trigger
            chkBusinessDays.Checked = Reminder.BusinessDays
            nudPriority.Value = Math.Max(0, Math.Min(nudPriority.Maximum, Reminder.Priority))
            cmbAction.SelectedItem = Reminder.ActionType
            chkTaskButton.Checked = Reminder.TaskButtonVisible
            ' Copied out so that Advanced can change the choice without touching Reminder until
            ' OK.
            m_ServerGroup = Reminder.ServerGroup
        End Sub

        ''' <summary>
        ''' The server group and priority of the reminder (frmReminderAdvanced); they go into
        ''' Reminder with OK.
        ''' </summary>
        Private Sub btnAdvanced_Click(sender As Object, e As System.EventArgs) Handles btnAdvanced.Click
            ' The server group list is filled once, on first use, and reused on later clicks.
            If Not Context.Business.ServerGroups.Filled Then Context.Business.ServerGroups.Fill()
            ' Passes the priority currently in the box rather than Reminder.Priority, so an
            ' unsaved edit carries into the Advanced dialog.
            Dim Advanced As New frmReminderAdvanced(Context.Business.ServerGroups, m_ServerGroup, CInt(nudPriority.Value))
            ' Any result other than OK keeps the previous server group and priority.
            If Advanced.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            m_ServerGroup = Advanced.ServerGroup
            ' Clamped like Load, so a returned priority of 1500 becomes 1000.
            nudPriority.Value = Math.Max(0, Math.Min(nudPriority.Maximum, Advanced.Priority))
        End Sub

        Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
            ' A name of only spaces counts as empty. Exiting without setting DialogResult keeps
            ' the form open so the user can correct it.
            If tb_DisplayName.Text.Trim = String.Empty Then
                MessageBox.Show("Please enter a name for the reminder.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The name is saved trimmed, so "  Follow up " is stored as "Follow up".
            Reminder.DisplayName = tb_DisplayName.Text.Trim
            Reminder.Days = CInt(nudDays.Value)
            Reminder.Hours = CInt(nudHours.Value)
            Reminder.Minutes = CInt(nudMinutes.Value)
            Reminder.Tense = CType(cmbTense.SelectedItem, Reminder.TenseTrigger)
            Reminder.Trigger = CType(cmbTrigger.SelectedItem, Reminder.DateTrigger)
            Reminder.BusinessDays = chkBusinessDays.Checked
            Reminder.Priority = CInt(nudPriority.Value)
            ' Saves the server group picked in Advanced, or the one loaded from Reminder if
            ' Advanced was never confirmed.
            Reminder.ServerGroup = m_ServerGroup
            Reminder.ActionType = CType(cmbAction.SelectedItem, Reminder.ReminderType)
            Reminder.TaskButtonVisible = chkTaskButton.Checked
            ' Setting DialogResult closes the modal form and reports OK to the caller, which knows
            ' Reminder has been updated.
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
