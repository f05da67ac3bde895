Option Explicit On 

Imports JalneVan.Core
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Interfaces.Views.Viewer
Imports JalneVan.Core.Objects
Imports JalneVan.ProjectLink
Imports System.ServiceModel.Security.Tokens
Imports JalneVan.Barcode.Objects
Imports JalneVan.Interfaces
Imports CyreRa
Imports JalneVan.ModelAccess.Objects
Imports JalneVan.Barcode
Imports JalneVan.Imaging

Namespace Viewers
Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements iDocumentViewer, iViewerEvents

#Region "Events"

    ''' <summary>
    ''' This event implements iViewerEvents rather than iDocumentViewer, so code that only knows
    ''' iViewerEvents can still handle it.
    ''' </summary>
    ''' <summary>
    ''' Private, so code holding a DocumentViewer reference cannot handle this event. It is
    ''' reachable only through an iDocumentViewer reference, where it is named
    ''' FB_DocView_DocumentClosing, so handlers must attach through the interface.
    ''' </summary>

#End Region

End Class
End Namespace
