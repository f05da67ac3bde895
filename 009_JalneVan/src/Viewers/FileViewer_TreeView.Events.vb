' Declares the events the tree-view file viewer publishes as its part of the iFileViewerPanel
' contract. Each event takes its delegate type from the interface and is bound to the matching
' interface event through Implements, so a handler attached through the interface or through the
' class is the same subscription. Option Strict Off applies only to this file, allowing implicit
' narrowing conversions and late binding here.
Option Strict Off

Imports JalneVan.Interfaces.Viewers

Namespace Viewers
Partial Friend Class FileViewer_TreeView
    Inherits UserControl
    Implements iFileViewerPanel

    ''' <summary>
    ''' Every event is Public, so callers can also subscribe through the concrete class without
    ''' casting to the interface.
    ''' </summary>
    Public Event FB_DocumentPrint As iFileViewerPanel.FB_DocumentPrintEventHandler Implements iFileViewerPanel.FB_DocumentPrint
    Public Event FB_MultiSelectChanged As iFileViewerPanel.FB_MultiSelectChangedEventHandler Implements iFileViewerPanel.FB_MultiSelectChanged
    Public Event FB_DocumentsRequested As iFileViewerPanel.FB_DocumentsRequestedEventHandler Implements iFileViewerPanel.FB_DocumentsRequested
    Public Event FB_SetCurrentObjects As iFileViewerPanel.FB_SetCurrentObjectsEventHandler Implements iFileViewerPanel.FB_SetCurrentObjects
    Public Event FB_AddDocuments As iFileViewerPanel.FB_AddDocumentsEventHandler Implements iFileViewerPanel.FB_AddDocuments
    ''' <summary>
    ''' Doc, Div and Sep additions each come as a Before and After pair, but the declarations
    ''' themselves impose no ordering between the two.
    ''' </summary>
    Public Event FB_DocAddedToContainer_Before As iFileViewerPanel.FB_DocAddedToContainer_BeforeEventHandler Implements iFileViewerPanel.FB_DocAddedToContainer_Before
    Public Event FB_DocAddedToContainer_After As iFileViewerPanel.FB_DocAddedToContainer_AfterEventHandler Implements iFileViewerPanel.FB_DocAddedToContainer_After
    Public Event FB_DivAddedToContainer_Before As iFileViewerPanel.FB_DivAddedToContainer_BeforeEventHandler Implements iFileViewerPanel.FB_DivAddedToContainer_Before
    Public Event FB_DivAddedToContainer_After As iFileViewerPanel.FB_DivAddedToContainer_AfterEventHandler Implements iFileViewerPanel.FB_DivAddedToContainer_After
    Public Event FB_SepAddedToContainer_Before As iFileViewerPanel.FB_SepAddedToContainer_BeforeEventHandler Implements iFileViewerPanel.FB_SepAddedToContainer_Before
    Public Event FB_SepAddedToContainer_After As iFileViewerPanel.FB_SepAddedToContainer_AfterEventHandler Implements iFileViewerPanel.FB_SepAddedToContainer_After
    Public Event FB_LogPoint As iFileViewerPanel.FB_LogPointEventHandler Implements iFileViewerPanel.FB_LogPoint
    ''' <summary>
    ''' Fields_Before and Fields_After follow the same paired pattern.
    ''' </summary>
    Public Event FB_Fields_Before As iFileViewerPanel.FB_Fields_BeforeEventHandler Implements iFileViewerPanel.FB_Fields_Before
    Public Event FB_Fields_After As iFileViewerPanel.FB_Fields_AfterEventHandler Implements iFileViewerPanel.FB_Fields_After
    ''' <summary>
    ''' Each Implements target must name an existing interface event with the same delegate type, or
    ''' the class fails to compile as an iFileViewerPanel.
    ''' </summary>
    Public Event FB_SetFileVisualValue As iFileViewerPanel.FB_SetFileVisualValueEventHandler Implements iFileViewerPanel.FB_SetFileVisualValue
End Class
End Namespace
