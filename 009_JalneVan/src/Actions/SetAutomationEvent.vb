Namespace Actions
''' <summary>
''' Schedules an automation event for the routed item at its step: Days, Hours and Minutes before
''' or after (Tense) the trigger date (due date, start date or now), counting only weekdays when
''' BusinessDays is set. RuleKey goes into the event's OtherInformation, so that the reminder rule
''' with that key runs when the event fires. With a ScheduleInfo, one event is written for each
''' occurrence of the schedule from that time on.
''' </summary>
Public Class SetAutomationEvent
    Inherits Action

    Public Property Days As Integer
    Public Property Hours As Integer
    Public Property Minutes As Integer
    Public Property Tense As Reminder.TenseTrigger = Reminder.TenseTrigger.After
    Public Property Trigger As Reminder.DateTrigger = Reminder.DateTrigger.Now
    Public Property ServerGroupID As Long
    Public Property Priority As Integer
    Public Property RuleKey As Integer
    Public Property BusinessDays As Boolean
    ''' <summary>The schedule (iCalendar text) of the process start, when the event follows it.</summary>
    Public Property ScheduleInfo As String

    ''' <summary>
    ''' The time the event is due, from the trigger date of the routed item.
    ''' </summary>
    Public Function DueTime(ByVal ri As RoutedItem) As Date
        Dim d As Date
        Select Case Trigger
            Case Reminder.DateTrigger.DueDate : d = ri.DueDate
            Case Reminder.DateTrigger.StartDate : d = ri.StartDate
            Case Else : d = Now
        End Select
        Dim sign As Integer = If(Tense = Reminder.TenseTrigger.Before, -1, 1)
        If BusinessDays Then
            Dim n As Integer = 0
            Do While n < Days
                d = d.AddDays(sign)
                If d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday Then n += 1
            Loop
        Else
            d = d.AddDays(sign * Days)
        End If
        Return d.AddHours(sign * Hours).AddMinutes(sign * Minutes)
    End Function

    ''' <summary>
    ''' The occurrences of ScheduleInfo from the time d on: DTSTART stepped by its RRULE's FREQ and
    ''' INTERVAL up to the rule's COUNT or UNTIL, less its EXDATEs. A rule with no end gives its next
    ''' occurrence only; the run at that event writes the one after.
    ''' </summary>
    Public Function Occurrences(ByVal d As Date) As List(Of Date)
        Dim schedule As New Aspose.Email.Calendar.Recurrences.CalendarRecurrence(ScheduleInfo)
        Dim r As Aspose.Email.Calendar.Recurrences.RecurrenceRule = schedule.RRules.FirstOrDefault
        Dim times As New List(Of Date)
        For n As Integer = 0 To Integer.MaxValue - 1
            Dim k As Integer = If(r Is Nothing, 0, n * r.Interval)
            Dim t As Date = schedule.StartDate
            Select Case If(r Is Nothing, Aspose.Email.Calendar.Recurrences.Frequency.NotDefined, r.Frequency)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Secondly : t = t.AddSeconds(k)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Minutely : t = t.AddMinutes(k)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Hourly : t = t.AddHours(k)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Daily : t = t.AddDays(k)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Weekly : t = t.AddDays(7 * k)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Monthly : t = t.AddMonths(k)
                Case Aspose.Email.Calendar.Recurrences.Frequency.Yearly : t = t.AddYears(k)
                Case Else : If n > 0 Then Exit For
            End Select
            If r IsNot Nothing AndAlso ((r.EndType = Aspose.Email.Calendar.Recurrences.EndType.Count AndAlso n >= r.Count) OrElse
                (r.EndType = Aspose.Email.Calendar.Recurrences.EndType.Until AndAlso t > r.Until)) Then Exit For
            If t >= d AndAlso Not schedule.ExDates.Contains(t) Then
                times.Add(t)
                If r IsNot Nothing AndAlso r.EndType = Aspose.Email.Calendar.Recurrences.EndType.NotDefined Then Exit For
            End If
        Next
        Return times
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        Dim due As Date = DueTime(Context.RoutedItem)
        For Each t As Date In If(String.IsNullOrEmpty(ScheduleInfo), New List(Of Date) From {due}, Occurrences(due))
            Dim ae As New AutomationEvent
            ae.RoutedItemID = Context.RoutedItem.RoutedItemID
            If Context.RouteStep IsNot Nothing Then ae.RouteStepID = Context.RouteStep.RouteStepID
            ae.ServerGroupID = ServerGroupID
            ae.Priority = Priority
            ae.Status = FBEnumerations.AutomationEventStatus.Pending
            ae.StartTime = t
            ae.ExpireDate = New Date(9999, 12, 31)
            ae.OtherInformation = RuleKey.ToString
            ae.Description = ShortDescription
            Context.Business.SaveObjectItem(ae)
        Next
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim ctl As SetAutomationEventUC = CType(UC, SetAutomationEventUC)
        Days = CInt(ctl.nudDays.Value)
        Hours = CInt(ctl.nudHours.Value)
        Minutes = CInt(ctl.nudMinutes.Value)
        Tense = CType(ctl.cboTense.SelectedItem, Reminder.TenseTrigger)
        Trigger = CType(ctl.cboTrigger.SelectedItem, Reminder.DateTrigger)
        BusinessDays = ctl.chkBusinessDays.Checked
        If TypeOf ctl.cboServerGroup.SelectedItem Is ServerGroup Then ServerGroupID = CType(ctl.cboServerGroup.SelectedItem, ServerGroup).ServerGroupID
        Priority = CInt(ctl.nudPriority.Value)
        RuleKey = CInt(ctl.nudRuleKey.Value)
        ScheduleInfo = ctl.txtSchedule.Text
        Return True
    End Function

    ''' <summary>
    ''' The process designer sets these from the step's reminders and the process start; the rule
    ''' editors show them here.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim ctl As New SetAutomationEventUC
        ctl.lblDescription.Text = LongDescription
        ctl.nudDays.Value = Days
        ctl.nudHours.Value = Hours
        ctl.nudMinutes.Value = Minutes
        ctl.cboTense.SelectedItem = Tense
        ctl.cboTrigger.SelectedItem = Trigger
        ctl.chkBusinessDays.Checked = BusinessDays
        If Not Context.Business.ServerGroups.Filled Then Context.Business.ServerGroups.Fill()
        For Each sg As ServerGroup In Context.Business.ServerGroups
            Dim i As Integer = ctl.cboServerGroup.Items.Add(sg)
            If sg.ServerGroupID = ServerGroupID Then ctl.cboServerGroup.SelectedIndex = i
        Next
        ctl.nudPriority.Value = Priority
        ctl.nudRuleKey.Value = RuleKey
        ctl.txtSchedule.Text = ScheduleInfo
        Return ctl
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_Rule
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Schedules an automation event for the routed item."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Set Automation Event"
        End Get
    End Property
End Class
End Namespace
