' Partial viewer class whose constructor only sets the current UI culture through FBFunctions.
Namespace Viewers
Partial Public Class TestViewer

	Sub New()
		Call FBFunctions.SetRelativeCurrentUICulture()
	End Sub
End Class
End Namespace
