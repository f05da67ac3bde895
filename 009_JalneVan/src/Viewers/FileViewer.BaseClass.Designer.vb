Namespace Viewers
Partial Public Class FileViewer
    Inherits Viewers.BaseViewer

End Class
End Namespace
