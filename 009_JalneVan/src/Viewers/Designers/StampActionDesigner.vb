' Lets the user place a stamp on a sample document and edit its position and size, either as
' numbers in four text boxes or by dragging on a scaled preview. The Load handler finds the stamp
' by type and name through the routing context. Choosing a sample renders its first page into
' pictureSampleDoc and sets m_ScaleFactor. Mouse handlers build m_captureR in preview pixels, and
' UpdateStampBounds turns it into document units in the text boxes. RedrawStampImage then reads
' those text boxes back to position pictureStamp, so the text boxes hold the stamp's position and
' size.
Imports JalneVan.DocumentAnnotation
Imports JalneVan.FBEnumerations
Imports System.IO
Imports System.Drawing.Drawing2D
Imports JalneVan.DiagramDesigner

Namespace Viewers.Designers
Public Class StampActionDesigner


#Region "Properties"

    ''' <summary>
    ''' Must be set before the control loads, because the Load handler and the sample selection both
    ''' read Business and Project from it.
    ''' </summary>
    Private m_Context As RoutingRuleContext
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    ''' <summary>
    ''' After RedrawSampleImage this holds a fresh copy reloaded by DocumentID. It is reset to
    ''' Nothing when the file type cannot be rendered.
    ''' </summary>
    Private m_SampleDoc As Document
    Public Property SampleDoc() As Document
        Get
            Return m_SampleDoc
        End Get
        Set(ByVal Value As Document)
            m_SampleDoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolved by the Load handler. When it is Nothing, the preview draws an outline rectangle
    ''' instead of the stamp bitmap.
    ''' </summary>
    Private m_Stamp As Stamp

    Private m_UserName As String
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            m_UserName = value
        End Set
    End Property

    Private m_StampName As String
    Public Property StampName() As String
        Get
            Return m_StampName
        End Get
        Set(ByVal value As String)
            m_StampName = value
        End Set
    End Property

    ''' <summary>
    ''' Compared exactly against "Global" and "User" on load. It must be set before Load, since
    ''' calling Equals on a Nothing string throws.
    ''' </summary>
    Private m_StampType As String
    Public Property StampType() As String
        Get
            Return m_StampType
        End Get
        Set(ByVal value As String)
            m_StampType = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Cancel and becomes OK only after btnOK passes validation, so closing the parent
    ''' any other way reads as Cancel.
    ''' </summary>
    Private m_DialogResult As DialogResult = DialogResult.Cancel
    Public Property DialogResult() As DialogResult
        Get
            Return m_DialogResult
        End Get
        Set(ByVal value As DialogResult)
            m_DialogResult = value
        End Set
    End Property

