''' <summary>
''' Lazily builds one shared DiagramDesigner.App on first request and returns that same instance on
''' every later call; the protected constructor does nothing.
''' </summary>
Public Class DiagramDesignerApplicationSingleton

    Private Shared _thisInstance As DiagramDesigner.App

    'Make sure a second instance cannot be created
    Protected Sub New(inst As DiagramDesigner.App)

    End Sub

    Public Shared Function GetDiagramApp() As DiagramDesigner.App

        If _thisInstance Is Nothing Then
            _thisInstance = New DiagramDesigner.App
            ' Explicit shutdown keeps the app running after its windows close, so later calls
            ' reuse it.
            _thisInstance.ShutdownMode = System.Windows.ShutdownMode.OnExplicitShutdown
            _thisInstance.InitializeComponent()

        End If
        Return _thisInstance
    End Function

End Class
