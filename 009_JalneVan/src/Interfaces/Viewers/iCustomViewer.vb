' Declares a viewer that is set up from CustomViewerInitArgs and returns success.
Namespace Interfaces.Viewers
Public Interface iCustomViewer
    Function Init(ByVal e As JalneVan.Viewers.Args.CustomViewerInitArgs) As Boolean
End Interface
End Namespace
