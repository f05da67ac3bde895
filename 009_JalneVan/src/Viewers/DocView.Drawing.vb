' Renders a document page and its annotations inside PictureBox1 and handles the interactive
' pieces around them: word hit-testing, annotation creation, sticky-note editors, rotation, and a
' drag handle for resizing. Painting drives each repaint. PaintImage draws the selected frame of
' m_OrigBitmap scaled to the box, plus any annotation being created, and then PaintItems draws
' stored annotations and the text overlay; word highlights, full-text hits and the selection frame
' are layered on top. Annotation and word positions are held in image pixels and multiplied by the
' box-to-image width ratio when drawn, and resize drags divide back by it. Word pages are compared
' zero-based and annotation pages one-based against m_CurrentPage, and NewAnnotation must precede
' the parameterless AddAnnotation overloads, which commit m_CurrentAnno using the capture
' rectangle.
Imports JalneVan.FBEnumerations
Imports JalneVan.Utils.FBImaging
Imports JalneVan.Viewers
Imports JalneVan.Imaging
Imports JalneVan.Viewers.FB.Image
Imports System.IO
Imports JalneVan.Storage
Imports JalneVan.Framework.Diagnostics
Imports JalneVan.Utils
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Configuration
Imports JalneVan.Core.Security
Imports JalneVan.Framework.Data

Namespace Viewers
    Partial Public Class DocView
        Inherits System.Windows.Forms.UserControl
        Implements Interfaces.iDocView

