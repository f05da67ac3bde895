' Declares a named plugin that is initialised with an admin viewer and returns success.
Namespace Interfaces.Viewers
Public Interface iAdminViewerPlugin
    ReadOnly Property PluginName() As String
    Function Init(ByVal AdminViewer As iAdminViewer) As Boolean
End Interface
End Namespace
