' Declares a scanner contract: Init takes a window handle, ScanPages overloads add a dialog flag
' and then a page count, and results arrive through the PageScanned, BatchComplete and ScanError
' events.
Imports System.Drawing

Namespace Interfaces
Public Interface iScanning
    Event ScanError(ByVal ErrorString As String)
    Event PageScanned(ByVal PageBitMap As Bitmap)
    Event BatchComplete()
    Function ScanPages() As Boolean
    Function ScanPages(ByVal WithDialog As Boolean) As Boolean
    Function ScanPages(ByVal WithDialog As Boolean, ByVal PageCount As Integer) As Boolean
    Sub SelectScanner()
    Sub ScannerSettings()
    Sub Init(ByVal Handle As IntPtr)
End Interface
End Namespace
