Namespace Viewers

    ''' <summary>
    ''' The annotation tool strip: new annotations, colour, opacity, font, delete, save and burn-in
    ''' of the current document view's annotations.
    ''' </summary>
    Partial Public Class DocumentViewer

        ''' <summary>
        ''' Every new-annotation tool button goes through here, and the click does nothing when no
        ''' document view is current; BinaryData is passed on unchanged.
        ''' </summary>
        Private Sub NewAnnotation(ByVal AnnoType As FBEnumerations.AnnoType, Optional ByVal BinaryData As Byte() = Nothing)
            If m_CurrentDocView Is Nothing Then Exit Sub
            m_CurrentDocView.NewAnnotation(AnnoType, BinaryData)
        End Sub

        Private Sub AnnoRect_Click(sender As Object, e As System.EventArgs) Handles AnnoRect.Click
            NewAnnotation(FBEnumerations.AnnoType.Rectangle)
        End Sub

        Private Sub AnnoCircle_Click(sender As Object, e As System.EventArgs) Handles AnnoCircle.Click
            NewAnnotation(FBEnumerations.AnnoType.Ellipse)
        End Sub

        Private Sub AnoHighlight_Click(sender As Object, e As System.EventArgs) Handles AnoHighlight.Click
            NewAnnotation(FBEnumerations.AnnoType.Highlight)
        End Sub

        Private Sub AnnoRedact_Click(sender As Object, e As System.EventArgs) Handles AnnoRedact.Click
            NewAnnotation(FBEnumerations.AnnoType.Redaction)
        End Sub

        Private Sub AnnoFreehand_Click(sender As Object, e As System.EventArgs) Handles AnnoFreehand.Click
            NewAnnotation(FBEnumerations.AnnoType.Freehand)
        End Sub

        Private Sub AnnoText_Click(sender As Object, e As System.EventArgs) Handles AnnoText.Click
            NewAnnotation(FBEnumerations.AnnoType.Text)
        End Sub

        Private Sub AnnoSticky_Click(sender As Object, e As System.EventArgs) Handles AnnoSticky.Click
            NewAnnotation(FBEnumerations.AnnoType.Sticky)
        End Sub

        ''' <summary>
        ''' Each colour, opacity, font and delete handler exits early when this returns Nothing,
        ''' either because no view is current or because the view has no selected annotation.
        ''' </summary>
        Private Function CurrentAnnotation() As Annotation
            If m_CurrentDocView Is Nothing Then Return Nothing
            Return m_CurrentDocView.CurrentAnnotation
        End Function

        ''' <summary>
        ''' Only an unchanged annotation is turned into Edit, so one already flagged, such as Add,
        ''' keeps its flag. m_CurrentDocView is not checked here; callers pass an annotation taken
        ''' from it, so it is set.
        ''' </summary>
        Private Sub AnnoChanged(ByVal Anno As Annotation)
            If Anno.SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange Then Anno.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Edit
            m_CurrentDocView.Repaint()
        End Sub

        ''' <summary>
        ''' Gives the selected annotation the colour.
        ''' </summary>
        Private Sub AnnoSetColor(ByVal Color As FBEnumerations.AnnoColor)
            Dim Anno As Annotation = CurrentAnnotation()
            If Anno Is Nothing Then Exit Sub
            Anno.Color = Color
            AnnoChanged(Anno)
        End Sub

        Private Sub BlackToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BlackToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Black)
        End Sub

        Private Sub GrayToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles GrayToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Gray)
        End Sub

        Private Sub BlueToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BlueToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Blue)
        End Sub

        Private Sub RedToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RedToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Red)
        End Sub

        Private Sub PurpleToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PurpleToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Purple)
        End Sub

        Private Sub GreenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles GreenToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Green)
        End Sub

        Private Sub LightBlueToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles LightBlueToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.LightBlue)
        End Sub

        Private Sub YellowToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles YellowToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.Yellow)
        End Sub

        Private Sub LightGrayToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles LightGrayToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.LightGray)
        End Sub

        Private Sub WhiteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles WhiteToolStripMenuItem.Click
            AnnoSetColor(FBEnumerations.AnnoColor.White)
        End Sub

        ''' <summary>
        ''' The value is stored as given: the fixed items pass 100, 75, 50, 25 or 10, and the slider
        ''' passes its current value.
        ''' </summary>
        Private Sub AnnoSetOpacity(ByVal Opacity As Integer)
            Dim Anno As Annotation = CurrentAnnotation()
            If Anno Is Nothing Then Exit Sub
            Anno.Opacity = Opacity
            AnnoChanged(Anno)
        End Sub

        ''' <summary>
        ''' The drop-down button itself opens its list; its items set the opacity.
        ''' </summary>
        Private Sub AnnoOpacity_Click(sender As Object, e As System.EventArgs) Handles AnnoOpacity.Click
            AnnoOpacity.ShowDropDown()
        End Sub

        Private Sub AnnoOpacity_100_Click(sender As Object, e As System.EventArgs) Handles AnnoOpacity_100.Click
            AnnoSetOpacity(100)
        End Sub

        Private Sub AnnoOpacity_75_Click(sender As Object, e As System.EventArgs) Handles AnnoOpacity_75.Click
            AnnoSetOpacity(75)
        End Sub

        Private Sub AnnoOpacity_50_Click(sender As Object, e As System.EventArgs) Handles AnnoOpacity_50.Click
            AnnoSetOpacity(50)
        End Sub

        Private Sub AnnoOpacity_25_Click(sender As Object, e As System.EventArgs) Handles AnnoOpacity_25.Click
            AnnoSetOpacity(25)
        End Sub

        Private Sub AnnoOpacity_10_Click(sender As Object, e As System.EventArgs) Handles AnnoOpacity_10.Click
            AnnoSetOpacity(10)
        End Sub

        ''' <summary>
        ''' Custom opacity: the slider panel opens on the annotation's opacity and sets it as it
        ''' moves; it closes when released or left.
        ''' </summary>
        Private Sub CustomToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CustomToolStripMenuItem.Click
            Dim Anno As Annotation = CurrentAnnotation()
            If Anno Is Nothing Then Exit Sub
            ' Setting Value outside Minimum..Maximum would throw, so the stored opacity is clamped
            ' first; if Maximum were 100, an opacity of 120 becomes 100. The panel is still hidden
            ' at this point, so the ValueChanged raised here does not write back to the
            ' annotation.
            tkbOpacity.Value = Math.Max(tkbOpacity.Minimum, Math.Min(tkbOpacity.Maximum, Anno.Opacity))
            ' The label is set here as well because ValueChanged does not fire when the clamped
            ' value equals the slider's current value.
            lblOpacity.Text = tkbOpacity.Value.ToString & "%"
            pnlOpacity.Visible = True
            pnlOpacity.BringToFront()
            tkbOpacity.Focus()
        End Sub

        Private Sub tkbOpacity_ValueChanged(sender As Object, e As System.EventArgs) Handles tkbOpacity.ValueChanged
            lblOpacity.Text = tkbOpacity.Value.ToString & "%"
            ' The visibility check keeps slider changes from touching the annotation while the
            ' panel is closed, including the change made while it is being opened.
            If pnlOpacity.Visible Then AnnoSetOpacity(tkbOpacity.Value)
        End Sub

        ''' <summary>
        ''' Mouse up, focus loss and leaving the slider each hide the panel, and any later value
        ''' change is then ignored by ValueChanged.
        ''' </summary>
        Private Sub tkbOpacity_Close(sender As Object, e As System.EventArgs) Handles tkbOpacity.MouseUp, tkbOpacity.LostFocus, tkbOpacity.MouseLeave
            pnlOpacity.Visible = False
        End Sub

        Private Sub AnnoFont_Click(sender As Object, e As System.EventArgs) Handles AnnoFont.Click
            Dim Anno As Annotation = CurrentAnnotation()
            If Anno Is Nothing Then Exit Sub
            Using Dlg As New FontDialog
                ' Masking with 7 keeps Bold (1), Italic (2) and Underline (4) and drops Strikeout
                ' (8); for example, a style of 9 (Bold and Strikeout) becomes 1.
                Dim Style As FontStyle = CType(CInt(Anno.Font.Style) And 7, FontStyle)
                Try
                    ' The size is raised to at least 1 because a Font needs a positive size; if
                    ' the font still cannot be built, the dialog opens on its default font
                    ' instead.
                    Dlg.Font = New Font(Anno.Font.Name, Math.Max(1.0F, Anno.Font.Size), Style)
                Catch ex As Exception
                End Try
                ' Cancelling exits before the font is replaced, so the annotation is not flagged
                ' as edited and is not repainted.
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ' Bold, italic and underline are the low bits of both styles.
                Anno.Font = New Annotation.FBFontType(Dlg.Font.Name, Dlg.Font.Size, CType(CInt(Dlg.Font.Style) And 7, FBEnumerations.AnnoFontStyle))
            End Using
            AnnoChanged(Anno)
        End Sub

        ''' <summary>
        ''' Removes the selected annotation; one already stored is deleted from the store.
        ''' </summary>
        Private Sub AnnoDelete_Click(sender As Object, e As System.EventArgs) Handles AnnoDelete.Click
            Dim Anno As Annotation = CurrentAnnotation()
            If Anno Is Nothing OrElse m_Document Is Nothing Then Exit Sub
            ' If the lock event comes back cancelled, the delete stops before anything changes.
            If LockEventRaiser(m_Document).Cancel Then Exit Sub
            ' Only an annotation with a nonzero ID that is not flagged Add is deleted from the
            ' store; a new, unsaved one is only dropped from the document's list.
            If Anno.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Add AndAlso Anno.ID <> 0 Then Anno.Delete()
            m_Document.Annotations.Remove(Anno)
            ' The selection is cleared before SetAnnoButtons so the buttons reflect that nothing
            ' is selected.
            m_CurrentDocView.CurrentAnnotation = Nothing
            SetAnnoButtons()
            m_CurrentDocView.Repaint()
        End Sub

        ''' <summary>
        ''' Stores the document's new and changed annotations.
        ''' </summary>
        Private Sub AnnoSave_Click(sender As Object, e As System.EventArgs) Handles AnnoSave.Click
            If m_Document Is Nothing Then Exit Sub
            ' Saving is subject to the same lock check as deleting and burning in.
            If LockEventRaiser(m_Document).Cancel Then Exit Sub
            m_Document.Annotations.Sync()
        End Sub

        Private Sub AnnoBurnInSelected_Click(sender As Object, e As System.EventArgs) Handles AnnoBurnInSelected.Click
            If m_CurrentDocView Is Nothing OrElse m_Document Is Nothing Then Exit Sub
            If LockEventRaiser(m_Document).Cancel Then Exit Sub
            ' Setting BurnInAll to False before AnnoBurnIn limits the burn-in to the selected
            ' annotation; the flag stays set on the view afterwards.
            m_CurrentDocView.BurnInAll = False
            m_CurrentDocView.AnnoBurnIn()
        End Sub

        Private Sub AnnoBurnInAll_Click(sender As Object, e As System.EventArgs) Handles AnnoBurnInAll.Click
            If m_CurrentDocView Is Nothing OrElse m_Document Is Nothing Then Exit Sub
            If LockEventRaiser(m_Document).Cancel Then Exit Sub
            ' Sticky notes are not burned in: warn first unless the user chose not to be shown it
            ' again (frmStickNoteWarning stores "False").
            If CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Anno-ShowStickyNoteWarning", "True")) <> "False" Then
                Using Warning As New frmStickNoteWarning
                    Warning.ShowDialog(Me)
                End Using
            End If
            ' The warning does not cancel anything: the burn-in of all annotations goes ahead once
            ' the dialog closes.
            m_CurrentDocView.BurnInAll = True
            m_CurrentDocView.AnnoBurnIn()
        End Sub

        Private Sub btnShowHideOverlay_Click(sender As Object, e As System.EventArgs) Handles btnShowHideOverlay.Click
            ' The current and inactive views both get the button's checked state, and a view that
            ' is Nothing is skipped, so this also works when only one view exists.
            For Each DV As Interfaces.iDocView In New Interfaces.iDocView() {m_CurrentDocView, m_InactiveDocView}
                If DV Is Nothing Then Continue For
                DV.ShowOverlay = btnShowHideOverlay.Checked
                DV.Repaint()
            Next
        End Sub

    End Class

End Namespace
