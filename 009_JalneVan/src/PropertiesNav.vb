''' <summary>
''' Enums for recurrence options: frequency unit, monthly and yearly selection modes, and weekday
''' versus weekend, plus a delegate for tab page change events.
''' </summary>
Public Enum RecurrenceChoice
    Secondly
    Minutely
    Hourly
    Daily
    Weekly
    Monthly
    Yearly
End Enum

Public Enum MonthlyChoice
    Day
    DayOfWeek
    WeekDay
End Enum

Public Enum YearlyChoice
    Day
    DayOfWeek
    WeekDay
End Enum

Public Enum WeekDayType
    WeekDay
    WeekendDay
End Enum

''' <summary>
''' Custom takes value 0, so these members are offset from RecurrenceChoice: Secondly is 1 here but
''' 0 there.
''' </summary>
Public Enum PatternType
    Custom
    Secondly
    Minutely
    Hourly
    Daily
    Weekly
    MonthlyDay
    MonthlyDayOfWeek
    MonthlyWeekDay
    YearlyDay
    YearlyDayOfWeek
    YearlyWeekDay
End Enum

Public Delegate Sub SelectedTabPageChangeEventHandler(ByVal sender As Object, ByVal e As TabPageChangeEventArgs)
