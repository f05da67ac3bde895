' Contract for a scan viewer that reports batch saving, completion, cancellation and each scanned
' page through events. ShowData returns a Boolean result.
Namespace Interfaces.Viewers

	Public Interface iScanViewer

		Event FB_BatchSaving(Documents As DocumentCollection, ByRef Cancel As Boolean)
		Event FB_BatchSaved(Documents As DocumentCollection)
		Event FB_BatchComplete()
		Event FB_BatchCancelled()
    Event FB_Options()
    ''' <summary>
    ''' Bitmap variant of FB_PageScanned; both pass Cancel ByRef so a handler can set it.
    ''' </summary>
    Event FB_PageScanned_BMP(Document As Document, bmp As System.Drawing.Bitmap, ByRef Cancel As Boolean)
    Event FB_PageScanned(Document As Document, ByRef Cancel As Boolean)

    Function ShowData() As Boolean

	End Interface
End Namespace