#End Region

    Private m_ViewMode As ViewModeEnum = ViewModeEnum.AnnotationAdd
    Private m_CurrentPage As Integer = 1
    Private m_CurrentAnno As Annotation
    Private m_Dragging As Annotation
    Private mousePath As New GraphicsPath
    Private m_StartPoint As New Point(0, 0)
    Private m_EndPoint As New Point(0, 0)
    ''' <summary>
    ''' The stamp rectangle in pictureSampleDoc client pixels, before conversion to document units.
    ''' </summary>
    Private m_captureR As Rectangle
    ''' <summary>
    ''' Preview pixels per document pixel. For example, a 600x800 panel and a 2400-wide image give
    ''' 600/2400 = 0.25.
    ''' </summary>
    Private m_ScaleFactor As Single
    ''' <summary>
    ''' Selects the bottom-origin Y conversion and the extra 2.1 multiplier used in both directions
    ''' between preview and text boxes.
    ''' </summary>
    Private sampleIsPDF As Boolean = False


    Private Sub StampActionDesigner_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A Global stamp comes from the shared stamp list. A User stamp is looked up in the stamps
        ' of the user whose name matches m_UserName. Any other type, or a User type with no name,
        ' leaves no stamp.
        If m_StampType.Equals("Global") Then
            m_Stamp = m_Context.Business.Stamps.FindStamp(m_StampName)
        ElseIf m_StampType.Equals("User") AndAlso Not String.IsNullOrEmpty(m_UserName) Then
            m_Context.Business.Users.Filter.Name = m_UserName
            m_Context.Business.Users.Fill()
            ' The first user that the name filter returns is used; Item gives Nothing when none does.
            Dim user As User = m_Context.Business.Users.Item(0)
            If user IsNot Nothing Then
                user.Stamps.Fill()
                m_Stamp = user.Stamps.FindStamp(m_StampName)
            Else
                m_Stamp = Nothing
            End If
        Else
            m_Stamp = Nothing
        End If

        If m_Stamp IsNot Nothing Then
            ' Loads the stamp's data, including the BinaryData that RedrawStampImage later decodes
            ' into the preview bitmap.
            m_Stamp.PopulateStamp()
        End If

    End Sub

    Private Sub SelectSamplePage()
        Dim frm As New frmWFDebugDocSelect(DiagramDesigner.DesignerMode.Instance)
        frm.Project = m_Context.Project
        frm.ShowDialog()
        ' Only the first selected document is used. If nothing was picked, the previous sample and
        ' PDF flag stay as they were.
        If frm.selectedDocs(0) IsNot Nothing Then
            m_SampleDoc = frm.selectedDocs(0)
            sampleIsPDF = m_SampleDoc.Extension.Equals("PDF")
            lblPDFWarning.Visible = sampleIsPDF
        End If
    End Sub

    Private Sub RedrawSampleImage()
        If m_SampleDoc Is Nothing Then Return

        Dim sampleImage As Bitmap = Nothing
        Me.Cursor = Cursors.WaitCursor

        ' Re-fetches the document and populates it with binary content, so BinaryData and
        ' GetBITMAP have data to work on.
        m_SampleDoc = m_Context.Business.GetObjectItem(ObjectType.Document, m_SampleDoc.DocumentID)
        m_SampleDoc.PopulateDocument(True)

        If m_SampleDoc.Extension.ToUpper.Equals("PDF") Then

            Dim strm As New MemoryStream(m_SampleDoc.BinaryData)
            ' For PDFs, page 1 alone is rendered to a TIFF in memory through Aspose, and that TIFF
            ' is loaded as the preview bitmap.
            Dim doc As New Aspose.Pdf.Document(strm)

            Dim resx As Byte() = My.Resources.Aspose_Total

            Dim asp_license As New Aspose.Pdf.License
            Dim lic As New MemoryStream(resx)
            asp_license.SetLicense(lic)

            Dim TiffSettings As New Aspose.Pdf.Devices.TiffSettings()
            TiffSettings.Compression = Aspose.Pdf.Devices.CompressionType.CCITT4
            TiffSettings.Depth = Aspose.Pdf.Devices.ColorDepth.Format4bpp
            TiffSettings.Shape = Aspose.Pdf.Devices.ShapeType.Landscape
            TiffSettings.SkipBlankPages = True

            Dim TiffDevice As New Aspose.Pdf.Devices.TiffDevice
            Dim ImageStream As New MemoryStream
            TiffDevice.Process(doc, 1, 1, ImageStream)
            ' Rewinds the stream after rendering, so Bitmap.FromStream reads the image from its
            ' first byte.
            ImageStream.Position = 0

            sampleImage = Bitmap.FromStream(ImageStream)
            doc.Dispose()

        ElseIf m_SampleDoc.Extension.ToUpper.Equals("TIF") OrElse m_SampleDoc.Extension.ToUpper.Equals("TIFF") Then
            sampleImage = m_SampleDoc.GetBITMAP(False)
        End If

        ' Extensions other than PDF, TIF and TIFF leave the image empty. The sample is then
        ' dropped, so later redraws return early.
        If sampleImage Is Nothing Then
            m_SampleDoc = Nothing
            Me.Cursor = Cursors.Default
            MessageBox.Show("Only TIF and PDF images are supported.", "Incompatible Document", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Scales by the panel's shorter side. For example, a 600x800 panel and a 2400x3300 image
        ' give 600/2400 = 0.25, so the preview is 600x825.
        If Panel2.Width < Panel2.Height Then
            m_ScaleFactor = Panel2.Width / sampleImage.Width
        Else
            m_ScaleFactor = Panel2.Height / sampleImage.Height
        End If

        Dim scaledBMP As New Bitmap(Convert.ToInt32(sampleImage.Width * m_ScaleFactor), Convert.ToInt32(sampleImage.Height * m_ScaleFactor))
        Dim g As Graphics = Graphics.FromImage(scaledBMP)

        g.DrawImage(sampleImage, 0, 0, scaledBMP.Width + 1, scaledBMP.Height + 1)
        g.Dispose()
        sampleImage.Dispose()

        ' The new bitmap is swapped in before the old one is disposed, so the picture box never
        ' holds a disposed image.
        Dim oldSampleImage As Image = pictureSampleDoc.Image
        pictureSampleDoc.Image = scaledBMP
        If oldSampleImage IsNot Nothing Then oldSampleImage.Dispose()
        pictureSampleDoc.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub RedrawStampImage()
        If m_SampleDoc Is Nothing Then Return
        Try
            ' Any empty, non-numeric or out-of-range text box leaves the preview unchanged, with
            ' no message. Errors are reported only on OK.
            If Convert.ToInt32(txtXCoordinate.Text) >= 0 AndAlso Convert.ToInt32(txtYCoordinate.Text) >= 0 AndAlso
               Convert.ToInt32(txtLength.Text) > 0 AndAlso Convert.ToInt32(txtWidth.Text) > 0 Then
            Else
                Return
            End If
        Catch ex As Exception
            Return
        End Try
        Dim scaleFactor = m_ScaleFactor
        If sampleIsPDF Then
            ' PDF samples use 2.1 times the preview factor. UpdateStampBounds divides by the same
            ' product, so the two conversions match.
            scaleFactor *= 2.1
        End If
        ' Math.Max keeps the stamp box at least 1x1 pixel, even when a small size scales down
        ' below one pixel.
        Dim scaledStampWidth As Integer = Math.Max(1, Convert.ToInt32(txtWidth.Text) * scaleFactor)
        Dim scaledStampLength As Integer = Math.Max(1, Convert.ToInt32(txtLength.Text) * scaleFactor)
        Dim xLoc As Integer = Convert.ToInt32(txtXCoordinate.Text) * scaleFactor
        Dim yLoc As Integer

        If Not sampleIsPDF Then
            yLoc = Convert.ToInt32(txtYCoordinate.Text) * scaleFactor
        Else
            ' For PDFs the Y value counts up from the page bottom. With preview height 825, scaled
            ' length 26 and Y 100 at factor 0.525, the top lands at 825 - 26 - 52.5, which is
            ' about 746.
            yLoc = pictureSampleDoc.Height - scaledStampLength - Convert.ToInt32(txtYCoordinate.Text) * scaleFactor
        End If

        pictureStamp.SetBounds(xLoc, yLoc, scaledStampWidth, scaledStampLength)

        Dim stampImage As Bitmap = Nothing
        If m_Stamp IsNot Nothing Then stampImage = Bitmap.FromStream(New MemoryStream(m_Stamp.BinaryData))

        Dim scaledStampBMP As New Bitmap(Math.Max(1, scaledStampWidth), Math.Max(1, scaledStampLength))
        Dim g As Graphics = Graphics.FromImage(scaledStampBMP)

        ' Without a stamp bitmap, an outline of the box is drawn. It uses pictureStamp's size,
        ' which SetBounds has just set to match the bitmap.
        If stampImage Is Nothing Then
            g.DrawRectangle(Pens.Black, New Rectangle(0, 0, pictureStamp.Width - 1, pictureStamp.Height - 1))
        Else
            g.DrawImage(stampImage, 0, 0, scaledStampBMP.Width, scaledStampBMP.Height)
        End If
        g.Dispose()
        If stampImage IsNot Nothing Then stampImage.Dispose()

        Dim oldStampImage As Image = pictureStamp.Image
        pictureStamp.Image = scaledStampBMP
        If oldStampImage IsNot Nothing Then oldStampImage.Dispose()
        pictureStamp.Invalidate()
        ' Keeps the resize handle on the stamp's new bottom-right corner after every move or
        ' resize.
        DrawResizer()
    End Sub

    Private Sub DrawResizer()
        ' Aligns the handle's bottom-right corner with the stamp's. BringToFront keeps it above
        ' pictureStamp so it can still be grabbed.
        picResize.SetBounds(pictureStamp.Location.X + pictureStamp.Width - picResize.Width, pictureStamp.Location.Y + pictureStamp.Height - picResize.Height,
                            picResize.Width, picResize.Height)
        picResize.BringToFront()
        picResize.Invalidate()
        Panel2.Refresh()
    End Sub

    ''' <summary>
    ''' Inverse of RedrawStampImage, converting m_captureR back to document units. For a non-PDF at
    ''' factor 0.25, X 50 becomes 200. For a PDF at 0.525 with preview height 825, Y 100 and height
    ''' 50 become (825 - 50 - 100) / 0.525, which is about 1286.
    ''' </summary>
    Private Sub UpdateStampBounds()
        Dim scaleFactor = m_ScaleFactor
        If sampleIsPDF Then
            scaleFactor *= 2.1
            txtXCoordinate.Text = Convert.ToInt32(m_captureR.X / scaleFactor).ToString
            txtYCoordinate.Text = Convert.ToInt32((pictureSampleDoc.Height - m_captureR.Height - m_captureR.Y) / scaleFactor).ToString
        Else
            txtXCoordinate.Text = Convert.ToInt32(m_captureR.X / scaleFactor).ToString
            txtYCoordinate.Text = Convert.ToInt32(m_captureR.Y / scaleFactor).ToString
        End If

        txtLength.Text = Convert.ToInt32(m_captureR.Height / scaleFactor).ToString
        txtWidth.Text = Convert.ToInt32(m_captureR.Width / scaleFactor).ToString
    End Sub

    ' Return False if errors are found in settings, and present error messages to the user.
    Private Function SettingsAreValid() As Boolean
        ' Checks the coordinates first, then the size, and stops at the first failure, so only one
        ' message is shown at a time.
        Dim x As Integer
        Dim y As Integer
        Dim length As Integer
        Dim width As Integer

        Try
            x = Convert.ToInt32(txtXCoordinate.Text)
            y = Convert.ToInt32(txtYCoordinate.Text)

            If x < 0 OrElse y < 0 Then
                MessageBox.Show("Both stamp coordinates must be positive integers.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Invalid coordinate values. Both stamp coordinates must be positive integers.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Try
            length = Convert.ToInt32(txtLength.Text)
            width = Convert.ToInt32(txtWidth.Text)

            If length < 1 OrElse width < 1 Then
                MessageBox.Show("The stamp width and height must be greater than zero.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Invalid values in stamp size. The stamp width and height must be greater than zero.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    Private Sub btnSelectSample_Click(sender As Object, e As EventArgs) Handles btnSelectSample.Click
        ' Redraws right after selection so m_ScaleFactor and the preview match the new sample. The
        ' arrow hint is hidden only once a renderable sample is loaded.
        SelectSamplePage()
        RedrawSampleImage()
        If m_SampleDoc IsNot Nothing Then
            picSelectSampleArrow.Visible = False
        End If
    End Sub

    Private Sub btnRedraw_Click(sender As Object, e As EventArgs) Handles btnRedraw.Click
        Dim stampLength As Integer
        Dim stampWidth As Integer
        ' Requires a sample and a positive length. Width is only checked for being non-zero, and
        ' RedrawStampImage then enforces its own positive checks.
        If m_SampleDoc IsNot Nothing AndAlso Integer.TryParse(txtLength.Text, stampLength) AndAlso stampLength > 0 AndAlso
           Integer.TryParse(txtWidth.Text, stampWidth) AndAlso stampWidth <> 0 Then
            pictureStamp.Visible = True
            picResize.Visible = True
            RedrawStampImage()
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If SettingsAreValid() Then
            m_DialogResult = DialogResult.OK
            ' Closes the parent form, so this control's parent must be a Form. Callers read the
            ' DialogResult property afterwards.
            CType(Me.Parent, Form).Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        m_DialogResult = DialogResult.Cancel
        CType(Me.Parent, Form).Close()
    End Sub

    Private Sub pictureSampleDoc_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureSampleDoc.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not pictureStamp.Visible Then
                pictureStamp.Visible = True
            End If
            If Not picResize.Visible Then
                picResize.Visible = True
            End If
            ' Records the anchor corner of a new rectangle in preview pixels, which MouseMove
            ' measures against.
            m_StartPoint.X = e.X
            m_StartPoint.Y = e.Y
        End If
    End Sub

    Private Sub pictureSampleDoc_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureSampleDoc.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim m_EndPoint As New Point(e.X, e.Y)
            Dim width As Integer = Math.Abs(m_EndPoint.X - m_StartPoint.X)
            Dim height As Integer = Math.Abs(m_EndPoint.Y - m_StartPoint.Y)
            ' Normalizes the drag into a rectangle with a top-left origin and positive size in any
            ' direction. If the pointer lines up with the anchor on either axis, no branch matches
            ' and the previous rectangle is kept.
            If m_EndPoint.X > m_StartPoint.X And m_EndPoint.Y > m_StartPoint.Y Then
                m_captureR = New Rectangle(m_StartPoint.X, m_StartPoint.Y, width, height)
            ElseIf m_EndPoint.X < m_StartPoint.X And m_EndPoint.Y < m_StartPoint.Y Then
                m_captureR = New Rectangle(m_EndPoint.X, m_EndPoint.Y, width, height)
            ElseIf m_EndPoint.X > m_StartPoint.X And m_EndPoint.Y < m_StartPoint.Y Then
                m_captureR = New Rectangle(m_StartPoint.X, m_EndPoint.Y, width, height)
            ElseIf m_EndPoint.X < m_StartPoint.X And m_EndPoint.Y > m_StartPoint.Y Then
                m_captureR = New Rectangle(m_EndPoint.X, m_StartPoint.Y, width, height)
            End If
            ' Text boxes are updated before the redraw, because RedrawStampImage reads its
            ' position and size from them.
            UpdateStampBounds()
            RedrawStampImage()
        End If
    End Sub

    Private Sub pictureStamp_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureStamp.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Dragging the stamp centers it on the pointer, measured in the sample picture's
            ' coordinates, while keeping its current size.
            Dim endPos As Point = pictureSampleDoc.PointToClient(MousePosition)
            m_captureR = New Rectangle(New Point(endPos.X - pictureStamp.Width / 2, endPos.Y - pictureStamp.Height / 2), pictureStamp.Size)
            UpdateStampBounds()
            RedrawStampImage()
        End If
    End Sub

    Private Sub picResize_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picResize.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not pictureStamp.Visible Then
                pictureStamp.Visible = True
            End If
            If Not picResize.Visible Then
                picResize.Visible = True
            End If
            ' Anchors the resize at the stamp's top-left corner, so dragging the handle moves the
            ' opposite corner.
            m_StartPoint.X = pictureStamp.Location.X
            m_StartPoint.Y = pictureStamp.Location.Y
        End If
    End Sub

    Private Sub picResize_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picResize.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Uses pointer coordinates relative to pictureSampleDoc rather than the handle's own
            ' e.X/e.Y, since the handle moves while it is dragged.
            Dim m_EndPoint As Point = pictureSampleDoc.PointToClient(MousePosition)
            Dim width As Integer = Math.Abs(m_EndPoint.X - m_StartPoint.X)
            Dim height As Integer = Math.Abs(m_EndPoint.Y - m_StartPoint.Y)
            If m_EndPoint.X > m_StartPoint.X And m_EndPoint.Y > m_StartPoint.Y Then
                m_captureR = New Rectangle(m_StartPoint.X, m_StartPoint.Y, width, height)
            ElseIf m_EndPoint.X < m_StartPoint.X And m_EndPoint.Y < m_StartPoint.Y Then
                m_captureR = New Rectangle(m_EndPoint.X, m_EndPoint.Y, width, height)
            ElseIf m_EndPoint.X > m_StartPoint.X And m_EndPoint.Y < m_StartPoint.Y Then
                m_captureR = New Rectangle(m_StartPoint.X, m_EndPoint.Y, width, height)
            ElseIf m_EndPoint.X < m_StartPoint.X And m_EndPoint.Y > m_StartPoint.Y Then
                m_captureR = New Rectangle(m_EndPoint.X, m_StartPoint.Y, width, height)
            End If
            UpdateStampBounds()
            RedrawStampImage()
        End If
    End Sub

    Private Sub StampActionDesigner_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' m_ScaleFactor depends on Panel2's size, so the sample is rescaled first and the stamp is
        ' then redrawn with the new factor.
        RedrawSampleImage()
        RedrawStampImage()
    End Sub

End Class
End Namespace
