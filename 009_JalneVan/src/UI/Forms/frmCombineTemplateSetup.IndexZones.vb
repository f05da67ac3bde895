Namespace UI.Forms
Partial Public Class frmCombineTemplateSetup

#Region "Zone rows"
    ''' <summary>One more than the highest KeywordID in the list (1 for an empty list).</summary>
    Private Function GetNewKeywordID(ByVal Values As List(Of MatchingValueDynamic)) As Long
        ' Starting at 0 means an empty list gives 1, and IDs of 0 or below never raise the result.
        ' For IDs 2, 5 and 3 the result is 6. Gaps left by deleted entries are not reused.
        Dim id As Long = 0
        For Each mv As MatchingValueDynamic In Values
            If mv.KeywordID > id Then id = mv.KeywordID
        Next
        Return id + 1
    End Function

    ''' <summary>One more than the highest number in the index zones' IZn names.</summary>
    Private Function GetNewIndexZoneID() As Long
        ' The number is read from the zone name rather than stored, so the names "IZ1" and "IZ4"
        ' give 5.
        Dim id As Long = 0
        For Each iz As IndexZone In m_IndexZones
            Dim n As Long
            ' Replace strips every "IZ" in the name, not only the prefix. Names whose remainder is
            ' not a whole number are skipped and don't count toward the highest.
            If Long.TryParse(iz.Name.Replace("IZ", ""), n) AndAlso n > id Then id = n
        Next
        Return id + 1
    End Function

    ''' <summary>
    ''' Returns the first zone whose field number matches, or Nothing when no zone uses that field.
    ''' </summary>
    Private Function FindIndexZoneInTempCollectionByFieldNumber(ByVal FieldNumber As Integer) As IndexZone
        For Each iz As IndexZone In m_IndexZones
            If iz.FieldNumber = FieldNumber Then Return iz
        Next
        Return Nothing
    End Function

    Private Function FindMatchingValue(ByVal Name As String) As MatchingValueDynamic
        ' List.Find returns the first entry with this exact name, or Nothing. The grid's column 0
        ' text is the key that ties each row to its entry.
        Return m_MatchingValuesDynamic.Find(Function(mv) mv.Name = Name)
    End Function

    Private Function FindIndexZone(ByVal Name As String) As IndexZone
        Return m_IndexZones.Find(Function(iz) iz.Name = Name)
    End Function

    ''' <summary>
    ''' The grid columns are 0 for the name, 1 for the zone type, 2 for the keyword lookup box and 3
    ''' for the page range. An empty zone type or page range leaves that cell's current text as it
    ''' was.
    ''' </summary>
    Private Sub FillRow(ByVal Row As Integer, ByVal Name As String, ByVal ZoneType As String, ByVal KeyWord As String, ByVal PageRange As String)
        ctlFieldSetupControl.Cell(Row, 0).Text = Name
        If Not String.IsNullOrEmpty(ZoneType) Then ctlFieldSetupControl.Cell(Row, 1).Text = ZoneType
        CType(ctlFieldSetupControl.Cell(Row, 2), ctlLookupTextBox).txtMatchZone.Text = KeyWord
        If Not String.IsNullOrEmpty(PageRange) Then ctlFieldSetupControl.Cell(Row, 3).Text = PageRange
    End Sub

    Private Sub FillMatchingValues()
        ' The grid is cleared first. Each value fills the current row, and AddNewRow then adds the
        ' next row, so the grid ends with one extra row after the last value.
        ctlFieldSetupControl.ResetSetup()
        For Each mv As MatchingValueDynamic In m_MatchingValuesDynamic
            FillRow(ctlFieldSetupControl.CurrentRowIndex, mv.Name, mv.ZoneType, mv.KeyWord, mv.PageRange)
            ctlFieldSetupControl.AddNewRow()
        Next
    End Sub

    Private Sub FillIndexZones()
        ctlFieldSetupControl.ResetSetup()
        For Each iz As IndexZone In m_IndexZones
            Dim r As Integer = ctlFieldSetupControl.CurrentRowIndex
            FillRow(r, iz.Name, iz.ZoneType, iz.KeyWord, iz.PageRange)
            ' Column 4 holds the field combo. The item whose Number equals the zone's FieldNumber
            ' is selected. If none matches, the selection is left as it was.
            Dim cboField As ComboBox = CType(ctlFieldSetupControl.Cell(r, 4), ComboBox)
            For Each f As Object In cboField.Items
                If CType(f, Field).Number = iz.FieldNumber Then cboField.SelectedItem = f
            Next
            ctlFieldSetupControl.AddNewRow()
        Next
    End Sub

    ''' <summary>A new document was loaded: zones drawn on the old one no longer apply.</summary>
    Private Sub ResetKeywords()
        ' Matching values are dropped entirely. Index zones keep their name, field, type, page
        ' range and script, and lose only the keyword and rectangle, which were taken from the old
        ' document.
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            m_MatchingValuesDynamic.Clear()
            m_MatchingValueDynamicNameToEdit = String.Empty
            m_MatchingValueDynamicToEdit = Nothing
            FillMatchingValues()
        Else
            For Each iz As IndexZone In m_IndexZones
                iz.KeyWord = String.Empty
                iz.OCRZone = Nothing
            Next
            FillIndexZones()
        End If
    End Sub

    ''' <summary>Reads the grid into the index zones and stores them in the template.</summary>
    Private Function SaveIndexFields() As Boolean
        Try
            ' Reading starts at row 1, so row 0 of tblFieldSetup is never read. Each row is pushed
            ' into m_IndexZones first, which can also create zones for rows that have a keyword
            ' and a field but no drawn zone.
            For r As Integer = 1 To ctlFieldSetupControl.tblFieldSetup.RowCount - 1
                UpdateValuesCollection(r)
            Next
            ' The template's list is rebuilt from the Clone of each form zone rather than from the
            ' form's own objects.
            CurrentTemplate.TemplateMap.IndexZones.Clear()
            For Each iz As IndexZone In m_IndexZones
                CurrentTemplate.TemplateMap.IndexZones.Add(CType(iz.Clone, IndexZone))
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>The smallest rectangle holding every word.</summary>
    Private Function GenRectMultipleKeyWords(ByVal Words As List(Of Word)) As Rectangle
        ' Rectangle.Empty marks "nothing yet", and the first word replaces it. For words at
        ' (10,10,20,5) and (40,12,10,5), the union is (10,10,40,7). An empty list returns
        ' Rectangle.Empty.
        Dim rect As Rectangle = Rectangle.Empty
        For Each w As Word In Words
            Dim wr As New Rectangle(w.Left, w.Top, w.Width, w.Height)
            rect = If(rect.IsEmpty, wr, Rectangle.Union(rect, wr))
        Next
        Return rect
    End Function

    ''' <summary>Puts the zone's OCR rectangle on the document, once.</summary>
    Private Sub DrawIndexZone(ByVal IZ As IndexZone)
        If IZ Is Nothing OrElse IZ.OCRZone Is Nothing OrElse DocView1.Document Is Nothing Then Exit Sub
        ' The annotation ID comes from the digits of the name, so "IZ3" gives 3. CLng throws if
        ' the rest of the name is not numeric. Tag carries the field number, and
        ' UpdateValuesCollection keeps it current.
        IZ.OCRZone.ID = CLng(IZ.Name.Replace("IZ", ""))
        IZ.OCRZone.Tag = IZ.FieldNumber
        ' The IndexOf check keeps the same annotation from being added twice when a zone is drawn
        ' again.
        If DocView1.Document.Annotations.IndexOf(IZ.OCRZone) < 0 Then DocView1.Document.Annotations.Add(IZ.OCRZone)
    End Sub

    Private Sub RemoveZone(ByVal Zone As Annotation)
        ' Nothing is done unless the annotation is actually on the shown document.
        If Zone IsNot Nothing AndAlso DocView1.Document IsNot Nothing AndAlso DocView1.Document.Annotations.IndexOf(Zone) >= 0 Then
            DocView1.Document.Annotations.Remove(Zone)
        End If
    End Sub

    ''' <summary>Makes the words the zone of the grid row (a new matching value or index zone if the row has none).</summary>
    Private Sub SetRowZone(ByVal Row As Integer, ByVal Words As List(Of Word))
        ' An empty selection leaves the row and the document unchanged. The zone's page comes from
        ' the first word alone, plus one.
        If Words.Count = 0 Then Exit Sub
        Dim anno As New Annotation
        anno.Type = FBEnumerations.AnnoType.Highlight
        anno.Position = GenRectMultipleKeyWords(Words)
        anno.Page = Words(0).Page + 1
        anno.Opacity = 50
        ' The row's name is the lookup key. A row with no entry yet gets a new one, whose name is
        ' written back to cell 0 so later lookups by row find it.
        Dim name As String = ctlFieldSetupControl.CellText(Row, 0)
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            Dim mv As MatchingValueDynamic = FindMatchingValue(name)
            If mv Is Nothing Then
                mv = New MatchingValueDynamic
                mv.KeywordID = GetNewKeywordID(m_MatchingValuesDynamic)
                ' A new matching value is named from its keyword ID, so ID 3 gives "MZ3".
                mv.Name = "MZ" & mv.KeywordID.ToString
                m_MatchingValuesDynamic.Add(mv)
                ctlFieldSetupControl.Cell(Row, 0).Text = mv.Name
            End If
            ' The previous rectangle is taken off the document before the new one is added, so a
            ' row never shows two zones.
            RemoveZone(mv.OCRZone)
            mv.ZoneType = "Zonal Keyword"
            ctlFieldSetupControl.Cell(Row, 1).Text = mv.ZoneType
            ' ID and Tag tie the annotation back to this matching value.
            ' DocView1_AnnotationSelected later finds the entry by comparing annotation
            ' references.
            mv.Page = CInt(anno.Page)
            anno.ID = mv.KeywordID
            anno.Tag = mv.Name
            mv.OCRZone = anno
            DocView1.Document.Annotations.Add(anno)
        Else
            Dim iz As IndexZone = FindIndexZone(name)
            ' A new index zone takes its type from cell 1. UpdateValuesCollection then copies the
            ' keyword, type, page range and field from the row, and DrawIndexZone sets the ID and
            ' Tag and shows the rectangle.
            If iz Is Nothing Then
                iz = New IndexZone
                iz.Name = "IZ" & GetNewIndexZoneID().ToString
                iz.ZoneType = ctlFieldSetupControl.CellText(Row, 1)
                m_IndexZones.Add(iz)
                ctlFieldSetupControl.Cell(Row, 0).Text = iz.Name
            End If
            RemoveZone(iz.OCRZone)
            iz.Page = CInt(anno.Page)
            iz.MultipleWords = Words
            iz.OCRZone = anno
            UpdateValuesCollection(Row)
            DrawIndexZone(iz)
        End If
        DocView1.Repaint()
    End Sub
