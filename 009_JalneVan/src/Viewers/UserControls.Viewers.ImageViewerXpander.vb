Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic.FileIO
Imports JalneVan.Utils
Imports JalneVan.Viewers.ImageViewer.Extensions
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Objects.API
Imports JalneVan.Objects

Namespace Viewers
Partial Public Class DocView
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.iDocView

#Region " Events "


    '==================================== Image Events =====================================

    'Text Retrieval Events

#End Region
End Class
End Namespace
