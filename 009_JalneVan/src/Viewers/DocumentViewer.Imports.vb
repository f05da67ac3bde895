Imports System.Security.AccessControl
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.BusinessLogic.FileTypes
Imports JalneVan.BusinessLogic.ThirdParty
Imports JalneVan.Classes.Exceptions
Imports JalneVan.Core
Imports JalneVan.Models
Imports Script64
Imports Core.Models.Security

Namespace Viewers
Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements iDocumentViewer, iViewerEvents

#Region "Events"

#End Region


End Class
End Namespace
