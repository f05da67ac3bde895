Imports System.Drawing.Imaging

''' <summary>
''' Turns the page bitmaps that the PDF to TIFF conversion renders into indexed bitmaps of 1, 4 or
''' 8 bits per pixel, for the TIFF's colour depth.
''' </summary>
Public Class WinAPIIndexBitmapConverter
    Implements Aspose.Pdf.Devices.IIndexBitmapConverter

    Public Function Get1BppImage(ByVal src As Bitmap) As Bitmap Implements Aspose.Pdf.Devices.IIndexBitmapConverter.Get1BppImage
        Return ToIndexed(src, PixelFormat.Format1bppIndexed)
    End Function

    Public Function Get4BppImage(ByVal src As Bitmap) As Bitmap Implements Aspose.Pdf.Devices.IIndexBitmapConverter.Get4BppImage
        Return ToIndexed(src, PixelFormat.Format4bppIndexed)
    End Function

    Public Function Get8BppImage(ByVal src As Bitmap) As Bitmap Implements Aspose.Pdf.Devices.IIndexBitmapConverter.Get8BppImage
        Return ToIndexed(src, PixelFormat.Format8bppIndexed)
    End Function

    Private Shared Function ToIndexed(ByVal src As Bitmap, ByVal format As PixelFormat) As Bitmap
        Dim result As Bitmap = src.Clone(New Rectangle(0, 0, src.Width, src.Height), format)
        result.SetResolution(src.HorizontalResolution, src.VerticalResolution)
        Return result
    End Function
End Class
