''' <summary>
''' Declares a class that adds no members of its own in this declaration.
''' </summary>
Public Class GSScopesConfigure

End Class
