' Contract for a settings plugin shown under a category with a name and image. It is initialised
' with a document viewer, then loads, verifies and saves its settings.
Namespace Interfaces.Viewers

	Public Interface iViewerSettings

    Sub Init(DocumentViewer As iDocumentViewer)

    Function SecurityBypass(Business As Business.Standard, AppliedGroup As Group) As Boolean

    Function GetSettings() As Boolean
		Function SaveSettings() As Boolean
		''' <summary>
		''' ErrorMessage is ByRef, so a failed check can pass its reason back alongside the Boolean
		''' result.
		''' </summary>
		Function VerifySettings(ByRef ErrorMessage As String) As Boolean

		ReadOnly Property Category As String
		ReadOnly Property PluginName As String
		ReadOnly Property Image As System.Drawing.Bitmap

	End Interface

End Namespace
