' Contract for a scan viewer plugin: a name, and Init, which receives the iScanViewer it attaches
' to.
Namespace Interfaces.Viewers

	Public Interface iScanViewerPlugin

		ReadOnly Property PluginName As String

		Function Init(ScanViewer As iScanViewer) As Boolean

	End Interface
End Namespace
