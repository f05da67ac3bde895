Namespace Filter
''' <summary>
''' Criteria for loading anonymous visit statuses; the id 0 and empty text are the unset values.
''' </summary>
<Serializable>
Public Class AnonVisitStatusFilter
    Inherits JalneVan.Filter.BaseFilter

    Public Property AnonVisitStatusID As Long = 0
    Public Property StatusText As String = String.Empty

End Class
End Namespace
