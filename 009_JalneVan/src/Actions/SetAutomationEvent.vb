Namespace Actions
''' <summary>
''' Schedules an automation event for the routed item at its step: Days, Hours and Minutes before
''' or after (Tense) the trigger date (due date, start date or now), counting only weekdays when
''' BusinessDays is set. RuleKey goes into the event's OtherInformation, so that the reminder rule
''' with that key runs when the event fires.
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

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        Dim ae As New AutomationEvent
        ae.RoutedItemID = Context.RoutedItem.RoutedItemID
        If Context.RouteStep IsNot Nothing Then ae.RouteStepID = Context.RouteStep.RouteStepID
        ae.ServerGroupID = ServerGroupID
        ae.Priority = Priority
        ae.Status = FBEnumerations.AutomationEventStatus.Pending
        ae.StartTime = DueTime(Context.RoutedItem)
        ae.ExpireDate = New Date(9999, 12, 31)
        ae.OtherInformation = RuleKey.ToString
        ae.Description = ShortDescription
        Context.Business.SaveObjectItem(ae)
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Set by the process designer from the step's reminders; there is no screen.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Return Nothing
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
