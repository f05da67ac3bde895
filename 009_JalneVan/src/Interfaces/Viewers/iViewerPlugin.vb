' Contract for a full viewer plugin: a name, and Init, which receives the host iFullViewer.
Namespace Interfaces.Viewers

    Public Interface iViewerPlugin

		ReadOnly Property PluginName As String

		Function Init(FullViewer As iFullViewer) As Boolean

    End Interface

End Namespace
