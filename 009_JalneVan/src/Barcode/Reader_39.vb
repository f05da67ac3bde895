Namespace Barcode
    ''' <summary>
    ''' Reads the Code 39 barcodes of a bitmap, in the patterns Creator_39 draws, scanning pixel rows.
    ''' Each barcode is reported once, with the text between its * start and stop characters and the
    ''' rows it was read on. Zones, when added, limit the search to those rectangles.
    ''' </summary>
    Public Class Reader_39
        ''' <summary>
        ''' An empty zone list means the whole bitmap is searched as one zone.
        ''' </summary>
        Private m_Zones As New List(Of Drawing.Rectangle)
        ''' <summary>
        ''' ReadBarcodes replaces this list, so Barcodes holds only the results of the last read.
        ''' </summary>
        Private m_Barcodes As New List(Of BarcodeInfo)

        Public Property Key As String
        Public Property BitMap As Bitmap

        Public ReadOnly Property Barcodes As List(Of BarcodeInfo)
            Get
                Return m_Barcodes
            End Get
        End Property

        Public Sub ClearZones()
            m_Zones.Clear()
        End Sub

        Public Sub AddZone(ByVal Zone As Drawing.Rectangle)
            m_Zones.Add(Zone)
        End Sub

        Public Sub ReadBarcodes()
            m_Barcodes = New List(Of BarcodeInfo)
            If BitMap Is Nothing Then Return
            ' The table maps each character's bar pattern from Creator_39 back to the character.
            ' Its keys must use the same A/B/a/b form that Decode builds.
            Dim patterns As New Dictionary(Of String, String)
            Dim creator As New Creator_39
            For Each c As Char In "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. *$/+%"
                patterns(creator.GetBar(c)) = c
            Next
            Dim zones As List(Of Drawing.Rectangle) = m_Zones
            If zones.Count = 0 Then zones = New List(Of Drawing.Rectangle) From {New Drawing.Rectangle(0, 0, BitMap.Width, BitMap.Height)}
            For Each zone As Drawing.Rectangle In zones
                ' Rectangle is a structure, so Intersect clips only this loop copy to the bitmap.
                ' A zone lying fully outside becomes empty, and its row loop does not run.
                zone.Intersect(New Drawing.Rectangle(0, 0, BitMap.Width, BitMap.Height))
                ' Results are merged within each zone, so a text read in two zones is reported
                ' twice.
                Dim found As New Dictionary(Of String, Drawing.Rectangle)
                ' About 60 rows are sampled per zone. A 300 px zone gives a step of 5, and any
                ' zone under 120 px gives a step of 1.
                Dim stepY As Integer = Math.Max(1, zone.Height \ 60)
                For y As Integer = zone.Top To zone.Bottom - 1 Step stepY
                    For Each hit In ReadRow(y, zone.Left, zone.Right, patterns)
                        If found.ContainsKey(hit.Key) Then
                            ' Union widens the rectangle to cover every row where the same text
                            ' was read.
                            found(hit.Key) = Drawing.Rectangle.Union(found(hit.Key), hit.Value)
                        Else
                            found(hit.Key) = hit.Value
                        End If
                    Next
                Next
                For Each kv In found
                    m_Barcodes.Add(New BarcodeInfo With {.Text = kv.Key, .Zone = kv.Value})
                Next
            Next
        End Sub

        ''' <summary>Returns (text, the row's span of its bars) for each barcode read on one pixel row.</summary>
        Private Function ReadRow(ByVal y As Integer, ByVal x0 As Integer, ByVal x1 As Integer, ByVal patterns As Dictionary(Of String, String)) As List(Of KeyValuePair(Of String, Drawing.Rectangle))
            Dim result As New List(Of KeyValuePair(Of String, Drawing.Rectangle))
            ' Runs of dark and light pixels: widths, starts, and whether each run is a bar.
            Dim widths As New List(Of Integer), starts As New List(Of Integer), bars As New List(Of Boolean)
            For x As Integer = x0 To x1 - 1
                Dim p As Color = BitMap.GetPixel(x, y)
                ' A pixel is dark when R+G+B is below 384, that is, when its average is under 128.
                ' CInt makes the sum an Integer.
                Dim dark As Boolean = (CInt(p.R) + p.G + p.B) < 384
                ' A pixel with the same darkness as the current run extends that run. Otherwise it
                ' starts a new run.
                If bars.Count > 0 AndAlso bars(bars.Count - 1) = dark Then
                    widths(widths.Count - 1) += 1
                Else
                    widths.Add(1) : starts.Add(x) : bars.Add(dark)
                End If
            Next
            Dim i As Integer = 0
            ' A character needs nine runs, and a start character is tried only at a dark run.
            Do While i + 9 <= widths.Count
                If bars(i) AndAlso Decode(widths, i, patterns) = "*" Then
                    Dim text As New System.Text.StringBuilder
                    ' i + 10 skips the nine runs of the start star and the one light gap between
                    ' characters.
                    Dim j As Integer = i + 10
                    Dim ch As String = Nothing
                    Do While j + 9 <= widths.Count
                        ch = Decode(widths, j, patterns)
                        ' Reading stops at the first group that does not decode, or at the stop
                        ' star.
                        If ch Is Nothing OrElse ch = "*" Then Exit Do
                        text.Append(ch)
                        j += 10
                    Loop
                    ' A barcode is accepted only with a start star, at least one character and a
                    ' stop star, so "**" alone is ignored.
                    If ch = "*" AndAlso text.Length > 0 Then
                        ' The span runs from the first bar of the start star to the end of run j +
                        ' 8, the stop star's last bar, and is one row high.
                        result.Add(New KeyValuePair(Of String, Drawing.Rectangle)(text.ToString, New Drawing.Rectangle(starts(i), y, starts(j + 8) + widths(j + 8) - starts(i), 1)))
                        ' Scanning resumes after the stop character, so one row can give several
                        ' barcodes.
                        i = j + 9
                        Continue Do
                    End If
                End If
                i += 1
            Loop
            Return result
        End Function

        ''' <summary>One character from nine runs (bar first): the three widest are wide.</summary>
        Private Function Decode(ByVal widths As List(Of Integer), ByVal start As Integer, ByVal patterns As Dictionary(Of String, String)) As String
            ' The callers' loop conditions keep start + 9 within the run count.
            Dim part As List(Of Integer) = widths.GetRange(start, 9)
            Dim sorted As List(Of Integer) = part.OrderByDescending(Function(w) w).ToList
            ' Code 39 has three wide elements. When the third and fourth widest runs are equal,
            ' wide cannot be told from narrow, so Nothing is returned.
            If sorted(2) <= sorted(3) Then Return Nothing
            ' For example, widths 1,3,1,1,3,1,3,1,1 sort to 3,3,3,1 and so on. The limit is 1, so
            ' the three runs of width 3 are wide.
            Dim limit As Integer = sorted(3)
            Dim code As New System.Text.StringBuilder
            For k As Integer = 0 To 8
                Dim wide As Boolean = part(k) > limit
                ' Decode starts only on dark runs, so even positions are bars (uppercase) and odd
                ' positions are spaces (lowercase).
                If k Mod 2 = 0 Then
                    code.Append(If(wide, "B", "A"))
                Else
                    code.Append(If(wide, "b", "a"))
                End If
            Next
            Dim value As String = Nothing
            ' A code that is not in the table leaves value as Nothing.
            patterns.TryGetValue(code.ToString, value)
            Return value
        End Function
    End Class
End Namespace
