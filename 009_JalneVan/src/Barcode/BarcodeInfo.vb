' Holds a barcode's text together with the rectangle marking its zone.
Namespace Barcode
Public Structure BarcodeInfo
    Public Text As String
    Public Zone As Drawing.Rectangle

End Structure
End Namespace
