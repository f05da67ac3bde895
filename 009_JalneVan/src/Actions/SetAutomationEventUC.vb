Namespace Actions
''' <summary>
''' Screen of Set Automation Event: when the event is due (days, hours and minutes before or after the
''' trigger date, optionally in business days), the server group and priority it runs with, the key of
''' the reminder rule it runs, and the schedule (iCalendar text) it follows.
''' </summary>
Public Class SetAutomationEventUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' A schedule, when given, must be iCalendar text the event's occurrences can be read from.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If txtSchedule.Text.Trim.Length = 0 Then Return True
        Try
            Dim schedule As New Aspose.Email.Calendar.Recurrences.CalendarRecurrence(txtSchedule.Text)
        Catch ex As FormatException
            ErrorMessage = ex.Message
            Return False
        End Try
        Return True
    End Function
End Class
End Namespace
