#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports System.IO.IsolatedStorage
Imports System.Management.Automation
Imports System.Web
Imports Xceed.Compression
Imports Xceed.Zip
Imports JalneVan.Core.Models
Imports JalneVan.Core.Extensions
Imports JalneVan.Interfaces.Viewers
Imports Special = JalneVan.CustomExtensions.StringExtensions
Imports EvraLin

#End Region

Namespace Viewers
Partial Public Class DocumentViewer : Inherits BaseViewer : Implements iDocumentViewer, iViewerEvents
#Region " Windows Form Designer generated code "

#End Region


#Region " Public Events "


#End Region

End Class
End Namespace
