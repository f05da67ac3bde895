' Defines the contract for a report viewer that extends iBaseViewer with a smaller set of the full
' viewer's events, plus direct commands. Callers move through pages with the Goto methods and
' start Print, Email and Export themselves, while events report loading, saving, rights and
' printing back to subscribers.
Imports JalneVan.Interfaces.ViewerPlugins
Imports System.Windows.Forms

Namespace Interfaces.Viewers

    Public Interface iReportViewer
        Inherits iBaseViewer

        Event FB_DocSelected(Document As Document, Reload As Boolean)
        Event FB_Fields_Before(Project As Project, ByRef Handled As Boolean)
        Event FB_Fields_After(Project As Project)
        Event FB_SetToolbar(MainToolbar As ToolStrip)
        Event FB_RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long)
        Event FB_ShowDocumentStart()
        Event FB_ShowDocumentComplete()
        Event FB_ShowDocumentError(Ex As Exception)
        Event FB_SaveDocument(Document As Document, ByRef Cancel As Boolean)
        Event FB_DocumentViewer_SetRights(AppliedGroup As Group)
        Event FB_GetArchivePath(ByRef ArchivePath As String)
        ''' <summary>
        ''' Same shape as the full viewer's FB_PrintDocument but without a Cancel parameter, so a
        ''' handler can alter the job but not veto it.
        ''' </summary>
        Event FB_PrintDocument(ByRef Documents As DocumentCollection, ByRef PrintJobName As String, ByRef ShowDialog As Boolean, ByRef ShowPrintStatus As Boolean)
        Event FB_DocumentClosing(Document As Document)

        'Document Internals Events
        Event FB_PopulateDocument_Before(Document As Document)
        Event FB_PopulateDocument_After(Document As Document)

        Event FB_LoadCustomSettings(m_ViewerSettingsPlugins As List(Of iViewerSettings))


        Property File() As File
        Property FileID() As Long
        ''' <summary>
        ''' Read-only here, unlike the settable Document on iFullViewer.
        ''' </summary>
        ReadOnly Property Document() As Document
        Property Fields() As FieldCollection
        ReadOnly Property DocumentViewer() As iDocumentViewer

        Property FullTextDocumentIDs As ArrayList
        Property FullTextTerms As String

        Sub ShowStatus(StatusText As String)
        ''' <summary>
        ''' GotoPage takes an explicit Long page number, while the other Goto methods take no
        ''' argument.
        ''' </summary>
        Sub GotoPage(PageNumber As Long)
        Sub GotoNextPage()
        Sub GotoPreviousPage()
        Sub GotoLastPage()
        Sub GotoFirstPage()

        Sub Print()
        Sub Email()
        Sub Export()

    End Interface

End Namespace
