Namespace Filter
''' <summary>
''' Criteria for loading anonymous form submission statuses; the id 0 and empty text are the unset values.
''' </summary>
<Serializable>
Public Class AnonFormHistStatusFilter
    Inherits JalneVan.Filter.BaseFilter

    Public Property AnonFormHistStatusID As Long = 0
    Public Property StatusText As String = String.Empty

End Class
End Namespace
