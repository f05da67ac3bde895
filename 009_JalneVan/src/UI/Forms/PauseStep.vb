' Edits a route step's pause as one reminder. InitData loads the bound step, its first reminder
' and the business's server groups into the controls. FBObjectUpdate then writes the controls back
' as a new reminder that fires after the step's start date. The caller sets Connections before
' FBObjectUpdate runs, and the first connection becomes the target of a move-to-step rule on that
' reminder.
Imports JalneVan.Actions

Namespace UI.Forms

Public Class PauseStep

    ''' <summary>
    ''' Set in InitData, either from the bound object or as a new step, and used again by
    ''' FBObjectUpdate, so InitData must run first.
    ''' </summary>
    Dim m_RouteStep As JalneVan.RouteStep

    Private _context As RoutingRuleContext = Nothing

    Public Sub New(context As RoutingRuleContext)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me._context = context

    End Sub

    ''' <summary>
    ''' Values match the stored reminder priority numbers. GetValues lists them in value order, so
    ''' index 0 is Normal.
    ''' </summary>
    Private Enum PriorityLevel
        Normal = 1
        High = 10
        Critical = 100
    End Enum

    Private _Connections As List(Of DiagramDesigner.Connection)

    Public Property Connections As List(Of DiagramDesigner.Connection)
        Get
            Return _Connections
        End Get
        Set
            _Connections = Value
        End Set
    End Property

    Protected Overrides Sub InitData()

        cbStartDueDate.SelectedIndex = 0
        cbBeforeAfter.SelectedIndex = 0

        If Me.m_FBObject Is Nothing Then
            m_RouteStep = New JalneVan.RouteStep
        Else
            m_RouteStep = CType(m_FBObject, JalneVan.RouteStep)
        End If

        Dim r As JalneVan.Reminder

        If FBBus Is Nothing Then
            Try
                ' Any exception from the lookup is swallowed, which leaves FBBus as Nothing.
                FBBus = CType(Me.m_FBObject, Base).FindParent(FBEnumerations.ObjectType.Business)
            Catch ex As Exception

            End Try
        End If

        ' Loads the groups only once per business, sorted by ID, so the combo lists them in ID
        ' order.
        If Not Me._context.Business.ServerGroups.Filled Then
            Me._context.Business.ServerGroups.Filter.Sort = "ServerGroupID"
            Me._context.Business.ServerGroups.Fill()
        End If

        r = Nothing

        If m_RouteStep.Reminders.Count > 0 Then
            r = m_RouteStep.Reminders(0)
        End If

        ' Populate the fields
        ' Copy ServerGroups from the Business entity to the combobox
        For Each sg As JalneVan.ServerGroup In Me._context.Business.ServerGroups
            cmbServerGroup.Items.Add(sg)

            If r IsNot Nothing AndAlso r.ServerGroup IsNot Nothing Then
                If sg.ServerGroupID = r.ServerGroup.ServerGroupID Then
                    ' Selects the entry just added, matched by ID rather than by reference.
                    cmbServerGroup.SelectedIndex = cmbServerGroup.Items.Count - 1
                End If
            End If

        Next

        ' Set Priority
        cbPriority.DataSource = System.Enum.GetValues(GetType(PriorityLevel))

        ' A stored priority of 10 makes the loop try index 0 (Normal), then index 1 (High), where
        ' it matches and stops. Any other number, such as 5, falls to Normal.
        If r IsNot Nothing AndAlso (r.Priority = PriorityLevel.Normal Or r.Priority = PriorityLevel.High Or r.Priority = PriorityLevel.Critical) Then
            For i As Integer = 0 To cbPriority.Items.Count - 1
                cbPriority.SelectedIndex = i
                If cbPriority.SelectedItem = r.Priority Then Exit For
            Next
        Else
            cbPriority.SelectedIndex = 0
        End If

        If r IsNot Nothing Then
            tb_DisplayName.Text = r.DisplayName
            nudDays.Value = r.Days
            nudHours.Value = r.Hours
            nudMinutes.Value = r.Minutes
        End If

    End Sub

    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult

        Dim r As Reminder = New JalneVan.Reminder()
        ' Removing and re-adding moves the replacement to the end of the list, and only the first
        ' reminder is ever replaced.
        If m_RouteStep.Reminders.Count > 0 Then 'Just update the first one, why do we need more at this point.
            m_RouteStep.Reminders.RemoveAt(0)
        End If

        r.DisplayName = tb_DisplayName.Text
        r.Days = CInt(nudDays.Value)
        r.Hours = CInt(nudHours.Value)
        r.Minutes = CInt(nudMinutes.Value)
        r.Tense = Reminder.TenseTrigger.After
        r.Trigger = Reminder.DateTrigger.StartDate
        r.ServerGroup = CType(cmbServerGroup.SelectedItem, JalneVan.ServerGroup)
        r.Priority = CInt(cbPriority.SelectedItem)
        r.BusinessDays = False

        ' Only the first connection is used. With none, the reminder carries no rule, although its
        ' action type is still MoveToStep.
        If Connections.Count > 0 Then

            Dim newRule As Rule = New Rule
            Dim moveAction As New MoveToStep

            Dim firstConnection As DiagramDesigner.Connection = Connections.Item(0)
            moveAction.Order = 1
            moveAction.ID = firstConnection.ID
            newRule.Actions.Add(moveAction)
            newRule.Order = 1
            newRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            newRule.Name = firstConnection.LabelText
            r.Rule = newRule
        End If

        r.ActionType = Reminder.ReminderType.MoveToStep
        r.TaskButtonVisible = False

        m_RouteStep.Reminders.Add(r)

        ' Update step name for Workflow UI
        m_RouteStep.Name = tb_DisplayName.Text

        MyBase.FBObjectUpdate()

        Return DialogResult.OK
    End Function

End Class

End Namespace
