Imports System.Drawing.Printing
Imports JalneVan.Business
Imports JalneVan.Interfaces.Viewers

Namespace Viewers
Partial Public Class FileViewer
    Inherits Viewers.BaseViewer
    Implements iFileViewer


End Class
End Namespace
