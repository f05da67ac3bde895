' Overrides Save on a private Document subclass so that it does no work and always returns 1.
Imports JalneVan.Business

Namespace Viewers
Partial Public Class FileViewer
    Inherits Viewers.BaseViewer


    Partial Private Class FakeDocument
        Inherits Document

        Public Overrides Function Save() As Long
            Return 1
        End Function
    End Class
End Class
End Namespace
