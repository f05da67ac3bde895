' Declares a parameterless refresh event, with its own delegate type, for the file viewer.
Imports JalneVan.Interfaces.Viewers

Namespace Viewers
Partial Public Class FileViewer
    Inherits BaseViewer
    Implements iFileViewer

#Region " Events "

    Public Delegate Sub FileView_Refresh_ViewerEventHandler()
    ''' <summary>
    ''' Handlers receive no arguments because the delegate declares no parameters.
    ''' </summary>
    Public Event FileView_Refresh_Viewer As FileView_Refresh_ViewerEventHandler

#End Region

End Class
End Namespace