#End Region

#Region "Field setup control events"
    ''' <summary>
    ''' The row's entry becomes the one being edited, according to the screen mode. Its rectangle is
    ''' selected in the viewer only when it has one and a document is open.
    ''' </summary>
    Private Sub ControlsGotFocus(ByVal RowIndex As Integer)
        Dim name As String = ctlFieldSetupControl.CellText(RowIndex, 0)
        Dim zone As Annotation = Nothing
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            m_MatchingValueDynamicNameToEdit = name
            m_MatchingValueDynamicToEdit = FindMatchingValue(name)
            If m_MatchingValueDynamicToEdit IsNot Nothing Then zone = m_MatchingValueDynamicToEdit.OCRZone
        Else
            m_IndexZoneName = name
            m_IndexZoneToEdit = FindIndexZone(name)
            If m_IndexZoneToEdit IsNot Nothing Then zone = m_IndexZoneToEdit.OCRZone
        End If
        If zone IsNot Nothing AndAlso DocView1.Document IsNot Nothing Then
            DocView1.CurrentAnnotation = zone
            DocView1.Repaint()
        End If
    End Sub

    ''' <summary>Copies a grid row's cells into its matching value or index zone.</summary>
    Private Sub UpdateValuesCollection(ByVal RowIndex As Integer)
        Dim name As String = ctlFieldSetupControl.CellText(RowIndex, 0)
        Dim keyword As String = ctlFieldSetupControl.CellText(RowIndex, 2)
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            Dim mv As MatchingValueDynamic = FindMatchingValue(name)
            ' In matching-value mode, only rows that already have an entry are updated. Rows
            ' without one are ignored.
            If mv Is Nothing Then Exit Sub
            mv.KeyWord = keyword
            mv.PageRange = ctlFieldSetupControl.CellText(RowIndex, 3)
        Else
            Dim cboField As ComboBox = TryCast(ctlFieldSetupControl.Cell(RowIndex, 4), ComboBox)
            ' A row whose cell 4 is not a combo is ignored.
            If cboField Is Nothing Then Exit Sub
            Dim iz As IndexZone = FindIndexZone(name)
            If iz Is Nothing Then
                ' A row with no zone creates one only when it has a keyword and a chosen field.
                ' The new zone's page is ZonePage, the page current at the last mouse-down or
                ' document load.
                If String.IsNullOrEmpty(keyword) OrElse cboField.SelectedItem Is Nothing Then Exit Sub
                iz = New IndexZone
                iz.Name = "IZ" & GetNewIndexZoneID().ToString
                iz.Page = ZonePage
                m_IndexZones.Add(iz)
                ctlFieldSetupControl.Cell(RowIndex, 0).Text = iz.Name
            End If
            iz.KeyWord = keyword
            iz.ZoneType = ctlFieldSetupControl.CellText(RowIndex, 1)
            iz.PageRange = ctlFieldSetupControl.CellText(RowIndex, 3)
            ' The field is copied only while one is selected, so clearing the combo keeps the
            ' zone's old field. The rectangle's Tag follows the field number, as in DrawIndexZone.
            If cboField.SelectedItem IsNot Nothing Then
                Dim f As Field = CType(cboField.SelectedItem, Field)
                iz.FieldNumber = f.Number
                iz.FieldName = f.Name
                If iz.OCRZone IsNot Nothing Then iz.OCRZone.Tag = f.Number
            End If
        End If
    End Sub

    Private Sub ZoneTypeChanged(ByVal RowIndex As Integer, ByVal ZoneType As String)
        Dim name As String = ctlFieldSetupControl.CellText(RowIndex, 0)
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            Dim mv As MatchingValueDynamic = FindMatchingValue(name)
            If mv Is Nothing Then Exit Sub
            mv.ZoneType = ZoneType
            ' The upper-case compare accepts any casing. A keyword-only value has no rectangle, so
            ' its zone is removed from the document and cleared from the entry.
            If ZoneType.ToUpper = "KEYWORD ONLY" Then
                RemoveZone(mv.OCRZone)
                mv.OCRZone = Nothing
            End If
        Else
            Dim iz As IndexZone = FindIndexZone(name)
            If iz IsNot Nothing Then iz.ZoneType = ZoneType
        End If
        DocView1.Repaint()
    End Sub

    Private Sub KeyWordMouseHover(ByVal RowIndex As Integer)
        ' The label shows column 0, the name, in matching-value mode and column 4, the field,
        ' otherwise. lblHover shows the keyword cell.
        lblFieldName.Text = ctlFieldSetupControl.CellText(RowIndex, If(CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues, 0, 4))
        lblHover.Text = ctlFieldSetupControl.CellText(RowIndex, 2)
    End Sub

    ''' <summary>Edits the script run on the index zone's value.</summary>
    Private Sub ShowScriptDialog(ByVal RowIndex As Integer)
        ' Only rows that already have an index zone can carry a script.
        Dim iz As IndexZone = FindIndexZone(ctlFieldSetupControl.CellText(RowIndex, 0))
        If iz Is Nothing Then Exit Sub
        Dim frm As New frmPreviewText
        frm.PreviewText = iz.ScriptText
        ' The script is replaced only on OK, and the dialog is disposed either way once it closes.
        If frm.ShowDialog() = DialogResult.OK Then iz.ScriptText = frm.txtPreviewText.Text
        frm.Dispose()
    End Sub

    ''' <summary>The next words chosen on the document become this row's zone, its keyword unchanged.</summary>
    Private Sub ConfigureZone(ByVal RowIndex As Integer)
        ctlFieldSetupControl.CurrentRowIndex = RowIndex
        ' bSetZone makes the next word selection in DocView1_FB_WordsSelection go to SetRowZone
        ' for this row. That handler clears the flag after one use.
        bSetZone = True
        SetViewMode(FBEnumerations.ViewModeEnum.Indexing)
        ShowStatus("Select the zone on the document")
    End Sub

    ''' <summary>
    ''' Answering No sets Cancel and keeps the row. On Yes, the name is looked up in both lists
    ''' whatever the mode, and any match loses its rectangle and its list entry.
    ''' </summary>
    Private Sub Before_DeleteRow(ByVal RowIndex As Integer, ByRef Cancel As Boolean)
        If MessageBox.Show("Delete this row?", m_AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Cancel = True
            Exit Sub
        End If
        Dim name As String = ctlFieldSetupControl.CellText(RowIndex, 0)
        Dim mv As MatchingValueDynamic = FindMatchingValue(name)
        If mv IsNot Nothing Then
            RemoveZone(mv.OCRZone)
            m_MatchingValuesDynamic.Remove(mv)
        End If
        Dim iz As IndexZone = FindIndexZone(name)
        If iz IsNot Nothing Then
            RemoveZone(iz.OCRZone)
            m_IndexZones.Remove(iz)
        End If
        DocView1.Repaint()
    End Sub

    Private Sub IndexFieldsSaveClick()
        ' Variables are saved only after the index fields were stored without error.
        If SaveIndexFields() Then SaveVariables()
    End Sub

    Private Sub IndexFieldsSaveAndCloseClick()
        If SaveIndexFields() Then
            SaveVariables()
            ' Setting DialogResult closes the form when it was shown with ShowDialog.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>Reads every index zone on the shown document and lists the values found.</summary>
    Private Sub TestIndexFieldSetup()
        ' Zones with no rectangle are listed with an empty value. Each line is labelled with the
        ' field name, or with the zone name when no field is set.
        If DocView1.Document Is Nothing Then Exit Sub
        Dim sb As New System.Text.StringBuilder
        For Each iz As IndexZone In m_IndexZones
            Dim value As String = String.Empty
            If iz.OCRZone IsNot Nothing Then value = ReadZoneValue(iz.OCRZone).Trim
            sb.AppendLine(String.Format("{0}: {1}", If(String.IsNullOrEmpty(iz.FieldName), iz.Name, iz.FieldName), value))
        Next
        MessageBox.Show(sb.ToString, m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region

#Region "Document view events"
    Private Sub DocView1_FB_WordsSelection(ByVal e As FBEventArgs.WordsClickEventArgs) Handles DocView1.FB_WordsSelection
        ' Selections are ignored while viewing. The selection passes through
        ' GetLinesWordCollection before use, and the words land in the grid's current row.
        If CurrentOperation = FBEnumerations.Operation.View OrElse e.Words Is Nothing OrElse e.Words.Count = 0 Then Exit Sub
        Dim words As List(Of Word) = GetLinesWordCollection(e.Words)
        Dim row As Integer = ctlFieldSetupControl.CurrentRowIndex
        ' A pending ConfigureZone request takes priority and is used once. In matching-value mode,
        ' a zone is set only when radZonalKeyWord is checked, but WordSelectionMatchingValues
        ' always runs. In index mode, WordSelectionValueType runs before the zone is set.
        If bSetZone Then
            bSetZone = False
            ShowStatus("")
            SetRowZone(row, words)
        ElseIf CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            If radZonalKeyWord.Checked Then SetRowZone(row, words)
            WordSelectionMatchingValues(words)
        Else
            WordSelectionValueType(words)
            SetRowZone(row, words)
        End If
    End Sub

    ''' <summary>
    ''' A single clicked word is wrapped as a one-word selection, so clicks and drags share one
    ''' path.
    ''' </summary>
    Private Sub DocView1_FB_WordClick(ByVal e As FBEventArgs.WordClickEventArgs) Handles DocView1.FB_WordClick
        If e.Word Is Nothing Then Exit Sub
        Dim we As New FBEventArgs.WordsClickEventArgs
        we.Words = New List(Of Word) From {e.Word}
        we.Mouse = e.Mouse
        we.Keys = e.Keys
        DocView1_FB_WordsSelection(we)
    End Sub

    Private Sub DocView1_FB_WordOver(ByVal e As FBEventArgs.WordClickEventArgs) Handles DocView1.FB_WordOver
        If e.Word Is Nothing Then Exit Sub
        ' The position is shown as left, top, width and height.
        lblDimension.Text = String.Format("{0} ({1}, {2}, {3}, {4})", e.Word.buv, e.Word.Left, e.Word.Top, e.Word.Width, e.Word.Height)
    End Sub

    Private Sub DocView1_FB_Image_MouseDown(sender As Object, e As MouseEventArgs) Handles DocView1.FB_Image_MouseDown
        ' The page is remembered at mouse-down. UpdateValuesCollection gives it to zones created
        ' from typed rows.
        ZonePage = DocView1.CurrentPage
    End Sub

    Private Sub DocView1_FB_Image_MouseUp(sender As Object, e As MouseEventArgs) Handles DocView1.FB_Image_MouseUp
        ' The configure-zone menu is offered on right-click, but not while viewing.
        If e.Button = MouseButtons.Right AndAlso CurrentOperation <> FBEnumerations.Operation.View Then
            mnuConfigureZone.Show(DocView1, e.Location)
        End If
    End Sub

    Private Sub DocView1_FB_Image_MouseLeave(sender As Object, e As System.EventArgs) Handles DocView1.FB_Image_MouseLeave
        lblDimension.Text = String.Empty
    End Sub

    Private Sub mnuConfigureZone_Click(sender As Object, e As System.EventArgs) Handles mnuConfigureZone.Click
        ConfigureZone(ctlFieldSetupControl.CurrentRowIndex)
    End Sub

    ''' <summary>Selecting a zone on the document selects its row in the grid.</summary>
    Private Sub DocView1_AnnotationSelected(ByVal Anno As Annotation) Handles DocView1.AnnotationSelected
        ' Both lists are searched by reference. If both held the annotation, the index zone's name
        ' would win.
        If Anno Is Nothing Then Exit Sub
        Dim name As String = Nothing
        Dim mv As MatchingValueDynamic = m_MatchingValuesDynamic.Find(Function(m) m.OCRZone Is Anno)
        If mv IsNot Nothing Then name = mv.Name
        Dim iz As IndexZone = m_IndexZones.Find(Function(z) z.OCRZone Is Anno)
        If iz IsNot Nothing Then name = iz.Name
        ' FindRow receives Nothing when no entry owns the annotation. The row > 0 test means row 0
        ' is never selected.
        Dim row As Integer = ctlFieldSetupControl.FindRow(name)
        If row > 0 Then
            ctlFieldSetupControl.CurrentRowIndex = row
            ctlFieldSetupControl.CurrentControl.Focus()
        End If
    End Sub

    Private Sub DocView1_DocumentShowStart() Handles DocView1.DocumentShowStart
        ShowStatus("Loading Document")
    End Sub

    Private Sub DocView1_DocumentShowComplete() Handles DocView1.DocumentShowComplete
        ' Zones typed into the grid default to the page shown once loading ends.
        ZonePage = DocView1.CurrentPage
        ShowStatus("")
    End Sub

    Private Sub DocView1_DocumentClosing(ByVal Document As JalneVan.Document) Handles DocView1.DocumentClosing
        ' A pending zone pick is cancelled, so a selection on the next document doesn't land in
        ' the row.
        bSetZone = False
        DocView1.CurrentAnnotation = Nothing
    End Sub

    Private Sub DocViewToolBar_Resize(sender As Object, e As System.EventArgs) Handles DocViewToolBar.Resize
        ' The status panel is centred across the form's width and kept at 0 when the form is
        ' narrower than the panel.
        pnlStatus.Left = Math.Max(0, (Me.ClientSize.Width - pnlStatus.Width) \ 2)
    End Sub

    Private Sub m_TwainScan_BatchComplete() Handles m_TwainScan.BatchComplete
        ' Index 0 of m_MultipageBitmap is the empty slot the array starts with.
        If UBound(m_MultipageBitmap) < 1 Then Exit Sub
        ' A multi-page TIFF is written in three steps. The first frame is saved with MultiFrame,
        ' each later frame is added with FrameDimensionPage, and Flush completes the file. With
        ' UBound 3, frames 1, 2 and 3 are written.
        Dim TiffFile As String = GetConvertedTempFileName("TIF")
        Dim codec As Imaging.ImageCodecInfo = Array.Find(Imaging.ImageCodecInfo.GetImageEncoders(), Function(c) c.MimeType = "image/tiff")
        Dim prms As New Imaging.EncoderParameters(1)
        prms.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.SaveFlag, CLng(Imaging.EncoderValue.MultiFrame))
        Dim first As Bitmap = m_MultipageBitmap(1)
        first.Save(TiffFile, codec, prms)
        prms.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.SaveFlag, CLng(Imaging.EncoderValue.FrameDimensionPage))
        For i As Integer = 2 To UBound(m_MultipageBitmap)
            first.SaveAdd(m_MultipageBitmap(i), prms)
        Next
        prms.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.SaveFlag, CLng(Imaging.EncoderValue.Flush))
        first.SaveAdd(prms)
        ' The array is cut back to the single empty slot, ready for the next batch.
        ReDim m_MultipageBitmap(0)
        Dim doc As New JalneVan.Document
        doc.LoadFromDisk(TiffFile, False)
        doc.Extension = "TIF"
        If m_FBBBusiness IsNot Nothing Then m_FBBBusiness.WireObject(doc)
        CurrentTemplate.TemplateMap.Document = doc
        ' Zones drawn on the previous document are reset before the new one is shown. The document
        ' is shown again after OCR so that the OCR results are displayed.
        ResetKeywords()
        ShowDocument(doc)
        AddHandler FBFunctions.AutoOCRMessage, AddressOf ShowOCRProcessMessage
        FBFunctions.OCRDocument(doc, "ABBYY", True, True, True)
        ShowDocument(doc)
        SetViewMode(FBEnumerations.ViewModeEnum.Indexing)
    End Sub
#End Region

End Class
End Namespace
