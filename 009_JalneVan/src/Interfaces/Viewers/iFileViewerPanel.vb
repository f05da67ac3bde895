' Declares the navigation panel showing a project's files as a hierarchy of file, separator,
' divider, subdivider and document items. Unlike the two viewer interfaces, it does not inherit
' iBaseViewer. It raises a right-click event per level and selection, request and add events that
' an owner can handle, and exposes commands to fill, change and query the display. Adding to the
' display container is framed by _Before/_After events that carry EventArgs objects.
Namespace Interfaces.Viewers
Public Interface iFileViewerPanel

#Region "Events"

    ''' <summary>
    ''' Each right-click event carries the path down to its item and the click point for placing a
    ''' context menu.
    ''' </summary>
    Event FB_RightClick_Top(ByVal ClickPoint As System.Drawing.Point)
    Event FB_RightClick_File(ByVal File As File, ByVal ClickPoint As System.Drawing.Point)
    Event FB_RightClick_Separator(ByVal File As File, ByVal Separator As String, ByVal ClickPoint As System.Drawing.Point)
    Event FB_RightClick_Divider(ByVal File As File, ByVal Separator As String, ByVal Divider As String, ByVal ClickPoint As System.Drawing.Point)
    ''' <summary>
    ''' The subdivider event passes a SubDivider object where the other levels pass a File.
    ''' </summary>
    Event FB_RightClick_Subdivider(ByVal SubDivider As SubDivider, ByVal Separator As String, ByVal Divider As String, ByVal ClickPoint As System.Drawing.Point)
    Event FB_RightClick_Document(ByVal Document As Document, ByVal ClickPoint As System.Drawing.Point)
    Event FB_Fields_Before(ByVal Project As Project, ByRef Handled As Boolean)
    Event FB_Fields_After(ByVal Project As Project)
    Event FB_SetFileVisualValue(ByVal Project As Project, ByVal File As File, ByRef TreeValue As String)
    Event FB_GetSelectedDocuments_Before(ByVal Documents As DocumentCollection, ByRef Handled As Boolean)
    Event FB_GetSelectedDocuments_After(ByVal Documents As DocumentCollection)
    Event FB_UnindexedDocumentAssign_Before(ByVal Document As Document, ByVal e As JalneVan.FBEventArgs.UnIndexedDocumentEventArgs)
    Event FB_UnindexedDocumentAssign_After(ByVal Document As Document)

    Event FB_FileSelected(ByVal File As File)
    Event FB_DocumentSelected(ByVal Document As Document, ByVal Reload As Boolean)
    Event FB_DocumentPrint()
    Event FB_MultiSelectChanged(ByVal MultiSelect As Boolean)
    Event FB_DocumentsRequested(ByVal File As File)
    ''' <summary>
    ''' FB_SetCurrentObjects reports file, document, separator and divider together, so an owner can
    ''' update its current position at once.
    ''' </summary>
    Event FB_SetCurrentObjects(ByVal File As File, ByVal Document As Document, ByVal Separator As String, ByVal Divider As String)
    Event FB_AddDocuments(ByVal File As File, ByVal Separator As String, ByVal Divider As String, ByVal DocumentPaths As String(), ByVal ShowDoc As Boolean)
    Event FB_LogPoint(ByVal Message As String)

    ''' <summary>
    ''' These add events carry one EventArgs object per item type, not ByRef flags.
    ''' </summary>
    Event FB_DocAddedToContainer_Before(ByVal e As JalneVan.FBEventArgs.DocAddedEventArgs)
    Event FB_DocAddedToContainer_After(ByVal e As JalneVan.FBEventArgs.DocAddedEventArgs)
    Event FB_DivAddedToContainer_Before(ByVal e As JalneVan.FBEventArgs.DivAddedEventArgs)
    Event FB_DivAddedToContainer_After(ByVal e As JalneVan.FBEventArgs.DivAddedEventArgs)
    Event FB_SepAddedToContainer_Before(ByVal e As JalneVan.FBEventArgs.SepAddedEventArgs)
    Event FB_SepAddedToContainer_After(ByVal e As JalneVan.FBEventArgs.SepAddedEventArgs)

#End Region

#Region "Properties"

    Property AppliedGroup As Group
    Property Project As Project
    Property Files As FileCollection
    Property FileID As Long
    Property DocumentID As Long
    ''' <summary>
    ''' File is read-only here while FileID is writable, so the current file is chosen by ID.
    ''' </summary>
    ReadOnly Property File As File

    ''' <summary>
    ''' These flags shape what ShowData expands and shows, including opening the first document.
    ''' </summary>
    Property ExpandFilesOnShowData As Boolean
    Property ExpandAllOnShowData As Boolean
    Property ShowAllSepDiv As Boolean
    Property ShowFirstDoc As Boolean
    Property FullTextDocumentIDs As ArrayList
    Property FileFilter As JalneVan.Filter.FileFilter


    ''' <summary>
    ''' AvailableSeparators and AVailableDividers are generic string lists, unlike the ArrayList
    ''' used for full-text IDs.
    ''' </summary>
    Property AvailableSeparators As System.Collections.Generic.List(Of String)
    Property AVailableDividers As System.Collections.Generic.List(Of String)


    ReadOnly Property DisplayContainer As Object

    ReadOnly Property Separator() As String
    ReadOnly Property Divider() As String
    ReadOnly Property Document() As Document

#End Region

#Region "Methods"

    Sub EditCurrentItem()
    Sub ClearData()
    Sub ShowData()
    Sub ShowFile(ByVal File As File)
    ''' <summary>
    ''' Reload is passed through to FB_DocumentSelected.
    ''' </summary>
    Sub ShowDocument(ByVal Doc As Document, ByVal Reload As Boolean)
    Sub SetCurrentFile()
    Sub MultiSelectChange(ByVal MultiSelect As Boolean)
    Function CheckPage(ByVal Doc As Document, ByVal Checked As Boolean) As Boolean
    Sub PageUp()
    Sub PageDown()

    Sub AddDocument(ByVal File As File, ByVal Doc As Document, ByVal ShowDoc As Boolean)
    Sub AddSeparator(ByVal File As File, ByVal Separator As String)
    Sub AddDivider(ByVal File As File, ByVal Separator As String, ByVal Divider As String)
    Sub ChangeDocument(ByVal File As File, ByVal Doc As Document)
    Sub RemoveDocument(ByVal File As File, ByVal Doc As Document)
    Sub RemoveFile(ByVal File As File)

    ''' <summary>
    ''' Fills the collection passed in, so the caller owns it and must create it first.
    ''' </summary>
    Sub GetSelectedDocuments(ByVal Docs As DocumentCollection)
    Function GetTextForSelectedDocument(ByVal Document As Document) As String

    ''' <summary>
    ''' GetSelectedItem returns Object, so callers cast it to the item type selected.
    ''' </summary>
    Function GetSelectedItem() As Object
    Function GetSelectedItemChildCount() As Long
    Sub SetSelectedItemText(ByVal InText As String)

    ''' <summary>
    ''' Takes a File to check its separator and divider entries.
    ''' </summary>
    Sub CheckForRequiredSepDiv(ByVal File As File)

#End Region

End Interface
End Namespace
