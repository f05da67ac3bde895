' Handles zooming, rotating, scrolling and mouse interaction for the document viewer. Each public
' zoom, rotate and scroll method first hands the call to m_ViewPlugin when one is attached and
' swallows its errors; otherwise it resizes PictureBox1 inside ViewPanel and moves the panel's
' scroll position. The PictureBox1 mouse handlers work as a down, move, up sequence keyed on
' m_ViewMode. MouseDown records m_StartPoint and sets m_PicAltering, m_capture or m_Dragging;
' MouseMove draws rubber bands, drags annotations or pans; MouseUp finishes the zoom, annotation
' add or word selection. Screen points become image pixels by dividing by the ratio of
' PictureBox1's size to the image size, and while m_bRotate is True all three mouse handlers
' return at once.
Imports JalneVan.Interfaces.Viewers
Imports System.ComponentModel

Namespace Viewers
Partial Public Class DocView
    Inherits UserControl
    Implements Interfaces.iDocView


#Region "DocView Functions"
#Region "Zoom and Rotate"
    'Sub to offer public methods to allow container to zoom in and out by restricted amount
    Public Sub ZoomOut() Implements Interfaces.iDocView.ZoomOut
        ' Passes a fixed step of 0.9 to ZoomTo; ZoomTo's Boolean result is not used here.
        ZoomTo(0.9)
    End Sub

    'public sub to zoom to the width of the control.
    Public Sub ZoomToWidth() Implements Interfaces.iDocView.ZoomtoWidth
        ' With a plugin attached, the plugin owns the display: the call is forwarded, any
        ' exception is ignored, and Exit Sub skips the PictureBox path.
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.ZoomToWidth()
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        'Subtract 20 pixels so that horizontal scroll bar not necessary
        Dim counter As Integer = 20
        Try
            ' Scrolling to the top first means the refitted page is shown from its top edge.
            ViewPanel.VerticalScroll.Value = 0
            ' If PictureBox1.Image is Nothing, this inner Try absorbs the failure and DrawResizer
            ' still runs.
            Try

                ' Keeps the aspect ratio. For example, a panel 820 wide and an image of 1600x2000
                ' give a width of 800 and a height of 2000*800/1600 = 1000.
                PictureBox1.Width = ViewPanel.Width - counter
                PictureBox1.Height = (PictureBox1.Image.Height * (ViewPanel.Width - counter)) / PictureBox1.Image.Width
            Catch ex As Exception
            End Try
            ' DrawResizer runs after every resize so the annotation resize handle matches the new
            ' scale.
            DrawResizer()
        Catch ex As Exception
        End Try
    End Sub

    'Zooms to the height of the control
    Public Sub ZoomToHeight() Implements Interfaces.iDocView.ZoomtoHeight
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.ZoomToHeight()
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        ' The offset is 0 here, so unlike ZoomToWidth no room is kept for a scroll bar.
        Dim counter As Integer = 0
        Try
            ViewPanel.VerticalScroll.Value = 0
            Try
                PictureBox1.Height = ViewPanel.Height - counter
                ' For example, a panel 600 high and an image of 1600x2000 give a height of 600 and
                ' a width of 1600*600/2000 = 480.
                PictureBox1.Width = (PictureBox1.Image.Width * (ViewPanel.Height - counter)) / PictureBox1.Image.Height
            Catch ex As Exception
            End Try
            DrawResizer()
        Catch ex As Exception
        End Try
    End Sub

    'Zooms to actual size
    Public Sub ZoomToActualSize() Implements Interfaces.iDocView.ZoomtoActualSize
        ' The same plugin hand-off as the other zoom methods.
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.ZoomToActualSize()
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        Try
            ViewPanel.VerticalScroll.Value = 0

            'zooms to actual size of the image.
            Try

                ' The size comes from the document's bitmap rather than PictureBox1.Image, so each
                ' screen pixel shows one bitmap pixel.
                Dim temp_bitmap As Bitmap = m_Document.GetBITMAP()

                'sets the height and width to the height and width of original image
                PictureBox1.Height = temp_bitmap.Height
                PictureBox1.Width = temp_bitmap.Width

            Catch ex As Exception
            End Try
            DrawResizer()
        Catch ex As Exception
        End Try
    End Sub

    'zooms to a certain rectangle
    Public Sub ZoomToRECT(ByVal RECT As Rectangle) Implements Interfaces.iDocView.ZoomToRECT

        ' This bitmap supplies the full image size for all of the factor arithmetic below.
        Dim temp_bitmap As Bitmap = m_Document.GetBITMAP()
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.ZoomToRECT(RECT)
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        Try

            'determines the factor by which the image will be resized.
            Dim factor As Single

            ' Takes the smaller of the two ratios so all of RECT fits in both directions, then
            ' enlarges RECT by 20% until the scaled bitmap is under 10000 px each way. For a
            ' 1000x1000 bitmap and a 50x50 RECT, the factor is 20 (20000 px), then RECT grows to
            ' 60, 72, 86 and 103. The factor becomes about 9.71 and the scaled size about 9709,
            ' which passes.
            While True
                Dim hfactor As Single = CSng(temp_bitmap.Width / RECT.Width)
                Dim vfactor As Single = CSng(temp_bitmap.Height / RECT.Height)

                If hfactor < vfactor Then
                    factor = hfactor
                Else
                    factor = vfactor
                End If
                If ((temp_bitmap.Width * factor) < 10000 AndAlso (temp_bitmap.Height * factor) < 10000) Then
                    Exit While
                Else
                    RECT = New Rectangle(RECT.X, RECT.Y, RECT.Width * 1.2, RECT.Height * 1.2)
                End If
            End While

            'sets image height and widths
            PictureBox1.Width = temp_bitmap.Width * factor
            PictureBox1.Height = temp_bitmap.Height * factor

            ' The scroll origin is RECT's top-left corner in scaled pixels; X 200 at a factor of
            ' 9.71 scrolls to about 1942.
            Dim x As Integer = RECT.X * factor
            Dim y As Integer = RECT.Y * factor

            'scrolls to rectangle
            ViewPanel.AutoScrollPosition = New Point(x, y)

            'draw resize control for Annotation pic box.
            DrawResizer()
        Catch ex As Exception

        End Try
    End Sub

    'returns rectangle of what is currently being displayed
    Public Function GetZoomRect() As Rectangle Implements Interfaces.iDocView.GetZoomRect
        ' Inverts the zoom, using only the width ratio as the scale. AutoScrollPosition reads back
        ' negative, hence Math.Abs. With a box 3200 wide for a 1600 bitmap (factor 2), scroll
        ' (-400,-600) and a panel of 800x600, the result is (200,300,400,300) in bitmap pixels,
        ' the same units ZoomToRECT takes.
        Dim factor As Single = CSng(PictureBox1.Width / m_Document.GetBITMAP.Width)
        Return New Rectangle(Math.Abs(ViewPanel.AutoScrollPosition.X) / factor, Math.Abs(ViewPanel.AutoScrollPosition.Y) / factor, ViewPanel.Width / factor, ViewPanel.Height / factor)
    End Function

    ''' <summary>
    ''' The plugin hand-off comes first, as in the zoom methods.
    ''' </summary>
    Overridable Sub RotateLeft() Implements Interfaces.iDocView.rotateLeft
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.RotateLeft()
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        ' Applies the RotateFlip(90) step, which RotateRight applies once, three times over. A
        ' failed step is skipped and the loop goes on.
        For i As Integer = 0 To 2
            Try
                RotateFlip(90)
            Catch ex As Exception
            End Try
        Next
        ' Repaint runs once after the loop, whether or not the steps succeeded.
        Repaint()
    End Sub

    'rotate right
    Overridable Sub RotateRight() Implements Interfaces.iDocView.rotateRight
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.RotateRight()
            Catch ex As Exception
            End Try
            Exit Sub

        End If

        Try
            ' A single RotateFlip(90) step; any failure is ignored and the view is repainted
            ' anyway.
            RotateFlip(90)
        Catch ex As Exception
        End Try
        Repaint()
    End Sub

    'scrolls the doc up or down
    Public Sub ScrollDoc(ByVal Delta As Integer) Implements Interfaces.iDocView.scrollDoc
        ' Scrolling is also left to the plugin when one is present.
        If Not m_ViewPlugin Is Nothing Then
            Try
                m_ViewPlugin.ScrollDoc(Delta)
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        ' AutoScrollPosition reads back negative offsets but is set with positive ones, so both
        ' reads are negated. A positive Delta moves toward the top, e.g. 300 px down with Delta 120
        ' gives 180.
        ViewPanel.AutoScrollPosition = New Point(-ViewPanel.AutoScrollPosition.X, -ViewPanel.AutoScrollPosition.Y - Delta)
    End Sub

#End Region


#End Region


    ''' <summary>
    ''' Relays the save request through this control's DocumentSave event. Cancel is ByRef, so a
    ''' value a handler sets reaches the caller.
    ''' </summary>
    Private Sub DocumentSave_Int(ByVal Item As Base, ByRef Cancel As Boolean)
        RaiseEvent DocumentSave(Item, Cancel)
    End Sub

    ''' <summary>
    ''' AllAnnotations allows everything. OwnAnnotationsOnly allows annotations whose CreatedBy
    ''' matches the logged-in user. Any other setting allows nothing beyond the case common to every
    ''' branch: an AnnotationID of 0 is always allowed.
    ''' </summary>
    Private Function IsEditAndDeleteAllowedOnThisAnnotation(annotation As Annotation) As Boolean
        Dim result As Boolean = False
        Select Case AppliedGroup.EditAndDeleteAnnotations
            Case FBEnumerations.Group.EditDeleteAnnotationRights.AllAnnotations
                result = True
            Case FBEnumerations.Group.EditDeleteAnnotationRights.OwnAnnotationsOnly
                If (annotation.CreatedBy = FBBusiness.LoggedInUser.UserID OrElse annotation.AnnotationID = 0) Then
                    result = True
                End If
            Case Else
                If (annotation.AnnotationID = 0) Then
                    result = True
                End If
        End Select

        Return result
    End Function

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Focus moves to ViewPanel, and Click is re-raised with the DocView itself as sender
        ' instead of the inner PictureBox.
        If (ViewPanel IsNot Nothing) Then
            ViewPanel.Focus()
        End If
        RaiseEvent Click(Me, e)
    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
        ' DoubleClick is re-raised first; then a selected text annotation is edited through
        ' InputBox, with its current text as the default.
        RaiseEvent DoubleClick(Me, e)

        If Not m_CurrentAnno Is Nothing Then
            If m_CurrentAnno.Type = FBEnumerations.AnnoType.Text Then
                Dim str As String = InputBox("Enter the text for this annotation", "Annotation Text", m_CurrentAnno.Text)
                ' InputBox returns an empty string on Cancel, so cancelling or clearing the box
                ' leaves the text unchanged; otherwise the text image is rebuilt before
                ' repainting.
                If str <> String.Empty Then
                    m_CurrentAnno.Text = str
                    m_CurrentAnno.SetTextImage()
                    Repaint()
                End If
            End If
        End If
    End Sub
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Each press clears the current word highlight and announces focus through GotFocus with
        ' this control as iDocView.
        m_CurrentWords.Clear()
        Dim dv As Interfaces.iDocView = Me
        RaiseEvent GotFocus(dv)

        ' The start point is stored even in rotate mode; every mode below and the later move and
        ' up handlers measure from it.
        m_StartPoint.X = e.X
        m_StartPoint.Y = e.Y
        If m_bRotate = True Then
            Exit Sub
        End If
        If m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationEdit Then
            If m_ShowAnno Then
                ' Converts the click to image pixels: a box 800 wide for a 1600 image gives a
                ' ratio of 0.5, so a click at X 100 searches at 200.
                m_CurrentAnno = m_Document.Annotations.FindAnnotation(m_StartPoint.X / (PictureBox1.Width / PictureBox1.Image.Width), m_StartPoint.Y / (PictureBox1.Height / PictureBox1.Image.Height), m_CurrentPage)
                ' An annotation the user may not edit is dropped as if nothing were hit. Exit Sub
                ' also skips FB_Image_MouseDown.
                If (m_CurrentAnno IsNot Nothing AndAlso IsEditAndDeleteAllowedOnThisAnnotation(m_CurrentAnno) = False) Then
                    m_CurrentAnno = Nothing
                    Exit Sub
                End If

                If m_CurrentAnno Is Nothing Then
                    Exit Sub
                End If
                ' The left button starts a drag through m_Dragging and shows picResize for
                ' non-freehand shapes; other buttons select without dragging.
                If e.Button = MouseButtons.Left Then
                    If m_CurrentAnno.Type <> FBEnumerations.AnnoType.Freehand Then
                        picResize.Visible = True
                        picResize.BringToFront()
                    End If
                    m_Dragging = m_CurrentAnno
                Else
                    picResize.Visible = False
                    m_Dragging = Nothing
                End If
                Repaint()
                RaiseEvent AnnotationSelected(m_CurrentAnno)
                DrawResizer()
            End If
        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Zoom And e.Button = MouseButtons.Left Then
            'Set initial mouse down data
            m_PicAltering = True
            ' The end point (-1,-1) marks that no rubber-band rectangle has been drawn yet;
            ' MouseMove and MouseUp test X against -1.
            m_EndPoint.X = -1
            m_EndPoint.Y = -1

        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Zoom And e.Button = MouseButtons.Right Then
            m_PicAltering = False
            m_EndPoint.X = -1
            m_EndPoint.Y = -1
            ' A right click in Zoom mode resets the view to the panel width.
            ZoomToWidth()

        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Pan Then
            'Set initial mouse down data
            m_PicAltering = True
            m_EndPoint.X = -1
            m_EndPoint.Y = -1
        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationAdd Then
            ' m_CurrentAnno must already hold the annotation being added, since its Type is read
            ' here; m_sP anchors the capture rectangle for MouseMove.
            m_capture = True
            m_sP = New Point(e.X, e.Y)
            If e.Button = MouseButtons.Left And m_CurrentAnno.Type = FBEnumerations.AnnoType.Freehand Then
                ' A freehand shape starts a new figure so its points do not join an earlier
                ' stroke.
                mousePath.StartFigure()
            End If
        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Indexing Then

            If e.Button = MouseButtons.Left Then
                m_PicAltering = True
                m_EndPoint.X = -1
                m_EndPoint.Y = -1
            ElseIf e.Button = MouseButtons.Right Then
                m_PicAltering = False
                m_EndPoint.X = -1
                m_EndPoint.Y = -1
                ' A right click in Indexing mode reports the press in screen coordinates through
                ' RichTextBox1.PointToScreen, with an empty string.
                RaiseEvent FB_RightClick(RichTextBox1.PointToScreen(e.Location), String.Empty)
            End If
        End If
        ' This event is reached only when no branch above left early.
        RaiseEvent FB_Image_MouseDown(sender, e)
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If m_bRotate = True Then
            Exit Sub
        End If

        If m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationEdit Then
            ' Releasing the button ends an annotation drag.
            m_Dragging = Nothing
        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Zoom And m_PicAltering And e.Button = MouseButtons.Left Then
            Try
                ' An end point of -1 means the mouse never moved. Exit Sub then also skips the
                ' m_PicAltering reset and FB_Image_MouseUp at the end.
                If m_EndPoint.X <> -1 Then
                    ' Repeating the draw with the last corners erases the rubber band, the same
                    ' way MouseMove erases it before drawing the next one.
                    DrawReversibleRectangle(m_StartPoint, m_EndPoint)
                Else
                    Exit Sub
                End If

                'When a user drags the mouse from right to left and bottom
                'to up the starting and ending coordinates have to be swapped

                If m_StartPoint.X > m_EndPoint.X Then
                    Dim itemp As Long
                    itemp = m_StartPoint.X
                    m_StartPoint.X = m_EndPoint.X
                    m_EndPoint.X = itemp
                End If
                If m_StartPoint.Y > m_EndPoint.Y Then
                    Dim iTemp As Long
                    iTemp = m_StartPoint.Y
                    m_StartPoint.Y = m_EndPoint.Y
                    m_EndPoint.Y = iTemp
                End If

                Dim hfactor As Single
                Dim vfactor As Single
                ' Uses the smaller ratio so the whole selection fits. A box of 800x1000 with a
                ' 200x100 selection gives 4 and 10, so 4.
                hfactor = CSng(PictureBox1.Width / (m_EndPoint.X - m_StartPoint.X))
                vfactor = CSng(PictureBox1.Height / (m_EndPoint.Y - m_StartPoint.Y))
                Dim factor As Single
                If hfactor < vfactor Then
                    factor = hfactor
                Else
                    factor = vfactor
                End If


                ' Only when ZoomTo reports success does the view scroll to the start corner times
                ' the factor; (50,80) at 4 becomes (200,320).
                If ZoomTo(factor) Then
                    Dim x As Integer = m_StartPoint.X * factor
                    Dim y As Integer = m_StartPoint.Y * factor
                    ViewPanel.AutoScrollPosition = New Point(x, y)
                End If

                m_EndPoint.X = -1
                m_EndPoint.Y = -1
            Catch ex As Exception

            End Try

        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Pan And m_PicAltering Then

            ' Panning needs no finishing work beyond clearing the sentinel.
            m_EndPoint.X = -1
            m_EndPoint.Y = -1

        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationAdd Then
            ' Converts the captured shape from screen pixels to image pixels; at a ratio of 0.5
            ' every value doubles.
            If e.Button = MouseButtons.Left Then
                If m_CurrentAnno.Type = FBEnumerations.AnnoType.Freehand Then
                    With m_captureR
                        ' For freehand shapes, m_captureR becomes the bounds of the drawn path.
                        .X = mousePath.GetBounds.X / (PictureBox1.Width / PictureBox1.Image.Width)
                        .Y = mousePath.GetBounds.Y / (PictureBox1.Height / PictureBox1.Image.Height)
                        .Width = mousePath.GetBounds.Width / (PictureBox1.Width / PictureBox1.Image.Width)
                        .Height = mousePath.GetBounds.Height / (PictureBox1.Height / PictureBox1.Image.Height)
                    End With
                    If mousePath IsNot Nothing Then
                        Dim gp As New Drawing2D.GraphicsPath
                        gp.StartFigure()
                        ' The path is rebuilt as lines between each pair of consecutive points,
                        ' scaled to image pixels, and then replaces mousePath.
                        For n As Long = 0 To mousePath.PathPoints.Length - 2
                            gp.AddLine(CDec(mousePath.PathPoints(n).X / (PictureBox1.Width / PictureBox1.Image.Width)), CDec(mousePath.PathPoints(n).Y / (PictureBox1.Height / PictureBox1.Image.Height)), CDec(mousePath.PathPoints(n + 1).X / (PictureBox1.Width / PictureBox1.Image.Width)), CDec(mousePath.PathPoints(n + 1).Y / (PictureBox1.Height / PictureBox1.Image.Height)))
                        Next
                        mousePath = gp
                    End If

                Else
                    With m_captureR
                        .X = .X / (PictureBox1.Width / PictureBox1.Image.Width)
                        .Y = .Y / (PictureBox1.Height / PictureBox1.Image.Height)
                        .Width = .Width / (PictureBox1.Width / PictureBox1.Image.Width)
                        .Height = .Height / (PictureBox1.Height / PictureBox1.Image.Height)
                    End With
                End If
                m_capture = False
                ' After the annotation is added, the mode switches to AnnotationEdit, so the next
                ' click selects instead of adding.
                AddAnnotation(m_CurrentAnno.BinaryData)
                m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationEdit
                Repaint()
            End If
        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Indexing Then
            ' Erases any rubber band left by the Indexing drag and invalidates the box so the
            ' highlight is redrawn.
            If m_EndPoint.X <> -1 Then
                DrawReversibleRectangle(m_StartPoint, m_EndPoint)
                PictureBox1.Invalidate()
            End If

            If e.Button = MouseButtons.Left Then
                ' Not binds tighter than And, so both X and Y must differ from the start for a
                ' rectangle selection. A purely horizontal drag from (10,50) to (200,50) counts as
                ' a single-word click.
                If Not m_StartPoint.X = e.X And Not m_StartPoint.Y = e.Y Then
                    Dim RECT As Rectangle
                    ' Normalises the rectangle from the last end point MouseMove stored, not from
                    ' e, so width and height are positive whichever way the user dragged.
                    If m_StartPoint.X < m_EndPoint.X Then
                        RECT = New Rectangle(m_StartPoint.X, Math.Min(m_StartPoint.Y, m_EndPoint.Y), m_EndPoint.X - m_StartPoint.X, Math.Abs(m_EndPoint.Y - m_StartPoint.Y))

                    Else
                        RECT = New Rectangle(m_EndPoint.X, Math.Min(m_StartPoint.Y, m_EndPoint.Y), m_StartPoint.X - m_EndPoint.X, Math.Abs(m_StartPoint.Y - m_EndPoint.Y))
                    End If
                    m_CurrentWords = FindWords(RECT)
                    Dim WE As New FBEventArgs.WordsClickEventArgs
                    WE.Words = m_CurrentWords
                    WE.Mouse = e
                    WE.Keys = ModifierKeys

                    RaiseEvent FB_WordsSelection(WE)
                Else

                    ' A click selects the single word under the pointer, which may be Nothing.
                    Dim w As Word = FindWord(New Point(e.X, e.Y))
                    Dim WE As New FBEventArgs.WordClickEventArgs
                    WE.Word = w
                    WE.Mouse = e
                    WE.Keys = ModifierKeys
                    RaiseEvent FB_WordClick(WE)
                End If
                Me.Focus()
            ElseIf e.Button = MouseButtons.Right Then
            End If
        End If
        ' Every path that reaches here clears the drag flag before FB_Image_MouseUp is raised.
        m_PicAltering = False
        RaiseEvent FB_Image_MouseUp(sender, e)
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Static, so the last hovered word survives between calls and FB_WordOver fires only when
        ' it changes.
        Static ti As Word = Nothing
        If m_bRotate = True Then
            Exit Sub
        End If
        If m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationEdit And m_bRotate = False Then
            If m_ShowAnno And Not m_Dragging Is Nothing Then
                ' Converts the mouse movement to image pixels (10 screen px at a ratio of 0.5 is
                ' 20) and offsets the annotation's Position.
                Dim new_rect As New Rectangle(m_Dragging.Position.Left + ((e.X - m_StartPoint.X) / (PictureBox1.Width / PictureBox1.Image.Width)), m_Dragging.Position.Top + ((e.Y - m_StartPoint.Y) / (PictureBox1.Height / PictureBox1.Image.Height)), m_Dragging.Position.Width, m_Dragging.Position.Height)
                m_Dragging.Position = New Rectangle(new_rect.Left, new_rect.Top, new_rect.Width, new_rect.Height)
                If (m_Dragging.Type = FBEnumerations.AnnoType.Freehand) Then
                    Dim gp As Drawing2D.GraphicsPath = m_Dragging.GetGraphicsPath()
                    If Not gp Is Nothing Then
                        Dim newGp As New Drawing2D.GraphicsPath
                        newGp.StartFigure()
                        For n As Long = 0 To gp.PathPoints.Length - 2
                            ' Freehand points are shifted by the same image-pixel offset and the
                            ' path is rebuilt line by line.
                            newGp.AddLine(CSng(gp.PathPoints(n).X + ((e.X - m_StartPoint.X) / (PictureBox1.Width / PictureBox1.Image.Width))), CSng(gp.PathPoints(n).Y + ((e.Y - m_StartPoint.Y) / (PictureBox1.Height / PictureBox1.Image.Height))), CSng(gp.PathPoints(n + 1).X + ((e.X - m_StartPoint.X) / (PictureBox1.Width / PictureBox1.Image.Width))), CSng(gp.PathPoints(n + 1).Y + ((e.Y - m_StartPoint.Y) / (PictureBox1.Height / PictureBox1.Image.Height))))

                        Next
                        m_Dragging.SetGraphicsPath(newGp)
                    End If
                End If
                Repaint()
                DrawResizer()
                ' Moving the start point to the current position makes each move apply only the
                ' change since the previous event.
                m_StartPoint.X = e.X
                m_StartPoint.Y = e.Y
            End If
        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Zoom And m_PicAltering And e.Button = MouseButtons.Left Then
            Dim p As Point = e.Location

            ' Erase the previous rubber band, store the new corner, draw the new one.
            If m_EndPoint.X <> -1 Then
                DrawReversibleRectangle(m_StartPoint, m_EndPoint)
            End If

            m_EndPoint = p
            DrawReversibleRectangle(m_StartPoint, p)

        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Pan And m_PicAltering Then
            ' Both axes must change. AutoScrollPosition reads back negative, so subtracting it
            ' gives a positive offset: start 100, now 80 and a read of -300 give 100-80+300 = 320.
            If Not m_StartPoint.X = e.X And Not m_StartPoint.Y = e.Y Then
                ' With the flag off while the scroll is set, any MouseMove raised during the
                ' scroll does not pan again.
                m_PicAltering = False
                Dim x As Integer = m_StartPoint.X - e.X - ViewPanel.AutoScrollPosition.X
                Dim y As Integer = m_StartPoint.Y - e.Y - ViewPanel.AutoScrollPosition.Y
                Dim p As New Point(x, y)
                ViewPanel.AutoScrollPosition = p
                m_PicAltering = True
            End If


        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationAdd Then

            Dim currentP As New Point(e.X, e.Y)
            ' Builds the capture rectangle by quadrant so width and height stay positive. When
            ' either coordinate equals the start, no branch matches and m_captureR keeps its
            ' earlier value.
            Dim SX As Integer = Math.Abs(currentP.X - m_sP.X)
            Dim SY As Integer = Math.Abs(currentP.Y - m_sP.Y)
            If m_capture Then
                If (currentP.X > m_sP.X And currentP.Y > m_sP.Y) Then
                    m_captureR = New Rectangle(m_sP.X, m_sP.Y, SX, SY)
                ElseIf (currentP.X < m_sP.X And currentP.Y < m_sP.Y) Then
                    m_captureR = New Rectangle(currentP.X, currentP.Y, SX, SY)
                ElseIf (currentP.X > m_sP.X And currentP.Y < m_sP.Y) Then
                    m_captureR = New Rectangle(m_sP.X, currentP.Y, SX, SY)
                ElseIf (currentP.X < m_sP.X And currentP.Y > m_sP.Y) Then
                    m_captureR = New Rectangle(currentP.X, m_sP.Y, SX, SY)
                End If
                If e.Button = MouseButtons.Left And m_CurrentAnno.Type = FBEnumerations.AnnoType.Freehand Then
                    Try
                        ' Each move adds a zero-length line at the pointer, so the stroke collects
                        ' one point per event; failures are ignored.
                        mousePath.AddLine(e.X, e.Y, e.X, e.Y)
                    Catch exx As Exception

                    End Try
                End If
                ' Refresh repaints immediately so the growing shape follows the pointer.
                Refresh()
            End If

        ElseIf m_ViewMode = FBEnumerations.ViewModeEnum.Indexing Then
            If m_PicAltering And e.Button = MouseButtons.Left Then
                Dim p As Point = e.Location

                If m_EndPoint.X <> -1 Then
                    DrawReversibleRectangle(m_StartPoint, m_EndPoint)
                End If

                m_EndPoint = p
                DrawReversibleRectangle(m_StartPoint, p)
                Dim RECT As Rectangle
                If m_StartPoint.X < m_EndPoint.X Then
                    RECT = New Rectangle(m_StartPoint.X, m_StartPoint.Y, m_EndPoint.X - m_StartPoint.X, m_EndPoint.Y - m_StartPoint.Y)

                Else
                    RECT = New Rectangle(m_EndPoint.X, m_EndPoint.Y, m_StartPoint.X - m_EndPoint.X, m_StartPoint.Y - m_EndPoint.Y)
                End If
                ' The selected words are recomputed on every move, and the box is invalidated so
                ' the highlight tracks the rectangle.
                m_CurrentWords = FindWords(RECT)
                PictureBox1.Invalidate()
            ElseIf Not m_PicAltering Then
                Dim w As Word = FindWord(New Point(e.X, e.Y))
                If w Is Nothing = False Then
                    ' Notifies FB_WordOver only when the pointer moves onto a different word, and
                    ' highlights just that word.
                    If ti Is Nothing OrElse w Is ti = False Then
                        ti = w
                        m_CurrentWords.Clear()
                        m_CurrentWords.Add(ti)
                        PictureBox1.Invalidate()
                        Dim WE As New FBEventArgs.WordClickEventArgs
                        WE.Keys = ModifierKeys
                        WE.Word = ti
                        WE.Mouse = e
                        RaiseEvent FB_WordOver(WE)
                    End If
                Else
                    ' Leaving all words sends one FB_WordOver with an empty Word that has a zero
                    ' rectangle on the current page.
                    If Not ti Is Nothing Then

                        ti = Nothing

                        PictureBox1.Invalidate()
                        Dim WE As New FBEventArgs.WordClickEventArgs
                        WE.Keys = ModifierKeys
                        WE.Word = New Word(m_DocumentID, String.Empty, m_CurrentPage, New Rectangle(0, 0, 0, 0))
                        WE.Mouse = e
                        RaiseEvent FB_WordOver(WE)
                    End If
                End If
                ' The last hovered word is always recorded so the next move can compare against
                ' it.
                ti = w

            End If

        End If
        ' While a non-text annotation is dragged, picResize is scrolled into view unless it lies
        ' past PictureBox1's bottom or right edge.
        If Not m_Dragging Is Nothing Then
            If m_CurrentAnno.Type <> FBEnumerations.AnnoType.Text Then
                Me.AutoScroll = True
                If Not picResize.Location.Y > PictureBox1.Bounds.Bottom Then
                    If Not picResize.Location.X > PictureBox1.Bounds.Right Then
                        ViewPanel.ScrollControlIntoView(picResize)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hit test in screen pixels. Word bounds are scaled by the width ratio alone for both axes,
    ''' and the edges count as inside. At a ratio of 0.5, a word with Left 400 and Width 100 covers
    ''' X 200 to 250.
    ''' </summary>
    Private Function FindWord(ByVal p As Point) As Word
        Dim vfactor As Single
        vfactor = CSng(PictureBox1.Width / PictureBox1.Image.Width)
        For Each w As Word In m_Document.Words
            ' Word.Page is compared with m_CurrentPage - 1, so the two page numbers are offset by
            ' one.
            If w.Page = m_CurrentPage - 1 Then
                If p.X >= w.Left * vfactor AndAlso p.X <= (w.Left + w.Width) * vfactor Then
                    If p.Y >= w.Top * vfactor AndAlso p.Y <= (w.Top + w.Height) * vfactor Then
                        ' The first match in m_Document.Words order wins; with no match the result
                        ' is Nothing.
                        Return w
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function
End Class
End Namespace
