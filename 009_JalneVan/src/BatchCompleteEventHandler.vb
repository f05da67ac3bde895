''' <summary>
''' Delegate signature for batch-complete notifications; it passes only the sender and no event
''' data.
''' </summary>
Public Delegate Sub BatchCompleteEventHandler(ByVal sender As Object)
