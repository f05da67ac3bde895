' Converts between GDI device-independent bitmaps and GDI+ bitmaps, and renders annotations and
' text overlays onto GDI+ surfaces. SaveFromHDIB reads a locked DIB's header and paints its pixels
' into a new Bitmap. For TIFF requests of 1-bit images, it passes the result through
' ConvertBMPTo1bpp, which copies the pixels through a GDI DIB section and re-encodes them as
' CCITT4 TIFF. The DrawAnnotations overloads all end in the four-argument version, which scales
' each annotation by a factor, where -999 means unscaled. GetTextBitmap and GetSnippetBMP build
' standalone bitmaps for overlay text and for cropped regions.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports Core.Models.Enums

<Serializable()>
Public Class FBImaging

	''' <summary>
	''' Mirrors the GDI BITMAP record that GetObjectA fills. Sequential layout keeps the fields in
	''' declaration order so the marshalled bytes line up.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)>
	Structure GDI32BITMAP
		Dim bmType As Integer
		Dim bmWidth As Integer
		Dim bmHeight As Integer
		Dim bmWidthBytes As Integer
		Dim bmPlanes As Short
		Dim bmBitsPixel As Short
		Dim bmBits As Integer
	End Structure

	''' <summary>
	''' Header passed by reference to CreateDIBSection and GetDIBits. biSize must hold the
	''' marshalled size of this structure.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)>
	Structure GDI32BITMAPINFOHEADER
		Dim biSize As Integer
		Dim biWidth As Integer
		Dim biHeight As Integer
		Dim biPlanes As Short
		Dim biBitCount As Short
		Dim biCompression As Integer
		Dim biSizeImage As Integer
		Dim biXPelsPerMeter As Integer
		Dim biYPelsPerMeter As Integer
		Dim biClrUsed As Integer
		Dim biClrImportant As Integer
	End Structure

	''' <summary>
	''' Class form of the header, so Marshal.PtrToStructure can fill an existing instance in place
	''' from the locked DIB memory.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)>
	Public Class BITMAPINFOHEADER
		Public biSize As Int32
		Public biWidth As Int32
		Public biHeight As Int32
		Public biPlanes As Int16
		Public biBitCount As Int16
		Public biCompression As Int32
		Public biSizeImage As Int32
		Public biXPelsPerMeter As Int32
		Public biYPelsPerMeter As Int32
		Public biClrUsed As Int32
		Public biClrImportant As Int32
	End Class

	Public Const DIB_PAL_COLORS = 1
	Public Const BI_RGB = 0

	Friend Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Int32) As Int32
	Friend Declare Function SelectObject Lib "gdi32" (ByVal hdc As Int32, ByVal hObject As Int32) As Int32
	Friend Declare Function GetObjectA Lib "gdi32" (ByVal hObject As Int32, ByVal nCount As Int32, ByVal lpObject As Int32) As Int32
	Friend Declare Function CreateDIBSection Lib "gdi32" (ByVal hDC As Int32, ByRef pBitmapInfo As GDI32BITMAPINFOHEADER, ByVal un As Int32, ByRef lplpVoid As Int32, ByVal handle As Int32, ByVal dw As Int32) As Int32
	Friend Declare Function GetDIBits Lib "gdi32" (ByVal aHDC As Int32, ByVal hBitmap As Int32, ByVal nStartScan As Int32, ByVal nNumScans As Int32, ByVal lpBits As Int32, ByRef lpBI As GDI32BITMAPINFOHEADER, ByVal wUsage As Int32) As Int32
	Friend Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Int32) As Int32
	Friend Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Int32) As Int32
	Friend Declare Function GdiFlush Lib "gdi32" () As Int32
	Friend Declare Function SetTextCharacterExtra Lib "gdi32.dll" (ByVal hdc As Integer, ByVal nCharExtra As Integer) As Integer

	<DllImport("gdi32.dll", EntryPoint:="SetDIBitsToDevice", ExactSpelling:=True)>
	Private Shared Function SetDIBitsToDevice(ByVal hdc As IntPtr, ByVal xdst As Integer, ByVal ydst As Integer, ByVal width As Integer, ByVal height As Integer, ByVal xsrc As Integer, ByVal ysrc As Integer, ByVal start As Integer, ByVal lines As Integer, ByVal bitsptr As IntPtr, ByVal bmiptr As IntPtr, ByVal color As Integer) As Integer
	End Function

	<DllImport("kernel32.dll", EntryPoint:="GlobalLock", ExactSpelling:=True)>
	Private Shared Function GlobalLock(ByVal handle As IntPtr) As IntPtr
	End Function

	<DllImport("kernel32.dll", EntryPoint:="GlobalUnlock", ExactSpelling:=True)>
	Private Shared Function GlobalUnlock(ByVal handle As IntPtr) As Boolean
	End Function


	''' <summary>
	''' Copies the bitmap's pixels through a GDI DIB section, then round-trips the result through an
	''' in-memory CCITT4 TIFF. On any exception it returns Nothing and puts the exception text in
	''' ErrorString. The Finally block releases every GDI handle and unmanaged buffer created here.
	''' </summary>
	Public Shared Function ConvertBMPTo1bpp(ByVal dotNetBitmap As Bitmap, ByVal Resolution As Point, ByRef ErrorString As String) As Bitmap

		Dim bASKO As Boolean
		Dim pntResolution As Point
		Dim gdiBitmapIinfo As GDI32BITMAP
		Dim hBmp As IntPtr = IntPtr.Zero
		Dim hBmpPtr As IntPtr = IntPtr.Zero
		Dim hDCBits As IntPtr = CType(CreateCompatibleDC(0), IntPtr)
		Dim dibHeaderInfo As GDI32BITMAPINFOHEADER
		Dim hBmpDIB As IntPtr = IntPtr.Zero
		Dim hBmpDIBPtr As IntPtr = IntPtr.Zero
		Dim iBits As Int32 = 0
		Dim iSuccess As Int32
		Dim bDeleteOldBmp As Boolean = True

		pntResolution = Resolution
		bASKO = True

		Try

			hBmp = dotNetBitmap.GetHbitmap()

			' GetObjectA writes the BITMAP record into unmanaged memory, which is then marshalled
			' into gdiBitmapIinfo to obtain width, height and planes.
			hBmpPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(gdiBitmapIinfo))
			GetObjectA(hBmp.ToInt32, Marshal.SizeOf(gdiBitmapIinfo), hBmpPtr.ToInt32)
			gdiBitmapIinfo = Marshal.PtrToStructure(hBmpPtr, GetType(GDI32BITMAP))

			If hBmpPtr <> IntPtr.Zero Then Marshal.FreeCoTaskMem(hBmpPtr)
			' Zeroed after freeing so the Finally block does not free the same buffer a second
			' time.
			hBmpPtr = IntPtr.Zero

			' The header takes its dimensions from the source bitmap, so the DIB section matches
			' it row for row.
			dibHeaderInfo.biSize = Marshal.SizeOf(dibHeaderInfo)
			dibHeaderInfo.biWidth = gdiBitmapIinfo.bmWidth
			dibHeaderInfo.biHeight = gdiBitmapIinfo.bmHeight
			dibHeaderInfo.biPlanes = gdiBitmapIinfo.bmPlanes
			dibHeaderInfo.biBitCount = gdiBitmapIinfo.bmPlanes
			dibHeaderInfo.biCompression = BI_RGB

			' CreateDIBSection stores the address of the section's pixel memory in iBits, and
			' GetDIBits below writes the source pixels into that memory.
			hBmpDIB = CType(CreateDIBSection(hDCBits.ToInt32, dibHeaderInfo, 0, iBits, 0, 0), IntPtr)
			' The previously selected bitmap is kept so the Finally block can select it back
			' before deleting the DIB section.
			hBmpDIBPtr = CType(SelectObject(hDCBits.ToInt32, hBmpDIB.ToInt32), IntPtr)

			iSuccess = GetDIBits(hDCBits.ToInt32, hBmp.ToInt32, 0, gdiBitmapIinfo.bmHeight, iBits, dibHeaderInfo, DIB_PAL_COLORS)
			' Makes sure GDI has finished writing into the section memory before GDI+ reads it
			' through FromHbitmap.
			GdiFlush()

			Dim bmpReturn As Bitmap

			' First blow it into a bitmap
			bmpReturn = System.Drawing.Bitmap.FromHbitmap(hBmpDIB)
			bmpReturn.SetResolution(pntResolution.X, pntResolution.Y)

			' Now convert it to tiff
			If bDeleteOldBmp Then
				Dim TiffCodec As ImageCodecInfo = GetEncoderInfo("image/tiff")
				Dim enc As Encoder = New Encoder(TiffCodec.Clsid)
				Dim encPara As New EncoderParameters(1)

				' GDI+ accepts CompressionCCITT4 only for bilevel images.
				encPara.Param(0) = New EncoderParameter(Encoder.Compression, EncoderValue.CompressionCCITT4)

				' Now convert it to tiff in a memory stream
				Dim strmBitmap As Stream = New MemoryStream

				' Saving and reloading from the memory stream gives a Bitmap decoded from the
				' compressed TIFF. The stream is left open, because a Bitmap built from a stream
				' needs that stream for its lifetime.
				bmpReturn.Save(strmBitmap, TiffCodec, encPara)
				Dim bmpOld As Bitmap = bmpReturn
				bmpReturn = New Bitmap(strmBitmap)
				bmpOld.Dispose()
			Else
				Dim strmBitmap As Stream = New MemoryStream

				bmpReturn.Save(strmBitmap, System.Drawing.Imaging.ImageFormat.Tiff)
				bmpReturn = New Bitmap(strmBitmap)
			End If

			Return bmpReturn

		Catch exp As Exception

			' Callers detect failure by a Nothing result, not by an exception.
			ErrorString = exp.ToString()
			Return Nothing

		Finally

			' Clean up
			If hBmpPtr <> IntPtr.Zero Then Marshal.FreeCoTaskMem(hBmpPtr)
			If hBmp <> IntPtr.Zero Then DeleteObject(hBmp.ToInt32)
			' SelectObject restores the original bitmap and returns the DIB section handle, which
			' is deleted only once it is no longer selected into the DC.
			If hBmpDIB <> IntPtr.Zero Then DeleteObject(SelectObject(hDCBits.ToInt32, hBmpDIBPtr.ToInt32))
			If hDCBits <> IntPtr.Zero Then DeleteDC(hDCBits.ToInt32)

		End Try

	End Function

	''' <summary>
	''' Builds a GDI+ Bitmap from a global-memory DIB handle. The header is read from the locked
	''' memory, the pixel offset is computed from the header and palette sizes, and the bits are
	''' painted onto a new Bitmap through its HDC. The handle is unlocked before any TIFF
	''' conversion.
	''' </summary>
	Public Shared Function SaveFromHDIB(ByVal hDIB As IntPtr, ByVal format As ImageFormat) As Drawing.Bitmap
		Dim bConvert As Boolean
		Dim pntDPI As Point

		bConvert = True
		pntDPI = New Point

		'-- Get the address of the BITMAPINFOHEADER structure from the HDIB.
		Dim hDIBMemPtr As IntPtr = GlobalLock(hDIB)

		'-- Copy the BITMAPINFOHEADER from global memory to the BITMAPINFOHEADER structure.
		Dim bmInfoHeader As New BITMAPINFOHEADER
		' The header sits at the start of the locked block, so this copies biSize, dimensions, bit
		' depth and palette information.
		Marshal.PtrToStructure(hDIBMemPtr, bmInfoHeader)

		'-- Determine size of entire HDIB in bytes.
		Dim sourceRect As Rectangle
		sourceRect.X = (sourceRect.Y = 0)
		sourceRect.Width = bmInfoHeader.biWidth
		sourceRect.Height = bmInfoHeader.biHeight

		If bmInfoHeader.biSizeImage = 0 Then
			' Rows are padded to 32-bit boundaries. For example, width 100 at 1 bit gives
			' 100+31=131, masked to 128 bits, which is 16 bytes per row, times the height.
			bmInfoHeader.biSizeImage = ((((bmInfoHeader.biWidth * bmInfoHeader.biBitCount) + 31) And (Not 31)) >> 3) * bmInfoHeader.biHeight
		End If

		Dim palHanCnt As Integer = bmInfoHeader.biClrUsed

		If palHanCnt = 0 Then
			If bmInfoHeader.biBitCount > 8 Then
				palHanCnt = 0
			Else
				' When biClrUsed is zero, the palette holds 2^bitcount entries for depths up to 8.
				' For example, 8 bits gives 256 entries, and 1 bit gives 2.
				palHanCnt = 1 << bmInfoHeader.biBitCount
			End If
		End If

		' Pixel bits follow the header and a palette of 4-byte entries. For 8 bits per pixel that
		' is biSize + 1024 bytes past the block start.
		Dim pBitsPtr As IntPtr = CType(palHanCnt * 4 + bmInfoHeader.biSize + hDIBMemPtr.ToInt32, IntPtr)

		Dim retBitmap As Bitmap = New Bitmap(bmInfoHeader.biWidth, bmInfoHeader.biHeight)

		Dim g As Graphics = Graphics.FromImage(retBitmap)
		Dim nPtr As IntPtr = g.GetHdc()

		' hDIBMemPtr serves as the BITMAPINFO pointer because header and palette are laid out
		' there contiguously.
		SetDIBitsToDevice(nPtr, 0, 0, bmInfoHeader.biWidth, bmInfoHeader.biHeight, 0, 0, 0, _
		  bmInfoHeader.biHeight, pBitsPtr, hDIBMemPtr, 0)

		g.ReleaseHdc(nPtr)
		g.Dispose()
		' Unlocking comes after drawing because pBitsPtr and hDIBMemPtr point into the locked
		' block.
		GlobalUnlock(hDIB)

		' Pels per meter divided by 39.37 inches per meter gives DPI. For example, 11811 becomes
		' 300.
		pntDPI.X = CType(bmInfoHeader.biXPelsPerMeter / 39.37, Int32)
		pntDPI.Y = CType(bmInfoHeader.biYPelsPerMeter / 39.37, Int32)

		If format Is Imaging.ImageFormat.Tiff And bmInfoHeader.biBitCount = 1 Then
			Dim strError As String = String.Empty
			retBitmap = JalneVan.FBImaging.ConvertBMPTo1bpp(retBitmap, pntDPI, strError)

			' Check for error
			If retBitmap Is Nothing Then
			End If

		End If

		Return retBitmap

	End Function

	''' <summary>
	''' Returns the first installed encoder whose MIME type matches exactly, or Nothing. In
	''' ConvertBMPTo1bpp a Nothing result makes the TiffCodec.Clsid access throw, which its Catch
	''' turns into an ErrorString.
	''' </summary>
	Public Shared Function GetEncoderInfo(ByVal MimeType As String) As ImageCodecInfo
		Dim encoders As ImageCodecInfo()

		'-- Get image encoders
		encoders = ImageCodecInfo.GetImageEncoders

		For Each enc As ImageCodecInfo In encoders

			If enc.MimeType = MimeType Then Return enc

		Next

		Return Nothing

	End Function

	''' <summary>
	''' Draws at scale 1 with no picture box.
	''' </summary>
	Public Shared Sub DrawAnnotations(ByVal GraphicsObject As Graphics, ByVal Annotations As AnnotationCollection)
		DrawAnnotations(GraphicsObject, Annotations, 1.0F)
	End Sub

	Public Shared Sub DrawAnnotations(ByVal GraphicsObject As Graphics, ByVal Annotations As AnnotationCollection, ByVal InMatrix As System.Drawing.Drawing2D.Matrix)
		DrawAnnotations(GraphicsObject, Annotations, 1.0F)
	End Sub

	''' <summary>
	''' With no picture box, sticky notes take the branch that paints them directly onto the
	''' graphics.
	''' </summary>
	Public Shared Sub DrawAnnotations(ByVal GraphicsObject As Graphics, ByVal Annotations As AnnotationCollection, ByVal Factor As Single)
		DrawAnnotations(GraphicsObject, Annotations, Factor, Nothing)
	End Sub

  ''' <summary>
  ''' Draws each non-deleted annotation onto GraphicsObject, scaling positions and font sizes by
  ''' Factor. Sticky notes whose Tag is a RichTextBox become live controls on pictureBox. Text
  ''' annotations have their stored Position resized to the measured text, so drawing changes the
  ''' annotations.
  ''' </summary>
  Public Shared Sub DrawAnnotations(ByVal GraphicsObject As Graphics, ByVal Annotations As AnnotationCollection, ByVal Factor As Single, ByVal pictureBox As Windows.Forms.PictureBox)
    Dim ANNO_STAMP_BRUSH As Brush = Brushes.Black

    ' Controls are cleared first because each call re-adds the sticky-note text boxes. Without
    ' this they would pile up on repeated draws.
    If pictureBox IsNot Nothing Then pictureBox.Controls.Clear()

    ' Null entries are filtered out, and entries flagged for deletion are skipped below.
    For Each tmpAnno As Annotation In Annotations.Cast(Of Annotation).Where(Function(x) x IsNot Nothing)
      ' skip: delete
      If tmpAnno.SyncFlag = ObjectSyncFlag.Delete Then
      Else
        Dim rctPosition As Rectangle

        ' stretch the position by input factor
        If Factor = -999 Then
          rctPosition = New Rectangle(tmpAnno.Position.Left, tmpAnno.Position.Top, tmpAnno.Position.Width, tmpAnno.Position.Height)
        Else
          rctPosition = New Rectangle(CInt(tmpAnno.Position.Left * Factor), CInt(tmpAnno.Position.Top * Factor), CInt(tmpAnno.Position.Width * Factor), CInt(tmpAnno.Position.Height * Factor))
        End If

        Select Case tmpAnno.Type
          Case FBEnumerations.AnnoType.Ellipse
            GraphicsObject.DrawEllipse(tmpAnno.GetPen(), rctPosition)
          Case FBEnumerations.AnnoType.Freehand
            If tmpAnno.BinaryData IsNot Nothing Then
              ' Get array of points
              Dim pathTmp As System.Drawing.Drawing2D.GraphicsPath = tmpAnno.GetGraphicsPath()

              If pathTmp IsNot Nothing Then
                Dim newPath As New System.Drawing.Drawing2D.GraphicsPath()

                Dim tmpFactor As Double
                If Factor = -999 Then tmpFactor = 1 Else tmpFactor = Factor

                newPath.StartFigure()
                ' Joins each consecutive pair of scaled path points with a line. A path with fewer
                ' than two points adds no segments.
                For i As Long = 0 To (pathTmp.PathPoints.Length - 2)
                  ' Add back to the new path
                  newPath.AddLine(CType((pathTmp.PathPoints(i).X * tmpFactor), Single), CType((pathTmp.PathPoints(i).Y * tmpFactor), Single), CType((pathTmp.PathPoints(i + 1).X * tmpFactor), Single), CType((pathTmp.PathPoints(i + 1).Y * tmpFactor), Single))
                Next

                ' Draw it
                GraphicsObject.DrawPath(tmpAnno.GetPen(), newPath)
              End If

            End If

          Case FBEnumerations.AnnoType.Highlight
            GraphicsObject.FillRectangle(tmpAnno.GetBrush(), rctPosition)

          Case FBEnumerations.AnnoType.Rectangle
            GraphicsObject.DrawRectangle(tmpAnno.GetPen(), rctPosition)

          Case FBEnumerations.AnnoType.Sticky
            If tmpAnno.Tag IsNot Nothing AndAlso pictureBox IsNot Nothing AndAlso TypeOf tmpAnno.Tag Is System.Windows.Forms.RichTextBox Then
              Dim richTextBox As System.Windows.Forms.RichTextBox = DirectCast(tmpAnno.Tag, System.Windows.Forms.RichTextBox)

              ' Insets the text box by 5 pixels on every side of the scaled note rectangle.
              richTextBox.Size = New Size(rctPosition.Size.Width - 10, rctPosition.Size.Height - 10)
              richTextBox.Location = New Point(rctPosition.Location.X + 5, rctPosition.Location.Y + 5)

              richTextBox.BackColor = Color.FromName(tmpAnno.FillColor.ToString)
              richTextBox.ForeColor = tmpAnno.Font.Color

              ' Font size is scaled by Factor, so a -999 Factor reaching this line yields a
              ' negative size.
              Dim currentFontSize = CType(tmpAnno.Font.Size * Factor, Single)
              Dim annoFont = New Font(tmpAnno.Font.Name, currentFontSize, tmpAnno.Font.Style, GraphicsUnit.Point)

              richTextBox.Font = annoFont
              If String.IsNullOrEmpty(tmpAnno.Text) AndAlso tmpAnno.Tag IsNot Nothing AndAlso Not String.IsNullOrEmpty(Convert.ToString(tmpAnno.Tag.Text)) Then
                ' for backwards compatibility
                richTextBox.Text = Convert.ToString(tmpAnno.Tag.Text)
              Else
                richTextBox.Text = tmpAnno.Text
              End If

              tmpAnno.Tag = richTextBox
              pictureBox.Controls.Add(richTextBox)
            Else
              GraphicsObject.FillRectangle(tmpAnno.GetBrush(), rctPosition)

              ' adjust the X Y
              Dim currentFontSize = CType(tmpAnno.Font.Size * Factor, Single)
              Dim annoFont = New Font(tmpAnno.Font.Name, currentFontSize, tmpAnno.Font.Style, GraphicsUnit.Point)

              Dim FPosition As New Rectangle(rctPosition.Location.X + 5, rctPosition.Location.Y + 5, rctPosition.Size.Width - 10, rctPosition.Size.Height - 10)

              ' Opacity is a percentage mapped to 0–255 alpha. For example, 50 gives 127.5, which
              ' Convert.ToInt32 rounds to 128.
              Dim alpha As Integer = Convert.ToInt32((255 * tmpAnno.Opacity) / 100)
              Dim compositesBrush As SolidBrush = New SolidBrush(Color.FromArgb(alpha, tmpAnno.Font.Color))
              GraphicsObject.DrawString(tmpAnno.Text, annoFont, compositesBrush, FPosition)
              compositesBrush.Dispose()
              annoFont.Dispose()
            End If
          Case FBEnumerations.AnnoType.Redaction
            GraphicsObject.FillRectangle(tmpAnno.GetBrush(), rctPosition)

          Case FBEnumerations.AnnoType.Stamp
            If tmpAnno.BinaryData IsNot Nothing Then
              Dim stampImage As Bitmap = tmpAnno.GetBITMAP()

              ' Make sure BMP is not setup with a Black background
              stampImage = tmpAnno.GetBITMAP()
              ' White pixels become transparent so the stamp does not cover the page with a white
              ' box.
              stampImage.MakeTransparent(Color.White)
              GraphicsObject.DrawImage(stampImage, rctPosition, 0, 0, stampImage.Width, stampImage.Height, GraphicsUnit.Pixel, tmpAnno.GetImageAttributes())
            End If
          Case FBEnumerations.AnnoType.Text

            ' In this branch the font size is converted from points to pixels at 96 per inch, so
            ' 12 points becomes 16 pixels.
            If Factor = -999 Then
              ' -999 means we skip the stretching or shrinking
              Dim annoFont = New Font(tmpAnno.Font.Name, CType(tmpAnno.Font.Size * 1.3333, Single), tmpAnno.Font.Style, GraphicsUnit.Pixel)

              Dim fontSizeTmp As New SizeF

              fontSizeTmp = GraphicsObject.MeasureString(tmpAnno.Text, annoFont)
              Dim rctFontSize = New Rectangle(tmpAnno.Position.Left, tmpAnno.Position.Top, CInt(fontSizeTmp.Width), CInt(fontSizeTmp.Height))
              tmpAnno.Position = rctFontSize

              GraphicsObject.DrawString(tmpAnno.Text, annoFont, tmpAnno.GetBrush, New System.Drawing.Point(tmpAnno.Position.Left, tmpAnno.Position.Top))
              annoFont.Dispose()

            Else

              Dim currentFontSize = CType(tmpAnno.Font.Size * Factor, Single)

              Dim annoFont = New Font(tmpAnno.Font.Name, currentFontSize, tmpAnno.Font.Style, GraphicsUnit.Point)

              Dim fontSizeTmp As New SizeF

              fontSizeTmp = GraphicsObject.MeasureString(tmpAnno.Text, annoFont)
              ' The measured size is divided by Factor so Position stays in unscaled coordinates.
              ' For example, text measured at 200×40 with Factor 2 is stored as 100×20.
              Dim rctFontSize = New Rectangle(tmpAnno.Position.Left, tmpAnno.Position.Top, CInt(fontSizeTmp.Width / Factor), CInt(fontSizeTmp.Height / Factor))
              tmpAnno.Position = rctFontSize

              GraphicsObject.DrawString(tmpAnno.Text, annoFont, tmpAnno.GetBrush, New System.Drawing.Point(CInt(tmpAnno.Position.Left * Factor), CInt(tmpAnno.Position.Top * Factor)))
              annoFont.Dispose()

            End If

        End Select

      End If
    Next
  End Sub

  ''' <summary>
  ''' Renders PageText line by line onto a blank bitmap the size of the overlay image and makes the
  ''' white background transparent. If the overlay has no image yet, a white page image is created
  ''' and stored in Overlay.BinaryData first.
  ''' </summary>
  Public Shared Function GetTextBitmap(ByVal Overlay As Overlay, ByVal PageText As String) As Bitmap
    If Overlay Is Nothing Then
      Return Nothing
    End If

    ' If no bitmap, make one
    If Overlay.BinaryData Is Nothing OrElse Overlay.BinaryData.Length = 0 Then
      ' Page dimensions are multiplied by 100. For example, 8.5 by 11 gives an 850 by 1100 pixel
      ' page.
      Dim tmpMap As New Bitmap(CType(Overlay.PageWidth * 100.0F, Int32), CType(Overlay.PageHeight * 100.0F, Int32))
      Dim grfx As Graphics = Graphics.FromImage(tmpMap)

      ' Clear the page to white
      grfx.Clear(Color.White)

      Dim s As New MemoryStream()
      tmpMap.Save(s, ImageFormat.Bmp)

      ' Set it back to the overlay
      Overlay.BinaryData = s.ToArray
      grfx.Dispose()
      tmpMap.Dispose()
    End If

    ' The overlay image is loaded only for its dimensions. Text is drawn on a fresh white bitmap
    ' of the same size.
    Dim tmpOverlayBMP As Bitmap = Overlay.GetBITMAP("")

    Dim font As System.Drawing.Font = Nothing

    Select Case Overlay.FontStyle.ToUpper
      Case "REGULAR"
        font = New System.Drawing.Font(Overlay.FontName, CType(Overlay.FontSize, Single), FontStyle.Regular)
      Case "BOLD"
        font = New System.Drawing.Font(Overlay.FontName, CType(Overlay.FontSize, Single), FontStyle.Bold)
      Case "ITALIC"
        font = New System.Drawing.Font(Overlay.FontName, CType(Overlay.FontSize, Single), FontStyle.Italic)
      Case Else
        font = New System.Drawing.Font(Overlay.FontName, CType(Overlay.FontSize, Single), FontStyle.Regular)
    End Select

    If font Is Nothing Then
      font = New System.Drawing.Font("Courier New", CType(Overlay.FontSize, Single), FontStyle.Regular)
    End If

    Dim brush As New SolidBrush(Color.Black)
    Dim bmpOverlaysTmp As New Bitmap(tmpOverlayBMP.Width, tmpOverlayBMP.Height)
    tmpOverlayBMP.Dispose()
    Dim g As Graphics = Graphics.FromImage(bmpOverlaysTmp)
    g.Clear(Color.White)

    Dim sizeTmp As New SizeF

    ' The height of a sample string sets the line spacing used for every line below.
    sizeTmp = g.MeasureString("ABC", font)

    Try
      ' Kerning
      SetTextCharacterExtra(CType(g.GetHdc(), Int32), Overlay.kerning)
      g.ReleaseHdc()
    Catch
    End Try

    ' A CRLF pair or a lone CR each end a line. A lone LF is not a separator.
    Dim fxnStrings() As String = PageText.Split(New String() {vbCrLf, vbCr}, StringSplitOptions.None)

    For i As Integer = 0 To fxnStrings.Length - 1
      ' Offsets are multiplied by the bitmap resolution. Each line moves down by the sample height
      ' plus Leading. For example, OffsetTop 1 at 96 DPI, height 15 and Leading 2 puts line index
      ' 2 at y = 96 + 2×17 = 130.
      Dim pntString As New Point(CType(Overlay.OffsetLeft * bmpOverlaysTmp.HorizontalResolution, Int32), CType((Overlay.OffsetTop * bmpOverlaysTmp.VerticalResolution) + (i * (sizeTmp.Height + Overlay.Leading)), Int32))

      ' A non-zero Mode draws through TextRenderer with anti-aliasing. Zero draws with GDI+
      ' DrawString and the black brush.
      If Overlay.Mode <> 0 Then
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        TextRenderer.DrawText(g, fxnStrings(i), font, pntString, Color.Black, Color.Transparent)
      Else
        g.DrawString(fxnStrings(i), font, brush, pntString)
      End If
    Next

    ' Only the drawn text remains opaque once white becomes transparent.
    bmpOverlaysTmp.MakeTransparent(Color.White)

    brush.Dispose()
    font.Dispose()
    g.Dispose()

    Return bmpOverlaysTmp
  End Function

  ''' <summary>
  ''' Copies the SnippetRect region of inBitMap, in pixels, into a new bitmap of the rectangle's
  ''' size with the region placed at its origin.
  ''' </summary>
  Public Shared Function GetSnippetBMP(ByVal inBitMap As Bitmap, ByVal SnippetRect As Rectangle) As Bitmap
    Dim bmReturn As Bitmap
    Dim gGraphics As Graphics

    bmReturn = New Bitmap(SnippetRect.Width, SnippetRect.Height)
    gGraphics = Graphics.FromImage(bmReturn)
    gGraphics.DrawImage(inBitMap, 0, 0, SnippetRect, GraphicsUnit.Pixel)
    gGraphics.Dispose()

    Return bmReturn
  End Function

End Class
