''' <summary>
''' Delegate signature for error notifications; it passes only the sender and no error details.
''' </summary>
Public Delegate Sub ErrorEventHandler(ByVal sender As Object)
