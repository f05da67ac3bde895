' Declares a document-display plugin: a name, supported FileTypes, a temp folder, a SecurityBypass
' check, and viewing, zoom, rotate and bitmap members that repeat a subset of iDocView's.
' GetBITMAP here has only the one-argument form, and iDocView's delegate can hand out an
' iDocViewPlugin through a ByRef parameter.
Namespace Interfaces
Public Interface iDocViewPlugin
    ReadOnly Property PluginName() As String
    Function SecurityBypass(ByVal Business As JalneVan.Business.Standard, ByVal AppliedGroup As JalneVan.Group) As Boolean
    Property FileTypes As ArrayList
    Property TempFolder As String
    Function ShowDocument(ByVal Document As Document) As Boolean
    Sub CloseDocument()
    Function UpdateDocument() As Boolean
    Sub Repaint()
    Sub SetViewMode(ByVal ViewMode As FBEnumerations.ViewModeEnum)
    Sub AnnoBurnIn()
    Function GetDocTempPath() As String
    Function GetBITMAP(ByVal WithAnnotations As Boolean) As System.Drawing.Bitmap
    Function ZoomTo(ByVal factor As Single) As Boolean
    Sub ZoomToWidth()
    Sub ZoomToHeight()
    Sub ZoomToActualSize()
    Sub ZoomToRECT(ByVal ZoomRect As Rectangle)
    Sub RotateLeft()
    Sub RotateRight()
    Sub ScrollDoc(ByVal Delta As Integer)
End Interface
End Namespace
