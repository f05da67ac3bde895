' Contract a report viewer plugin implements: a name plus Init, which receives the host viewer.
Namespace Interfaces.Viewers

	Public Interface iReportViewerPlugin

		ReadOnly Property PluginName As String

		Function Init(FullViewer As iReportViewer) As Boolean

	End Interface
End Namespace
