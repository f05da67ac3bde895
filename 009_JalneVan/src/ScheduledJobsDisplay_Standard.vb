''' <summary>
''' Declares a public class with no members, fields or methods, so it holds no state.
''' </summary>
Public Class ScheduledJobsDisplay_Standard
End Class
