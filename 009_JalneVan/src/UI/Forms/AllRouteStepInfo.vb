' Groups a route step or annotation with default image keys, a point, a rectangle and tooltip
' text.
Namespace UI.Forms
Friend Class AllRouteStepInfo
    Public RouteStep As JalneVan.RouteStep = Nothing
    Public Annotation As Annotation = Nothing
    Public ImageKey As String = "WFStandard"
    Public WaitImageKey As String = "Wait"
    Public Loc As Point
    Public ChildRouteLoc As Rectangle
    Public ToolTipText As String = String.Empty
End Class
End Namespace