#Region " Private methods "

        ''' <summary>
        ''' Returns every word on the current page whose box, scaled from image pixels to display
        ''' pixels, overlaps R at all, including words that only touch its edge. Word pages are
        ''' zero-based, hence the comparison with m_CurrentPage - 1. Example: a box 500 wide over an
        ''' image 1000 wide gives Factor 0.5, so a word at Left 200, Width 100 spans 100 to 150 on
        ''' screen and is returned for R with X 120, Width 10.
        ''' </summary>
        Private Function FindWords(ByVal R As Rectangle) As IList(Of Word)
            Dim retWords As List(Of Word) = New List(Of Word)
            ' The single horizontal factor is also applied to vertical coordinates.
            Dim Factor As Single = CType(PictureBox1.Width / PictureBox1.Image.Width, Single)
            For Each w As Word In m_Document.Words
                If w.Page = m_CurrentPage - 1 Then
                    Dim Left As Integer = CInt(w.Left * Factor)
                    Dim Right As Integer = CInt((w.Left + w.Width) * Factor)
                    Dim Top As Integer = CInt(w.Top * Factor)
                    Dim Bottom As Integer = CInt((w.Top + w.Height) * Factor)
                    ' Two-sided overlap test: R must start before the word ends here, and end
                    ' after the word starts in the inner check.
                    If R.X <= Right AndAlso R.Y <= Bottom Then

                        If R.X + R.Width >= Left AndAlso R.Y + R.Height >= Top Then
                            retWords.Add(w)
                        End If
                    End If
                End If
            Next
            Return retWords
        End Function

        ''' <summary>
        ''' Draws the current page, then a live preview of the annotation being created, then the
        ''' stored annotations.
        ''' </summary>
        Private Sub PaintImage(ByVal g As System.Drawing.Graphics, ByVal Factor As Single)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            ' Multi-page images keep each page as a frame along the first frame dimension. The
            ' frame for the one-based m_CurrentPage is made active before drawing, and a page past
            ' the frame count leaves the previously active frame in place.
            Dim Dim1 As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(m_OrigBitmap.FrameDimensionsList(0))
            If m_CurrentPage <= m_OrigBitmap.GetFrameCount(Dim1) Then
                m_OrigBitmap.SelectActiveFrame(Dim1, m_CurrentPage - 1)
            End If
            ' The bitmap is stretched to the full box size, so the vertical scale on screen comes
            ' from the box height here rather than from Factor.
            g.DrawImage(m_OrigBitmap, 0, 0, PictureBox1.Width, PictureBox1.Height)
            ' The preview appears only while a capture is active in AnnotationAdd mode with
            ' m_CurrentAnno set, and the shapes use m_captureR directly in box pixels, unscaled by
            ' Factor.
            If (Not m_CurrentAnno Is Nothing AndAlso m_ViewMode = ViewModeEnum.AnnotationAdd) And m_capture Then
                Dim rect As New Rectangle(m_captureR.Left, m_captureR.Top, m_captureR.Width, m_captureR.Height)
                Select Case m_CurrentAnno.Type
                    Case AnnoType.Rectangle
                        g.DrawRectangle(Pens.Black, rect)
                    Case AnnoType.Ellipse
                        g.DrawEllipse(Pens.Black, rect)
                    Case AnnoType.Highlight
                        g.FillRectangle(m_CurrentAnno.GetBrush, rect)
                    Case AnnoType.Freehand
                        Try
                            Dim lcolor As Color = Color.Black
                            ' The freehand preview uses a fixed opaque black 3-pixel pen over the
                            ' path collected in mousePath, and drawing errors are swallowed so
                            ' they do not abort the paint.
                            Dim pen As New Pen(Color.FromArgb(255, lcolor), 3)
                            g.DrawPath(pen, mousePath)
                            pen.Dispose()
                        Catch
                        End Try
                    Case AnnoType.Redaction
                        g.FillRectangle(m_CurrentAnno.GetBrush, rect)
                    Case AnnoType.Stamp
                        ' Stamps without BinaryData show no preview.
                        If Not m_CurrentAnno.BinaryData Is Nothing Then
                            g.DrawImage(m_CurrentAnno.GetBITMAP, rect)
                        End If
                    Case AnnoType.Text
                        Try
                            ' The font size is multiplied by Factor so the preview text grows and
                            ' shrinks with zoom.
                            Dim f As Font = New Font(m_CurrentAnno.Font.Name, m_CurrentAnno.Font.Size * Factor, CType(m_CurrentAnno.Font.Style, FontStyle), GraphicsUnit.Point)
                            Dim s As SizeF = SizeF.Empty
                            Dim txt As Rectangle = rect
                            s = g.MeasureString(m_CurrentAnno.Text, f)
                            txt.Width = s.Width
                            txt.Height = s.Height
                            ' The measured text box becomes the annotation's Position, so on each
                            ' preview repaint Position follows the text size rather than the
                            ' dragged rectangle's size.
                            m_CurrentAnno.Position = txt
                            g.DrawString(m_CurrentAnno.Text, f, m_CurrentAnno.GetBrush, New Point(txt.Left, txt.Top))
                            f.Dispose()
                        Catch ex As Exception
                        End Try
                End Select
            End If
            ' m_StickyEditing is True while a sticky note's RichTextBox has focus, and stored
            ' annotations are not redrawn during that time.
            If Not m_StickyEditing Then
                PaintItems(g, Factor, m_CurrentPage, m_ShowAnno)
            End If
        End Sub

        ''' <summary>
        ''' Paint handler for PictureBox1. Layers are drawn in order: page and annotations, green
        ''' word highlights, yellow full-text hits, the red frame around the current annotation, and
        ''' finally FB_ImagePaint so subscribers draw on top. Exceptions are logged rather than
        ''' rethrown, so a failed paint can leave the box partly drawn.
        ''' </summary>
        Private Sub Painting(ByVal sender As Object, ByVal pe As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
            Try
                ' Factor below reads PictureBox1.Image.Width, so nothing is drawn until an image
                ' exists.
                If PictureBox1.Image Is Nothing Then
                    Exit Sub
                End If
                Dim Factor As Single = CType(PictureBox1.Width / PictureBox1.Image.Width, Single)
                'Paint IMAGE
                PaintImage(pe.Graphics, Factor)
                'Paint any highlighted words
                If m_HighlightWords Then
                    ' Words in m_CurrentWords are in image pixels. Each is scaled by Factor and
                    ' filled with green at alpha 150 of 255, so the page stays visible beneath.
                    For Each w As Word In m_CurrentWords
                        Try
                            Dim r As New Rectangle(w.Left * Factor, w.Top * Factor, w.Width * Factor, w.Height * Factor)
                            Dim sb As New SolidBrush(Color.FromArgb(150, Color.Green))
                            pe.Graphics.FillRectangle(sb, r)
                            sb.Dispose()
                        Catch ex As Exception
                        End Try
                    Next
                End If
                'Paint any indexed words
                Dim bDiff As Boolean = False
                If Not m_Document Is Nothing Then
                    If FullTextTerms <> String.Empty Then
                        ' For full-text hits, every word of every page is compared, trimmed and
                        ' case-insensitively, with each non-blank entry of FullTextWords. Only
                        ' words on the current page, zero-based as i = m_CurrentPage - 1, are
                        ' painted.
                        For i As Long = 0 To m_Document.Pages - 1
                            For Each w As Word In m_Document.Words

                                For Each s As String In FullTextWords
                                    If Not String.IsNullOrEmpty(s.Trim) AndAlso w.buv.ToUpper.Trim = s.ToUpper.Trim Then
                                        Try
                                            If w.Page = i AndAlso i = m_CurrentPage - 1 Then
                                                bDiff = True
                                                ' Thumbnails are indexed by zero-based page. When
                                                ' thumbnails exist, hits are painted only for
                                                ' selected pages; with no thumbnails, every hit on
                                                ' the current page is painted.
                                                If lstThumbs.Items.Count > 0 Then
                                                    If Not lstThumbs.Items(Convert.ToInt32(i)).Selected() Then
                                                        bDiff = False
                                                    End If
                                                End If
                                            End If
                                            ' bDiff is reset after each fill so the next term or
                                            ' word starts unmarked.
                                            If bDiff Then
                                                Dim r As New Rectangle(w.Left * Factor, w.Top * Factor, w.Width * Factor, w.Height * Factor)
                                                Dim sb As New SolidBrush(Color.FromArgb(150, Color.Yellow))
                                                pe.Graphics.FillRectangle(sb, r)
                                                sb.Dispose()
                                                bDiff = False
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Next
                            Next

                        Next
                    End If
                End If
                If Not m_CurrentAnno Is Nothing Then
                    ' The frame is widened by one display pixel on each side (-1 on position, +2
                    ' on size) so it sits just outside the annotation's scaled box.
                    pe.Graphics.DrawRectangle(Pens.Red, CType(m_CurrentAnno.Position.Left * Factor - 1, Single), CType(m_CurrentAnno.Position.Top * Factor - 1, Single), CType(m_CurrentAnno.Position.Width * Factor + 2, Single), CType(m_CurrentAnno.Position.Height * Factor + 2, Single))
                End If
                RaiseEvent FB_ImagePaint(sender, pe)
            Catch ex As System.Exception
                ' Paint failures are logged under the Document_Load_Error code together with the
                ' stack trace.
                FBBusiness.LogException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, ex.StackTrace, String.Empty)
                LogPoint_Int(ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Screen drawing: neither burn-in nor print filtering applies.
        ''' </summary>
        Private Sub PaintItems(ByVal graphicsObj As System.Drawing.Graphics, ByVal factor As Single, ByVal pageNumber As Integer, ByVal showAnno As Boolean)
            PaintItems(graphicsObj, factor, pageNumber, showAnno, False, False)
        End Sub

        ''' <summary>
        ''' Collects the annotations for pageNumber, where 0 selects every page, and draws them
        ''' between FB_Before_DrawAnnotations and FB_After_DrawAnnotations, so both events receive
        ''' the same collection. burnIn and printAnno choose a filtered set, and burnIn takes
        ''' precedence when both are True.
        ''' </summary>
        Private Sub PaintItems(ByVal graphicsObj As System.Drawing.Graphics, ByVal factor As Single, ByVal pageNumber As Integer, ByVal showAnno As Boolean, ByVal burnIn As Boolean, ByVal printAnno As Boolean)
            'Draws the page annotations and the text bitmap
            Dim MyPageAnnotations As AnnotationCollection
            If m_Document Is Nothing Then
                Exit Sub
            End If
            If showAnno Then
                MyPageAnnotations = New AnnotationCollection
                For Each anno As Annotation In m_Document.Annotations
                    If pageNumber = 0 OrElse anno.Page = pageNumber Then
                        ' Sticky notes that have no editor yet get their RichTextBox on first
                        ' paint, since the editor is kept in Tag.
                        If anno.Type = AnnoType.Sticky AndAlso anno.Tag Is Nothing Then
                            LoadStickyAnnotation(anno)
                        End If
                        MyPageAnnotations.Add(anno, False)
                    End If
                Next
                RaiseEvent FB_Before_DrawAnnotations(graphicsObj, MyPageAnnotations, factor)

                If burnIn Then
                    Dim BurnInAnnotations As AnnotationCollection = New AnnotationCollection
                    ' With BurnInAll False and an annotation selected, only that annotation is
                    ' burned in. Otherwise every annotation that passes
                    ' IsEditAndDeleteAllowedOnThisAnnotation is burned in, except sticky notes.
                    If BurnInAll = False AndAlso CurrentAnnotation IsNot Nothing Then
                        BurnInAnnotations.Add(CurrentAnnotation, False)
                        FBImaging.DrawAnnotations(graphicsObj, BurnInAnnotations, factor)
                    Else
                        For Each anno As Annotation In MyPageAnnotations
                            If IsEditAndDeleteAllowedOnThisAnnotation(anno) AndAlso anno.Type <> AnnoType.Sticky Then
                                BurnInAnnotations.Add(anno)
                            End If
                        Next
                        FBImaging.DrawAnnotations(graphicsObj, BurnInAnnotations, factor)
                    End If
                ElseIf printAnno Then
                    Dim PrintInAnnotations As AnnotationCollection = New AnnotationCollection
                    ' Printing follows the same choice as burn-in, but sticky notes are kept in
                    ' the all-annotations case.
                    If BurnInAll = False AndAlso CurrentAnnotation IsNot Nothing Then
                        PrintInAnnotations.Add(CurrentAnnotation, False)
                        FBImaging.DrawAnnotations(graphicsObj, PrintInAnnotations, factor)
                    Else
                        For Each anno As Annotation In MyPageAnnotations
                            If IsEditAndDeleteAllowedOnThisAnnotation(anno) Then
                                PrintInAnnotations.Add(anno)
                            End If
                        Next
                        FBImaging.DrawAnnotations(graphicsObj, PrintInAnnotations, factor)
                    End If
                Else
                    ' On-screen drawing passes PictureBox1 to DrawAnnotations as well as the
                    ' graphics object; the burn-in and print paths do not.
                    FBImaging.DrawAnnotations(graphicsObj, MyPageAnnotations, factor, PictureBox1)
                End If
                RaiseEvent FB_After_DrawAnnotations(graphicsObj, MyPageAnnotations, factor)


            Else
                ' With annotations hidden, all child controls of PictureBox1 are removed.
                Me.PictureBox1.Controls.Clear()
            End If
            'Paint Text Bitmap
            If Not m_TextBitmap Is Nothing Then
                ' The text overlay is drawn from the origin, scaled by factor in both directions.
                Dim bmpR As New Rectangle(0, 0, m_TextBitmap.Width * factor, m_TextBitmap.Height * factor)
                graphicsObj.DrawImage(m_TextBitmap, bmpR)
            End If
        End Sub

        ''' <summary>
        ''' Maps an annotation rectangle to where it lands after the page image is rotated by angle
        ''' degrees, using the already rotated PictureBox1.Image size. Only the first path point,
        ''' which comes from the rectangle's original top-left corner, is read back after
        ''' transformation, and width and height swap for quarter turns. Any angle other than 90,
        ''' 180 or 270 returns rect unchanged.
        ''' </summary>
        Private Function TransFormDrawing(rect As Rectangle, angle As Single) As Rectangle
            Dim sourcePath As New System.Drawing.Drawing2D.GraphicsPath()
            sourcePath.AddRectangle(New Rectangle(rect.X, rect.Y, rect.Width, rect.Height))
            Dim myMatrix As New System.Drawing.Drawing2D.Matrix()
            Dim pts() As PointF
            Select Case angle
                Case 90
                    myMatrix.Rotate(90, System.Drawing.Drawing2D.MatrixOrder.Append)
                    ' A 90-degree turn about the origin makes x negative, and the shift by image
                    ' width minus rect height moves it back onto the page. Example: with an image
                    ' 1000 wide and a rect at (100, 50) sized 200x80, the turn sends (100, 50) to
                    ' (-50, 100), and the shift of 920 gives (870, 100) with size 80x200.
                    myMatrix.Translate(PictureBox1.Image.Width - rect.Height, 0, System.Drawing.Drawing2D.MatrixOrder.Append)
                    pts = sourcePath.PathPoints
                    myMatrix.TransformPoints(pts)
                    rect = New Rectangle(pts(0).X, pts(0).Y, rect.Height, rect.Width)
                Case 180
                    myMatrix.Rotate(180, System.Drawing.Drawing2D.MatrixOrder.Append)
                    ' A half turn negates both coordinates, and the shift by image size minus rect
                    ' size brings the corner back inside the page.
                    myMatrix.Translate(PictureBox1.Image.Width - rect.Width, PictureBox1.Image.Height - rect.Height, System.Drawing.Drawing2D.MatrixOrder.Append)
                    pts = sourcePath.PathPoints
                    myMatrix.TransformPoints(pts)
                    rect = New Rectangle(pts(0).X, pts(0).Y, rect.Width, rect.Height)
                Case 270
                    ' 270 degrees is built in two passes. Each pass appends a shift and a
                    ' 90-degree turn to the same matrix and transforms the untouched source path
                    ' points again, swapping width and height, so the result keeps the input's
                    ' width and height order. The second shift uses rect.Height, which by then
                    ' holds the input width.
                    For a As Int32 = 0 To 2
                        Select Case a
                            Case 0
                                myMatrix.Translate(PictureBox1.Image.Width - rect.Height, 0, System.Drawing.Drawing2D.MatrixOrder.Append)
                                myMatrix.Rotate(90, System.Drawing.Drawing2D.MatrixOrder.Append)
                                pts = sourcePath.PathPoints
                                myMatrix.TransformPoints(pts)
                                rect = New Rectangle(pts(0).X, pts(0).Y, rect.Height, rect.Width)
                            Case 1
                                myMatrix.Translate(PictureBox1.Image.Width - rect.Height, 0, System.Drawing.Drawing2D.MatrixOrder.Append)
                                myMatrix.Rotate(90, System.Drawing.Drawing2D.MatrixOrder.Append)
                                pts = sourcePath.PathPoints
                                myMatrix.TransformPoints(pts)
                                rect = New Rectangle(pts(0).X, pts(0).Y, rect.Height, rect.Width)
                        End Select
                    Next
            End Select
            sourcePath.Dispose()
            myMatrix.Dispose()
            Return rect
        End Function

        ''' <summary>
        ''' Moves every annotation on the current page to match a page rotation of rotate degrees,
        ''' or the flip code 1 used by RotateFlip. Rectangles move through TransFormDrawing except
        ''' for text annotations, whose Position stays as is. Stamp bitmaps are turned like the
        ''' page, and freehand paths are transformed in place.
        ''' </summary>
        Private Sub TransFormAnnotation(rotate As Integer)
            Dim nR As Rectangle
            Dim myBitmap As Drawing.Bitmap = Nothing
            For Each anno As Annotation In m_Document.Annotations
                ' Annotation pages are compared one-based with m_CurrentPage, unlike word pages.
                If anno.Page = m_CurrentPage Then
                    nR = New Rectangle(anno.Position.Left, anno.Position.Top, anno.Position.Width, anno.Position.Height)
                    If anno.Type <> AnnoType.Text Then
                        anno.Position = TransFormDrawing(nR, rotate)

                    End If
                    If anno.Type = AnnoType.Stamp Then
                        ' The bitmap is turned with the same RotateFlipType that RotateFlip
                        ' applies to the page, then written back through SetBITMAP.
                        myBitmap = anno.GetBITMAP

                        Select Case rotate
                            Case 1
                                myBitmap.RotateFlip(RotateFlipType.Rotate180FlipX)
                            Case 90
                                myBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                            Case 180
                                myBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                            Case 270
                                myBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        End Select
                        anno.SetBITMAP(myBitmap)
                    ElseIf anno.Type = AnnoType.Freehand Then
                        Dim myMatrix As New System.Drawing.Drawing2D.Matrix()
                        myMatrix.Rotate(rotate, Drawing.Drawing2D.MatrixOrder.Append)
                        ' Freehand paths rotate about the origin and then shift by the
                        ' rotated image size, so they stay on the page.
                        Select Case rotate
                            Case 180
                                myMatrix.Translate(PictureBox1.Image.Width, PictureBox1.Image.Height, Drawing.Drawing2D.MatrixOrder.Append)
                            Case 270
                                myMatrix.Translate(0, PictureBox1.Image.Height, Drawing.Drawing2D.MatrixOrder.Append)
                            Case Else
                                myMatrix.Translate(PictureBox1.Image.Width, 0, Drawing.Drawing2D.MatrixOrder.Append)
                        End Select
                        ' The path is read, transformed and stored back, and annotations without a
                        ' path are left alone.
                        Dim gPath As Drawing.Drawing2D.GraphicsPath = anno.GetGraphicsPath
                        If Not gPath Is Nothing Then
                            gPath.Transform(myMatrix)
                            anno.SetGraphicsPath(gPath)
                        End If
                    End If
                End If
            Next
            Try
                ' Disposes the bitmap from the last stamp handled. When the page had no stamp,
                ' myBitmap is Nothing and the Catch absorbs the resulting exception.
                myBitmap.Dispose()
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Draws a dashed yellow rubber-band frame between two points given in PictureBox1
        ''' coordinates. ControlPaint.DrawReversibleFrame works in screen coordinates and inverts
        ''' the pixels under it, so a frame is erased by drawing the same rectangle again.
        ''' </summary>
        Private Sub DrawReversibleRectangle(ByVal p1 As Point, ByVal p2 As Point)
            Dim rc As Rectangle
            Try
                ' Convert the points to screen coordinates.
                p1 = PictureBox1.PointToScreen(p1)
                p2 = PictureBox1.PointToScreen(p2)
                ' Normalize the rectangle.
                If p1.X < p2.X Then
                    rc.X = p1.X
                    rc.Width = p2.X - p1.X
                Else
                    rc.X = p2.X
                    rc.Width = p1.X - p2.X
                End If
                ' Together with the X branch above, this normalizing allows drags in any
                ' direction. Example: p1 (50, 40) and p2 (10, 60) give X 10, Width 40, Y 40,
                ' Height 20.
                If p1.Y < p2.Y Then
                    rc.Y = p1.Y
                    rc.Height = p2.Y - p1.Y
                Else
                    rc.Y = p2.Y
                    rc.Height = p1.Y - p2.Y
                End If
                ' Draw the reversible frame.
                ControlPaint.DrawReversibleFrame(rc, Color.Yellow, FrameStyle.Dashed)
            Catch ex As Exception
                ' Errors go to FBFunctions.HandleError rather than propagating to the caller.
                FBFunctions.HandleError("Error in drawing reversible rectangle", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Applies a rotation or flip to both the displayed image and m_OrigBitmap, which
        ''' PaintImage draws from, so the two stay aligned. It then moves the current page's
        ''' annotations to match and re-zooms to the new width. degrees is 0, 90, 180 or 270, or 1,
        ''' which flips the page top to bottom (Rotate180FlipX). Other values change neither image
        ''' but still reach TransFormAnnotation.
        ''' </summary>
        Private Sub RotateFlip(ByVal degrees As Integer)
            ' m_Rotate records the last value requested, including 0 and the flip code.
            m_Rotate = degrees
            Select Case degrees
                Case 0
                    PictureBox1.Image.RotateFlip(RotateFlipType.RotateNoneFlipNone)
                    m_OrigBitmap.RotateFlip(RotateFlipType.RotateNoneFlipNone)

                Case 1
                    PictureBox1.Image.RotateFlip(RotateFlipType.Rotate180FlipX)
                    m_OrigBitmap.RotateFlip(RotateFlipType.Rotate180FlipX)

                Case 90
                    PictureBox1.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    m_OrigBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)

                Case 180
                    PictureBox1.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    m_OrigBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)

                Case 270
                    PictureBox1.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    m_OrigBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)

            End Select

            TransFormAnnotation(degrees)
            ZoomToWidth()

        End Sub
#End Region

#Region " Public methods "

        Public Sub NewAnnotation(ByVal AnnoType As AnnoType) Implements Interfaces.iDocView.NewAnnotation
            NewAnnotation(AnnoType, Nothing)
        End Sub

        ''' <summary>
        ''' Puts the view into AnnotationAdd mode and creates m_CurrentAnno with per-type defaults.
        ''' Nothing is added to the document until AddAnnotation is called, and PaintImage previews
        ''' the annotation during a capture. Text gets Arial 24 and placeholder text, redaction a
        ''' white color, highlight yellow at opacity 50, and sticky notes their RichTextBox editor;
        ''' other types stay black.
        ''' </summary>
        Public Sub NewAnnotation(ByVal AnnoType As AnnoType, ByVal BinaryData() As Byte) Implements Interfaces.iDocView.NewAnnotation
            SetViewMode(ViewModeEnum.AnnotationAdd)
            m_CurrentAnno = New Annotation
            m_CurrentAnno.Type = AnnoType
            m_CurrentAnno.Color = AnnoColor.Black
            m_CurrentAnno.BinaryData = BinaryData
            m_ViewMode = ViewModeEnum.AnnotationAdd

            Select Case AnnoType
                Case AnnoType.Stamp
                Case AnnoType.Text
                    m_CurrentAnno.Font = New Annotation.FBFontType("Arial", 24, AnnoFontStyle.Regular)
                    m_CurrentAnno.Text = My.Resources.Resources.Doc_View_String16
                Case AnnoType.Sticky
                    LoadStickyAnnotation(m_CurrentAnno)
                Case AnnoType.Redaction
                    m_CurrentAnno.Color = AnnoColor.White
                Case AnnoType.Highlight
                    m_CurrentAnno.Color = AnnoColor.Yellow
                    m_CurrentAnno.Opacity = 50
                Case AnnoType.Freehand
            End Select
        End Sub

        ''' <summary>
        ''' Creates the RichTextBox editor for a sticky note and keeps it in Anno.Tag, which
        ''' PaintItems checks so that no second editor is created. An AnnotationID of 0 marks an
        ''' unsaved note, which gets the defaults of yellow fill and Arial 48. The back color comes
        ''' from the fill color enum's name through Color.FromName, so the enum names must match
        ''' known color names. The focus handlers toggle m_StickyEditing.
        ''' </summary>
        Private Sub LoadStickyAnnotation(ByVal Anno As Annotation)
            'Sticky note stuff set up here
            If Anno.AnnotationID = 0 Then
                Anno.FillColor = AnnoColor.Yellow
                Anno.Font = New Annotation.FBFontType("Arial", 48, AnnoFontStyle.Regular)
            End If
            Dim NewRTB As RichTextBox = New RichTextBox()
            NewRTB.BorderStyle = 0
            NewRTB.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            If Not Anno Is Nothing Then
                NewRTB.BackColor = System.Drawing.Color.FromName(Anno.FillColor.ToString)
                NewRTB.ForeColor = Anno.Font.Color
            End If
            Anno.Tag = NewRTB
            AddHandler NewRTB.GotFocus, AddressOf OnStickyActivated
            AddHandler NewRTB.LostFocus, AddressOf OnStickDeactivated
        End Sub

        Private Sub OnStickyActivated(ByVal sender As System.Object, ByVal e As System.EventArgs)

            m_StickyEditing = True
        End Sub

        ''' <summary>
        ''' When a sticky editor loses focus, its text and back color are copied to m_CurrentAnno,
        ''' and painting of stored annotations resumes.
        ''' </summary>
        Private Sub OnStickDeactivated(ByVal sender As System.Object, ByVal e As System.EventArgs)
            m_StickyEditing = False
            'Update with new Text info
            Dim BTN As RichTextBox = CType(sender, RichTextBox)
            If Not BTN Is Nothing AndAlso Not m_CurrentAnno Is Nothing Then
                ' For an unsaved note (AnnotationID 0), the text is cleared instead of copied from
                ' the editor.
                If m_CurrentAnno.AnnotationID = 0 Then
                    m_CurrentAnno.Text = String.Empty
                Else
                    m_CurrentAnno.Text = BTN.Text
                End If

                ' The fill color is recovered by parsing the editor's color name back into the
                ' enum, the reverse of what LoadStickyAnnotation does.
                System.Enum.TryParse(BTN.BackColor.Name, m_CurrentAnno.FillColor)
                BTN.ForeColor = m_CurrentAnno.Font.Color
            End If
        End Sub

        Public Function AddAnnotation() As Annotation Implements Interfaces.iDocView.AddAnnotation
            Return AddAnnotation(CType(Nothing, Byte()))
        End Function

        ''' <summary>
        ''' Commits the annotation started by NewAnnotation, so m_CurrentAnno must already be set.
        ''' Its Position comes from the capture rectangle m_captureR and its Page from
        ''' m_CurrentPage. Text annotations get the placeholder text and a rendered image, and
        ''' freehand ones take the collected mousePath.
        ''' </summary>
        Public Function AddAnnotation(ByVal binaryData As Byte()) As Annotation Implements Interfaces.iDocView.AddAnnotation
            m_CurrentAnno.Position = m_captureR
            m_CurrentAnno.Page = m_CurrentPage
            m_CurrentAnno.BinaryData = binaryData
            Select Case m_CurrentAnno.Type
                Case AnnoType.Stamp
                Case AnnoType.Text
                    m_CurrentAnno.Text = My.Resources.Resources.Doc_View_String16
                    m_CurrentAnno.SetTextImage()
                Case AnnoType.Freehand
                    m_CurrentAnno.SetGraphicsPath(mousePath)
                    ' mousePath is replaced rather than cleared because the annotation now holds
                    ' the old path object. The next freehand drawing starts on an empty path.
                    mousePath = New Drawing.Drawing2D.GraphicsPath
            End Select

            m_Document.Annotations.Add(m_CurrentAnno)
            Return m_CurrentAnno
        End Function

        Public Function AddAnnotation(ByVal annoType As AnnoType) As Annotation Implements Interfaces.iDocView.AddAnnotation
            Return AddAnnotation(annoType, Nothing)
        End Function

        Public Function AddAnnotation(ByVal annoType As AnnoType, ByVal binaryData As Byte()) As Annotation Implements Interfaces.iDocView.AddAnnotation
            ' Without a position, the annotation is placed at the page origin in a 200 by 200 box.
            Return AddAnnotation(annoType, binaryData, New Rectangle(0, 0, 200, 200))
        End Function

        ''' <summary>
        ''' Creates and adds an annotation programmatically, without entering AnnotationAdd mode,
        ''' then repaints and shows the resize handle, since the annotation becomes m_CurrentAnno.
        ''' Only the stamp and text types get content here.
        ''' </summary>
        Public Function AddAnnotation(ByVal annoType As AnnoType, ByVal binaryData As Byte(), ByVal inPosition As Rectangle) As Annotation Implements Interfaces.iDocView.AddAnnotation
            m_CurrentAnno = New Annotation
            m_CurrentAnno.Type = annoType
            m_CurrentAnno.Page = m_CurrentPage
            m_CurrentAnno.Position = inPosition
            Select Case annoType
                Case AnnoType.Stamp
                    ' If storing the stamp data throws, a message is shown and Nothing is returned
                    ' before the annotation is added to the document, while m_CurrentAnno still
                    ' refers to the discarded annotation.
                    Try
                        m_CurrentAnno.BinaryData = binaryData
                    Catch ex As Exception
                        MessageBox.Show(My.Resources.Resources.Doc_View_String17, My.Resources.Resources.Doc_View_String18, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Return Nothing
                    End Try
                Case AnnoType.Text
                    m_CurrentAnno.Text = My.Resources.Resources.Doc_View_String16
            End Select

            m_Document.Annotations.Add(m_CurrentAnno)
            Repaint()
            DrawResizer()
            Return m_CurrentAnno
        End Function

#End Region

#Region " Picture Resizer "

        ''' <summary>
        ''' Rebuilds the overlay bitmap that PaintItems draws over the page, and only text documents
        ''' with an overlay get one. The raw document bytes are decoded as ASCII, so bytes above 127
        ''' become question marks, and are rendered by FBImaging.GetTextBitmap. White is made
        ''' transparent so the page image shows through.
        ''' </summary>
        Private Sub SetTextBitmap()
            m_TextBitmap = Nothing
            If Not m_Overlay Is Nothing AndAlso Not m_Document Is Nothing AndAlso m_Document.IsText Then
                Dim enc As New System.Text.ASCIIEncoding()
                Dim str As String = enc.GetString(m_Document.BinaryData)
                m_TextBitmap = FBImaging.GetTextBitmap(m_Overlay, str)
                m_TextBitmap.MakeTransparent(Color.White)
            End If

        End Sub

        ''' <summary>
        ''' Starts a resize drag on the handle. The handle is hidden while dragging, and
        ''' m_StartPoint holds the last mouse position in handle coordinates.
        ''' </summary>
        Private Sub picResize_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseDown
            RaiseEvent GotFocus(Me)
            m_StartPoint.X = e.X
            m_StartPoint.Y = e.Y
            m_PicAltering = True
            picResize.Visible = False
        End Sub

        Private Sub picResize_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseMove
            ' Both X and Y must have changed, so a purely horizontal or vertical drag does not
            ' resize. Mouse deltas are divided by the display scale to get image pixels, and
            ' m_StartPoint moves with each step so no delta is counted twice. Example: a box 500
            ' wide over an image 1000 wide gives scale 0.5, so a 10-pixel drag widens the
            ' annotation by 20 image pixels.
            If m_PicAltering And (e.X <> m_StartPoint.X) And (e.Y <> m_StartPoint.Y) Then
                If m_CurrentAnno Is Nothing Then
                    Return
                End If
                Dim nR As Rectangle
                nR.X = m_CurrentAnno.Position.Left
                nR.Y = m_CurrentAnno.Position.Top
                nR.Width = m_CurrentAnno.Position.Width + ((e.X - m_StartPoint.X) / (PictureBox1.Width / PictureBox1.Image.Width))
                nR.Height = m_CurrentAnno.Position.Height + ((e.Y - m_StartPoint.Y) / (PictureBox1.Height / PictureBox1.Image.Height))
                m_CurrentAnno.Position = nR
                m_StartPoint.X = e.X
                m_StartPoint.Y = e.Y

                Repaint()
            End If
        End Sub

        Private Sub picResize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseUp
            m_PicAltering = False
            ' Ending the drag puts the handle back at the annotation's new corner before
            ' repainting.
            DrawResizer()
            Repaint()
        End Sub

        ''' <summary>
        ''' Shows the resize handle centered on the bottom-right corner of the current annotation.
        ''' The corner is scaled from image pixels to box pixels separately for width and height.
        ''' </summary>
        Private Sub DrawResizer()
            If Not m_ShowResizer Then
                picResize.Visible = False
                Return
            End If
            ' No handle is shown without a current annotation, for annotations with sync disabled,
            ' or for text annotations.
            ' Mono repaints (Refresh) when Enabled changes, also while ClearData runs without a page image.
            If Not m_CurrentAnno Is Nothing AndAlso PictureBox1.Image IsNot Nothing Then
                If Not (m_CurrentAnno.SyncFlag = Global.Core.Models.Enums.ObjectSyncFlag.Disabled) Then
                    If Not (m_CurrentAnno.Type = AnnoType.Text) Then
                        picResize.Visible = False
                        Dim R As Rectangle = New Rectangle(m_CurrentAnno.Position.Left * (Me.PictureBox1.Width / PictureBox1.Image.Width), m_CurrentAnno.Position.Top * (PictureBox1.Height / PictureBox1.Image.Height), m_CurrentAnno.Position.Width * (PictureBox1.Width / PictureBox1.Image.Width), m_CurrentAnno.Position.Height * (PictureBox1.Height / PictureBox1.Image.Height))
                        picResize.Left = R.Right - (picResize.Width / 2)
                        picResize.Top = R.Bottom - (picResize.Height / 2)
                        ' The final Top includes AutoScrollPos.Y so the handle's position accounts
                        ' for scrolling.
                        picResize.Top = (R.Bottom - (picResize.Height / 2)) + AutoScrollPos.Y
                        picResize.Visible = True
                    Else
                        picResize.Visible = False
                    End If
                Else
                    picResize.Visible = False
                End If
            Else
                picResize.Visible = False
            End If
        End Sub

#End Region

        ''' <summary>
        ''' ViewPanel clicks, double clicks and mouse-downs are re-raised as this control's own
        ''' events, with the DocView as sender.
        ''' </summary>
        Private Sub ViewPanel_Click(sender As System.Object, e As System.EventArgs) Handles ViewPanel.Click
            RaiseEvent Click(Me, e)
        End Sub

        Private Sub ViewPanel_DoubleClick(sender As Object, e As EventArgs) Handles ViewPanel.DoubleClick
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Private Sub ViewPanel_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ViewPanel.MouseDown
            RaiseEvent GotFocus(Me)
        End Sub

        ''' <summary>
        ''' When the window handle goes away, the document is closed and the temporary folder is
        ''' deleted with all its contents. Each step is tried on its own so a failure in one does
        ''' not stop the other, and failures are ignored.
        ''' </summary>
        Private Sub DocView_HandleDestroyed(sender As Object, e As System.EventArgs) Handles Me.HandleDestroyed
            Try
                CloseDocument()
            Catch ex As Exception
            End Try

            'Clean up any temp files that were created 
            Try
                Directory.Delete(m_TempFolder, True)
            Catch ex As Exception

            End Try
        End Sub
    End Class

End Namespace
