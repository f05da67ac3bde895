' Contract for driving workflow routing remotely. RouteStart begins a route on an object and
' returns a RoutedItem. Every other call takes a routed-item ID: cancel, move next, reassign, and
' the MultiAll assign-to-me and return-to-all calls. Several calls take message ByRef, so the
' implementation can hand back text alongside the result.
Namespace Data
Public Interface IRemoteWorkflow

    Function RouteStart(ByVal routeType As FBEnumerations.RouteType, ByVal associateId As Integer, ByVal objectType As FBEnumerations.ObjectType, ByVal objectId As Integer, ByRef message As String, ByVal routeBack As Boolean, ByVal dueDate As DateTime, ByVal originator As Long) As RoutedItem
    Function RouteCancel(ByVal routedItemId As Long) As Boolean
    Function RouteNext(ByVal routedItemId As Long, ByVal direction As FBEnumerations.RoutedItemDirection, ByVal comment As String, ByVal toStep As Long, ByRef message As String) As Long
    Function RouteReassign(ByVal routedItemId As Long, ByVal comment As String, ByVal userId As Long) As Long
    Function MultiAll_AssignToMe(ByVal RoutedItemID As Long, ByRef message As String) As Long
    Function MultiAll_ReturnToAll(ByVal RoutedItemID As Long, ByRef message As String) As Long

End Interface
End Namespace
