Imports ProjectLink.FBLinks
Imports System.Runtime.InteropServices
Imports Aspose.Pdf
Imports System.IO
Imports Aspose.Words
Imports Microsoft.Exchange.WebServices.Data

Imports Aspose
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports JalneVan.Interfaces.Viewers
Imports Core.Models

Namespace Viewers
    Partial Public Class FileViewer
        Inherits BaseViewer
        Implements iFileViewer

#Region "Events"

#End Region

    End Class
End Namespace
