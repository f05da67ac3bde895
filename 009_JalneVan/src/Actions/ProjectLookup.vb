Namespace Actions
''' <summary>
''' Looks values up in another project (see OEM_ProjectLookup); the action of the standard process
''' list.
''' </summary>
Public Class ProjectLookup
    Inherits OEM_ProjectLookup
End Class
End Namespace
