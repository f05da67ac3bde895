''' <summary>
''' Delegate signature for page-scanned notifications, passing the sender and a
''' PageScannedEventArgs.
''' </summary>
Public Delegate Sub PageScannedEventHandler(ByVal sender As Object, ByVal e As PageScannedEventArgs)
