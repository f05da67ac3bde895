Namespace Actions
''' <summary>
''' Sets a field or property of the routed object from a term (see OEM_UpdateValue); the action of
''' the standard process list.
''' </summary>
Public Class UpdateValue
    Inherits OEM_UpdateValue
End Class
End Namespace
