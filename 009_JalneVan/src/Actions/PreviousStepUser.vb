Namespace Actions
''' <summary>
''' Stores the user of the previous step in the dictionary (see OEM_PreviousStepUser); the action of
''' the standard process list.
''' </summary>
Public Class PreviousStepUser
    Inherits OEM_PreviousStepUser
End Class
End Namespace
