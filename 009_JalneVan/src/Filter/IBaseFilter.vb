' Describes filter settings: caching under a read-only key, clearing on fill, ID and property
' lists, a begin and length range window, sort, tag and viewer context.
Namespace Filter
Public Interface IBaseFilter
    Property Cache As Boolean
    ReadOnly Property CacheKey As String
    Property ClearOnFill As Boolean
    Property MultiIDs As ArrayList
    Property PropertyList As ArrayList
    Property RangeBegin As Long
    Property RangeLength As Long
    Property Sort As String
    Property Tag As Object
    Property ViewerContext As Core.Models.Enums.ViewerContextType
End Interface
End Namespace
