Namespace Filter
''' <summary>
''' Criteria for loading the form data entries of an anonymous form submission; id 0 is the unset value.
''' </summary>
<Serializable>
Public Class AnonFormDataFilter
    Inherits JalneVan.Filter.BaseFilter

    Public Property AnonFormDataID As Long = 0
    Public Property AnonFormHistID As Long = 0

End Class
End Namespace
