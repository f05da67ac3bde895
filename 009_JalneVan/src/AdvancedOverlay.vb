''' <summary>
''' Fills a scanned or blank form image with text taken from a page of plain text, using a saved
''' overlay definition. The nested clsAdvOverlay holds the form bitmap, the page text split into
''' Lines, and three kinds of record. Maps copy a block of characters, a script's output or a
''' barcode to a pixel position. Observations test a block of text. Conclusions combine
''' observations. Each record saves as one tab-delimited line, and SaveString reads and writes the
''' whole definition. GetOverlayImage sets the definition file, then the image, then the text, and
''' then renders, because Render needs all three.
''' </summary>
<System.Serializable> _
Public Class AdvancedOverlay

    ''' <summary>
    ''' Holds one overlay definition together with the page text it is applied to. Maps and
    ''' observations reach that text through their Parent reference, so Text must be set before
    ''' anything is rendered or evaluated.
    ''' </summary>
    Private Class clsAdvOverlay

#Region "Properties & Methods"

        ''' <summary>
        ''' Maps are rendered in list order, so a later map draws over an earlier one where they
        ''' overlap.
        ''' </summary>
        Public Maps As New List(Of clsAdvOverlayMap)
        ''' <summary>
        ''' Keyed by name; Eval looks a condition name up in both dictionaries, so AddObservation
        ''' and AddConclusion refuse a name already used in either one.
        ''' </summary>
        Public Observations As New Dictionary(Of String, clsAdvOverlayObservation)
        Public Conclusions As New Dictionary(Of String, clsAdvOverlayConclusion)

        ''' <summary>
        ''' Background bitmap that every render clones; Render throws when it is still Nothing.
        ''' </summary>
        Public cFormImage As Drawing.Bitmap = Nothing
        ''' <summary>
        ''' These resolutions are stamped onto the image whenever it is loaded or rendered, so they
        ''' decide how pixel positions map to physical size.
        ''' </summary>
        Private cFormHDPI As Integer = 200
        Private cFormVDPI As Integer = 200

        ''' <summary>
        ''' JpgFileName is derived from this path by dropping its last four characters and appending
        ''' "jpg".
        ''' </summary>
        Private cOovlFileName As String = ""
        Private cOovlFormName As String = ""

        ''' <summary>
        ''' Defaults taken by the shorter AddMap overloads; the same Font and StringFormat instances
        ''' are shared by every map added that way.
        ''' </summary>
        Private DefaultFont As New Drawing.Font("Courier new", 8.5)
        Private DefaultColor As Drawing.Color = Drawing.Color.Black
        Private DefaultStringFormat As New Drawing.StringFormat

        ''' <summary>
        ''' Lines is rebuilt from pText by the Text setter and stays Nothing until Text is first
        ''' assigned.
        ''' </summary>
        Private pText As String
        Private Lines() As String

        ''' <summary>
        ''' Copied into every map before a full Render; HighlightCount then receives the sum of the
        ''' maps' match counts.
        ''' </summary>
        Public HighlightText As String = ""
        Public HighlightCount As Integer = 0

        ''' <summary>
        ''' The first tab-separated field of each saved line selects which record parser reads it.
        ''' </summary>
        Private Const MapParseToken As String = "OverlayMap"
        Private Const ObsParseToken As String = "OverlayObservation"
        Private Const ConParseToken As String = "OverlayConclusion"

        ''' <summary>
        ''' Only TokenSSFrmDPI_Start is matched when loading; the whole line that starts with it is
        ''' kept verbatim and written back unchanged.
        ''' </summary>
        Private Const TokenSSFrmDPI_Start As String = "frmOverlayDesignerDPI"
        Private Const TokenSSFrmDPI_Fit8511 = "Fit8511"
        Private Const TokenSSFrmDPI_Fit8514 = "Fit8514"
        Private Const TokenSSFrmDPI_Fit1711 = "Fit1711"
        Private Const TokenSSFrmDPI_Custom = "Custom"
        Private Const TokenSSFrmDPI_DPI = "DPI"

        ''' <summary>
        ''' Default designer line, saved as the start token, a tab, then the Fit8511 token, used
        ''' when a loaded file has no such line.
        ''' </summary>
        Private frmOverlayDesignerDPI_SaveString As String = TokenSSFrmDPI_Start & vbTab & TokenSSFrmDPI_Fit8511

        ''' <summary>
        ''' One mapping from the page text to the image. inBox is in characters (X = column, Y =
        ''' row, Width = columns, Height = rows), while outBox is in image pixels. The content is
        ''' either the characters under inBox or the output of inScript, drawn as text or as a
        ''' barcode.
        ''' </summary>
        Public Class clsAdvOverlayMap
            ''' <summary>
            ''' Name of an observation or conclusion, optionally prefixed with "!"; an empty
            ''' condition lets the map render every time (see Eval).
            ''' </summary>
            Public Condition As String = ""
            Public inBox As Drawing.Rectangle
            Public outBox As Drawing.Rectangle
            Public outFont As New Drawing.Font("Lucida Console", 8.25)
            Public outColor As Drawing.Color = Drawing.Color.Black
            Public outStringFormat As Drawing.StringFormat
            Public HighlightText As String = ""
            Public HighlightCount As Integer = 0
            ''' <summary>
            ''' When True, saved fields 8 and 9 hold the barcode token and the Base64 barcode
            ''' settings instead of font and colour.
            ''' </summary>
            Public Barcode As Boolean = False
            Public Const BarcodeTokenV1 As String = "&BarcodeV1;"

            Public Const ScriptTokenV1 As String = "&inScriptV1;"
            ''' <summary>
            ''' VBScript source that must define GetData(obs); RunScript appends it after a prologue
            ''' that builds obs.
            ''' </summary>
            Public inScript As String = ""
            Private _UseScript As Boolean = False
            Public Property UseScript As Boolean
                Get
                    Return _UseScript
                End Get
                Set(value As Boolean)
                    _UseScript = value
                    If _UseScript And inScript = "" Then
                        Dim g As New System.Text.StringBuilder
                        g.Append("Function GetData(obs)") : g.Append(vbCrLf)
                        g.Append("    GetData = ""12345""") : g.Append(vbCrLf)
                        g.Append("End Function") : g.Append(vbCrLf)
                        inScript = g.ToString()
                    End If
                End Set
            End Property
            ''' <summary>
            ''' Parent supplies Lines and Observations to text extraction and scripts, so it must
            ''' not be Nothing when the map renders.
            ''' </summary>
            Public Sub New(ByVal Parent As clsAdvOverlay)
                Me.Parent = Parent
            End Sub

            Private _BarcodeV1 As clsAdvOverlayBarcodeV1
            ''' <summary>
            ''' Created on first read. RenderBarcode uses the backing field directly, so it relies
            ''' on this property having been read already, as the SaveString setter does when it
            ''' loads a barcode token.
            ''' </summary>
            Public ReadOnly Property BarcodeV1 As clsAdvOverlayBarcodeV1
                Get
                    If _BarcodeV1 Is Nothing Then
                        _BarcodeV1 = New clsAdvOverlayBarcodeV1
                    End If
                    Return _BarcodeV1
                End Get
            End Property


            Public Parent As clsAdvOverlay = Nothing

            Public Name As String = ""

            Public ReadOnly Property HRString As String
                Get
                    Return inBox.ToString
                End Get
            End Property

            ''' <summary>
            ''' Builds fields 0 to 12. Fields 2 to 5 hold the inBox values, or the script token, the
            ''' Base64 script and two empty fields. Fields 8 to 11 hold the font name, size, style
            ''' letters and known-colour number, or the barcode token, the Base64 settings and two
            ''' empty fields. The Name is last. Example: a bold 8.25 pt Lucida Console map from
            ''' (10,3,20,1) to (150,300) gives OverlayMap, empty, 10, 3, 20, 1, 150, 300, Lucida
            ''' Console, 8.25, B, then the colour and the name.
            ''' </summary>
            Public Property SaveString As String
                Get
                    Dim ss As New System.Text.StringBuilder

                    ss.Append(MapParseToken & vbTab)            ' 0
                    ss.Append(Condition & vbTab)

                    If UseScript Then

                        ss.Append(ScriptTokenV1 & vbTab)        ' 2
                        ' ASCII bytes in Base64 keep the script's tabs and line breaks from
                        ' breaking the one-line, tab-delimited record.
                        ss.Append(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(inScript)) & vbTab) ' 3 x4 pad
                        ss.Append(vbTab)
                        ss.Append(vbTab)

                    Else

                        ss.Append(inBox.X & vbTab)              ' 2
                        ss.Append(inBox.Y & vbTab)              ' 3
                        ss.Append(inBox.Width & vbTab)          ' 4
                        ss.Append(inBox.Height & vbTab)         ' 5

                    End If

                    ss.Append(outBox.X & vbTab)                 ' 6
                    ss.Append(outBox.Y & vbTab)                 ' 7

                    If Barcode Then
                        ss.Append(BarcodeTokenV1 & vbTab)       ' 8
                        ss.Append(BarcodeV1.SaveStringBase64 & vbTab) ' 9 x4 filler
                        ss.Append(vbTab)
                        ss.Append(vbTab)
                    Else
                        ss.Append(outFont.Name & vbTab)         ' 8
                        ss.Append(outFont.Size & vbTab)         ' 9
                        If outFont.Bold Then ss.Append("B")
                        If outFont.Italic Then ss.Append("I")
                        If outFont.Strikeout Then ss.Append("S")
                        If outFont.Underline Then ss.Append("U")
                        ss.Append(vbTab)                        ' 10
                        ' Only the known-colour number is stored, so the colour survives the round
                        ' trip only when it maps to a KnownColor value.
                        ss.Append(CInt(outColor.ToKnownColor))  ' 11 Known Color
                        ss.Append(vbTab)
                    End If

                    ss.Append(Name)

                    Return ss.ToString
                End Get
                Set(value As String)
                    ' Reads fields by position, so a line with fewer than 12 fields throws an
                    ' index error before Name is reached. Conversions from text to Integer and
                    ' Single use Visual Basic's implicit conversion and throw on non-numeric
                    ' fields.
                    Dim f() As String = value.Split(vbTab)
                    If f(0) <> MapParseToken Then Throw New Exception("Unknown Parse token")
                    Condition = f(1)

                    ' In script mode inBox is left at whatever it held before, since the saved
                    ' line carries no box.
                    If f(2) = ScriptTokenV1 Then
                        inScript = System.Text.Encoding.ASCII.GetString(Convert.FromBase64String(f(3)))
                        UseScript = True
                    Else
                        inBox.X = f(2)
                        inBox.Y = f(3)
                        inBox.Width = f(4)
                        inBox.Height = f(5)
                    End If

                    outBox.X = f(6)
                    outBox.Y = f(7)

                    ' A barcode line leaves outFont and outColor at their current values, because
                    ' fields 10 and 11 are empty for barcodes.
                    If f(8) = BarcodeTokenV1 Then
                        BarcodeV1.SaveStringBase64 = f(9)
                        Barcode = True
                    Else
                        Dim outFontStyle As Drawing.FontStyle = Drawing.FontStyle.Regular
                        ' InStr returns the 1-based position of the letter, and any non-zero
                        ' result counts as True.
                        If InStr(f(10), "B") Then outFontStyle = outFontStyle Or Drawing.FontStyle.Bold
                        If InStr(f(10), "I") Then outFontStyle = outFontStyle Or Drawing.FontStyle.Italic
                        If InStr(f(10), "S") Then outFontStyle = outFontStyle Or Drawing.FontStyle.Strikeout
                        If InStr(f(10), "U") Then outFontStyle = outFontStyle Or Drawing.FontStyle.Underline
                        ' The size is applied in points, matching the Size value written by the
                        ' getter for fonts created in points.
                        outFont = New Drawing.Font(f(8), CSng(f(9)), outFontStyle, Drawing.GraphicsUnit.Point)
                        outColor = Drawing.Color.FromKnownColor(CType(CInt(f(11)), Drawing.KnownColor))
                        Barcode = False
                    End If

                    ' The name field is optional; a line with only 12 fields leaves Name
                    ' unchanged.
                    Try
                        Name = f(12)
                    Catch ex As Exception

                    End Try

                End Set
            End Property

            ''' <summary>
            ''' Copies by round-tripping through SaveString, so only saved fields carry over:
            ''' outStringFormat, the outBox size, the highlight state and the barcode value are not
            ''' copied, and a barcode map gets its own writer.
            ''' </summary>
            Public Function Clone() As clsAdvOverlayMap
                Dim c As New clsAdvOverlayMap(Parent)
                c.SaveString = SaveString
                Return c
            End Function

            ''' <summary>
            ''' List label. For inBox (5,12,30,1) with no Name it returns "r12 c005 w30 h01 "
            ''' followed by up to 25 characters of the first non-blank text under the box.
            ''' </summary>
            Public Overrides Function ToString() As String
                Dim Truncated As Boolean = False
                Dim tName As String = Name
                If tName.Length < 1 Then
                    tName = FirstDataLineTrimmed()
                End If
                Return "r" & inBox.Y.ToString("00 ") & "c" & inBox.X.ToString("000 ") & "w" & inBox.Width.ToString("00 ") & "h" & inBox.Height.ToString("00 ") & tName.Substring(0, Math.Min(tName.Length, 25))
            End Function

            ''' <summary>
            ''' Returns the first row under inBox that is non-blank after trimming, with each pair
            ''' of spaces collapsed once (four spaces become two). A row shorter than X+Width throws
            ''' inside the loop, and the catch then returns "" for the whole call. Script maps run
            ''' their script here, starting a process.
            ''' </summary>
            Public Function FirstDataLineTrimmed() As String
                Dim fdlt As String = ""
                Try
                    If UseScript Then
                        fdlt = RunScript()
                    Else
                        For row As Integer = inBox.Y To Math.Min(Parent.Lines.Length - 1, inBox.Y + inBox.Height - 1)
                            fdlt = Parent.Lines(row).Substring(inBox.X, inBox.Width).Trim()
                            If fdlt.Length > 0 Then
                                fdlt = fdlt.Replace("  ", " ")
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Debug.Print("FirstDataLineTrimmed ERROR:{0}", ex.Message)
                    Return ""
                End Try
                Return fdlt
            End Function

            ''' <summary>
            ''' Runs the map's script and returns its standard output, trailing line break included.
            ''' The prologue creates a Scripting.Dictionary named obs that maps each observation's
            ''' Name to its Value. That is the configured comparison value, not text read from the
            ''' page. Maps without a script return String.Empty.
            ''' </summary>
            Public Function RunScript() As String
                Try

                    Dim script As New System.Text.StringBuilder
                    script.AppendLine("Dim obs")
                    script.AppendLine("Set obs = CreateObject(""Scripting.Dictionary"")")
                    For Each k In Parent.Observations.Keys
                        ' Each double quote is doubled to make a valid VBScript string literal; an
                        ' observation named A"B is added as "A""B".
                        script.AppendLine("obs.Add """ & Replace(k, """", """""") & """, """ & Replace(Parent.Observations.Item(k).Value, """", """""") & """")
                    Next
                    ' GetData's result reaches .NET only through this WriteLine, so the script's
                    ' own output lines also end up in the returned text.
                    script.AppendLine("WScript.StdOut.writeline(GetData(obs))")
                    script.AppendLine()

                    Dim pre As String = script.ToString()
                    If UseScript Then
                        Dim t As String = pre & inScript
                        Dim objProcess As New Process()
                        Dim std_out As String
                        Dim std_err As String
                        Dim FileName As String = Application.UserAppDataPath & "\" & Rnd() * 100 & ".vbs"
                        ' The combined script is written as ASCII into the user's application-data
                        ' folder, run from that folder, and deleted after the process exits.
                        My.Computer.FileSystem.WriteAllText(FileName, t, False, System.Text.Encoding.ASCII)
                        objProcess.StartInfo.RedirectStandardOutput = True
                        objProcess.StartInfo.RedirectStandardError = True
                        objProcess.StartInfo.UseShellExecute = False
                        objProcess.StartInfo.FileName = "cscript.exe"
                        objProcess.StartInfo.WorkingDirectory = Application.UserAppDataPath
                        ' /B runs cscript in batch mode, and /Nologo keeps its banner out of
                        ' standard output, which is returned as the map's data.
                        objProcess.StartInfo.Arguments = "/B /Nologo """ & FileName & """"
                        objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        objProcess.Start()
                        objProcess.WaitForExit()
                        std_out = objProcess.StandardOutput.ReadToEnd()
                        std_err = objProcess.StandardError.ReadToEnd()
                        objProcess.Close()
                        System.IO.File.Delete(FileName)
                        Return std_out
                    End If

                    Return String.Empty

                Catch ex As Exception
                    Throw ex
                End Try

            End Function

            ''' <summary>
            ''' FillBox is passed only to RenderText; RenderBarcode accepts it but does not use it.
            ''' </summary>
            Public Sub Render(ByRef oGraphics As System.Drawing.Graphics, ByRef Lines() As String, Optional ByVal FillBox As Boolean = False)
                If Barcode Then
                    RenderBarcode(oGraphics, Lines, FillBox)
                Else
                    RenderText(oGraphics, Lines, FillBox)
                End If
            End Sub

            ''' <summary>
            ''' The barcode value comes from the script or from one row, inBox.Y; inBox.Height is
            ''' not used. The row is padded first, so short rows yield spaces. For example "AB12"
            ''' with X=2 and Width=6 becomes "AB12    " and gives "12    ". A blank value draws
            ''' nothing, and the Aspose image is drawn unscaled at outBox.Location, then disposed.
            ''' </summary>
            Public Sub RenderBarcode(ByRef oGraphics As System.Drawing.Graphics, ByRef Lines() As String, Optional ByVal FillBox As Boolean = False)

                If UseScript Then
                    _BarcodeV1.BarcodeValue = RunScript()
                Else
                    _BarcodeV1.BarcodeValue = If(inBox.Y < Lines.Length, Lines(inBox.Y), "").PadRight(inBox.X + inBox.Width).Substring(inBox.X, inBox.Width)
                End If
                If Trim(_BarcodeV1.BarcodeValue) = String.Empty Then Return

                Using bcBmp As Drawing.Bitmap = _BarcodeV1.GetBarcodeAsposeBitmap()
                    oGraphics.DrawImage(bcBmp, outBox.Location)
                End Using

            End Sub

            ''' <summary>
            ''' Collects the rows under inBox, paints yellow highlight boxes for HighlightText, then
            ''' draws the text at outBox. HighlightCount is reset on each call and counted only in
            ''' the text-extraction path, not in script mode.
            ''' </summary>
            Public Sub RenderText(ByRef oGraphics As System.Drawing.Graphics, ByRef Lines() As String, Optional ByVal FillBox As Boolean = False)

                Dim Inbetween As New System.Text.StringBuilder
                Dim s As String = ""
                HighlightCount = 0

                Dim fullString As String = ""

                If UseScript Then
                    fullString = RunScript()
                Else

                    Dim i As Integer = inBox.Y
                    Do While i <= Math.Min(Lines.Length - 1, inBox.Y + inBox.Height - 1)
                        Try
                            If FillBox Then
                                ' FillBox shows blank cells as "/" for single-map previews. The
                                ' replacement happens before the highlight search, so in that mode
                                ' a HighlightText containing spaces will not match.
                                s = Lines(i).Substring(inBox.X, inBox.Width).Replace(" ", "/")
                            Else
                                s = Lines(i).Substring(inBox.X, inBox.Width)
                            End If
                        Catch ex1 As Exception
                            Try
                                s = Lines(i).Substring(inBox.X)
                            Catch ex2 As Exception
                                s = ""
                            End Try
                        End Try

                        If HighlightText.Length > 0 And s.IndexOf(HighlightText, StringComparison.OrdinalIgnoreCase) >= 0 Then
                            Dim NextIndex As Integer = -1
                            ' The earlier rows gathered in Inbetween set the vertical offset of
                            ' this row's highlight. ToSize truncates each measurement to whole
                            ' pixels.
                            Dim InBetweenSize As Drawing.SizeF = oGraphics.MeasureString(Inbetween.ToString, outFont).ToSize
                            Dim SingleCharSize As Drawing.SizeF = oGraphics.MeasureString("X", outFont).ToSize
                            Do
                                NextIndex = s.IndexOf(HighlightText, NextIndex + 1, StringComparison.OrdinalIgnoreCase)
                                If NextIndex >= 0 Then
                                    HighlightCount += 1
                                    ' The text before the match is measured with its spaces
                                    ' replaced by "Y", so leading and trailing spaces count as
                                    ' full character widths and the box lines up with the drawn
                                    ' text.
                                    Dim iStr As Drawing.SizeF = oGraphics.MeasureString(s.Substring(0, NextIndex).Replace(" ", "Y"), outFont).ToSize
                                    Dim tStr As Drawing.SizeF = oGraphics.MeasureString(s.Substring(NextIndex, HighlightText.Length), outFont).ToSize
                                    Dim Highlight As Drawing.Rectangle
                                    ' The box is nudged left by a third of a character width and
                                    ' up by a quarter of a character height, and made 1.2 times
                                    ' the match height, to cover the glyphs. It is painted before
                                    ' DrawString, so the text stays on top.
                                    Highlight.X = outBox.X + iStr.Width - SingleCharSize.Width / 3
                                    Highlight.Y = outBox.Y + InBetweenSize.Height - SingleCharSize.Height / 4
                                    Highlight.Width = tStr.Width
                                    Highlight.Height = tStr.Height * 1.2
                                    oGraphics.FillRectangle(Drawing.Brushes.Yellow, Highlight)
                                End If
                            Loop While NextIndex >= 0

                        End If

                        Inbetween.Append(s)
                        Inbetween.Append(vbCrLf)
                        i += 1
                    Loop
                    fullString = Inbetween.ToString()

                End If

                Dim ts As Drawing.SizeF = oGraphics.MeasureString(fullString, outFont).ToSize

                ' outBox is resized to the measured text on every render, so its saved width and
                ' height do not limit the output; the extra pixel of width keeps the last
                ' character from wrapping.
                outBox.Width = ts.Width + 1
                outBox.Height = ts.Height

                Using br As New Drawing.SolidBrush(outColor)
                    oGraphics.DrawString(fullString, outFont, br, outBox, outStringFormat)
                End Using

            End Sub

            ''' <summary>
            ''' A separate one-way layout with 17 fields and a trailing CRLF. Field 1 is inBox.X
            ''' rather than Condition, so the SaveString setter does not read it. outStringFormat
            ''' must be set, or reading its Alignment throws.
            ''' </summary>
            Public Function Serialize() As String
                Dim f As New System.Text.StringBuilder
                f.Append(MapParseToken)
                f.Append(vbTab & inBox.X)
                f.Append(vbTab & inBox.Y)
                f.Append(vbTab & inBox.Width)
                f.Append(vbTab & inBox.Height)
                f.Append(vbTab & outBox.X)
                f.Append(vbTab & outBox.Y)
                f.Append(vbTab & outBox.Width)
                f.Append(vbTab & outBox.Height)
                f.Append(vbTab & outFont.Name)
                f.Append(vbTab & outFont.Bold)
                f.Append(vbTab & outFont.Italic)
                f.Append(vbTab & outFont.Underline)
                f.Append(vbTab & outColor.Name)
                f.Append(vbTab & CInt(outStringFormat.Alignment))
                f.Append(vbTab & CInt(outStringFormat.FormatFlags))
                f.Append(vbTab & CInt(outStringFormat.LineAlignment))
                f.Append(vbCrLf)
                Return f.ToString
            End Function

            Public Function FontName() As String
                If outFont Is Nothing Then Return "Nothing"
                Return outFont.Name
            End Function

            ''' <summary>
            ''' Example result: "Lucida Console, 8.25, Black, B". The style letters follow the same
            ''' B/I/S/U order that SaveString writes.
            ''' </summary>
            Public Function FontSpecString() As String
                If outFont Is Nothing Then Return "Nothing"
                Dim s As String = ""
                If outFont.Bold Then s &= "B"
                If outFont.Italic Then s &= "I"
                If outFont.Strikeout Then s &= "S"
                If outFont.Underline Then s &= "U"
                Return outFont.Name & ", " & outFont.SizeInPoints & ", " & outColor.Name & ", " & s
            End Function


        End Class

        ''' <summary>
        ''' A named test on a rectangle of page text, measured in characters like a map's inBox.
        ''' Test holds a two-letter code optionally followed by "-" and more text, and Value is the
        ''' operand.
        ''' </summary>
        Public Class clsAdvOverlayObservation
            Public Name As String
            Public Location As Drawing.Rectangle
            Public Test As String
            Public Parent As clsAdvOverlay = Nothing

            Public Value As String
            ''' <summary>
            ''' Maps each test code to a display label; IsTrue switches on the codes directly and
            ''' does not read this table.
            ''' </summary>
            Public Tests As New Dictionary(Of String, String)

            ''' <summary>
            ''' Joins the rows with no separator between them, padding each row so short rows give
            ''' spaces. Location (4,0,3,2) over the rows "ABCDEFG" and "AB" returns "EFG" followed
            ''' by three spaces. Rows past the end of Lines are skipped.
            ''' </summary>
            Public Function GetText(ByVal Lines() As String) As String
                Dim textFrom As String = ""
                Dim i As Integer = Location.Y
                Do While i <= Math.Min(Lines.Length - 1, Location.Y + Location.Height - 1)
                    Try
                        textFrom &= Lines(i).PadRight(Location.X + Location.Width).Substring(Location.X, Location.Width)
                    Catch ex As Exception
                    End Try
                    i += 1
                Loop
                Return textFrom
            End Function

            Public Function GetText() As String
                If Parent Is Nothing Then Return "Parent Object Is Nothing"
                Return GetText(Parent.Lines)
            End Function


            ''' <summary>
            ''' Compares the padded text from GetText, so EQ needs Value to match the full box width
            ''' including spaces. LT to GE are Visual Basic string comparisons, not numeric ones. RX
            ''' and RE both succeed when the pattern matches anywhere in the text, so a whole-text
            ''' match needs ^ and $ in Value. An unrecognised code returns True.
            ''' </summary>
            Public Function IsTrue(ByVal Lines() As String) As Boolean
                Dim textFrom As String = GetText(Lines)
                ' Only the part before the first "-" is the code, so "CO-Contains" runs the CO
                ' test.
                Select Case Test.Split("-")(0)
                    Case "EQ"
                        Return textFrom = Value
                    Case "NE"
                        Return textFrom <> Value
                    Case "CO"
                        Return textFrom.IndexOf(Value) > -1
                    Case "LT"
                        Return textFrom < Value
                    Case "LE"
                        Return textFrom <= Value
                    Case "GT"
                        Return textFrom > Value
                    Case "GE"
                        Return textFrom >= Value
                    Case "RX"
                        Dim myRegEx As New System.Text.RegularExpressions.Regex(Value)
                        Return myRegEx.Matches(textFrom).Count > 0
                    Case "RE"
                        Dim myRegEx As New System.Text.RegularExpressions.Regex(Value)
                        Return myRegEx.IsMatch(textFrom)
                End Select
                Return True
            End Function

            Public Overrides Function ToString() As String
                Return Name & ", " & Test & ", " & ControlChars.Quote & Value & ControlChars.Quote
            End Function

            ''' <summary>
            ''' Eight fields with Value last. A tab in Name or Value shifts or cuts fields, and a
            ''' line break splits the record, because the whole definition is stored one record per
            ''' line.
            ''' </summary>
            Public Property SaveString As String
                Get
                    Dim n As New System.Text.StringBuilder
                    n.Append(ObsParseToken & vbTab)
                    n.Append(Name & vbTab)
                    n.Append(Location.X & vbTab)
                    n.Append(Location.Y & vbTab)
                    n.Append(Location.Width & vbTab)
                    n.Append(Location.Height & vbTab)
                    n.Append(Test & vbTab)
                    n.Append(Value)
                    Return n.ToString
                End Get
                Set(value As String)
                    ' Location parts are converted from text implicitly and throw on non-numeric
                    ' fields; fields beyond 7 are ignored.
                    Dim f() As String = value.Split(vbTab)
                    If f(0) <> ObsParseToken Then Throw New Exception("Unknown Parse token")
                    Name = f(1)
                    Location.X = f(2)
                    Location.Y = f(3)
                    Location.Width = f(4)
                    Location.Height = f(5)
                    Test = f(6)
                    Me.Value = f(7)
                End Set
            End Property

            ''' <summary>
            ''' Chains to the parameterless constructor so Tests is filled before Parent is
            ''' assigned.
            ''' </summary>
            Public Sub New(ByVal Parent As clsAdvOverlay)
                Me.New()
                Me.Parent = Parent
            End Sub

            Public Sub New()
                Me.Parent = Parent
                Tests.Add("EQ", "Equals")
                Tests.Add("NE", "Not Equals")
                Tests.Add("CO", "Contains")
                Tests.Add("LT", "Less than")
                Tests.Add("LE", "Less or Equal")
                Tests.Add("GT", "Greater than")
                Tests.Add("GE", "Greater or Equal")
                Tests.Add("RX", "Includes (RegEx)")
                Tests.Add("RE", "Equals (RegEx)")
            End Sub

        End Class

        ''' <summary>
        ''' Combines other conditions by name. Inputs is a space-separated list of observation or
        ''' conclusion names, each optionally prefixed with "!". TrueIfAny selects OR; otherwise all
        ''' inputs must hold (AND).
        ''' </summary>
        Public Class clsAdvOverlayConclusion
            Public TrueIfAny As Boolean = False
            Public Name As String = ""
            Public Inputs As String = ""
            Public Parent As clsAdvOverlay

            Public Property SaveString As String
                Get
                    Dim c As New System.Text.StringBuilder
                    c.Append(ConParseToken & vbTab)
                    c.Append(Name & vbTab)
                    ' Written as the Boolean's text "True" or "False", which the setter converts
                    ' back implicitly.
                    c.Append(TrueIfAny & vbTab)
                    c.Append(Inputs)
                    Return c.ToString
                End Get
                Set(value As String)
                    Dim f() As String = value.Split(vbTab)
                    If f(0) <> ConParseToken Then Throw New Exception("Unknown Parse token")
                    Name = f(1)
                    TrueIfAny = f(2)
                    Inputs = f(3)
                End Set
            End Property

            Public Overrides Function ToString() As String
                Return Name & ", " & IIf(TrueIfAny, "Any, ", "All, ") & Inputs
            End Function

            ''' <summary>
            ''' Stops at the first input whose result equals TrueIfAny and returns the last result
            ''' evaluated. In AND mode, Inputs "A !B" with both A and B true gives True for A, then
            ''' False for !B, so it stops and returns False. With no inputs it returns True in both
            ''' modes. An input that leads back to this conclusion recurses without end.
            ''' </summary>
            Public Function IsTrue(ByVal Parent As clsAdvOverlay) As Boolean
                Dim InputConditions() As String = Inputs.Split(" ")
                Dim LocalTruth As Boolean = True
                For Each t In InputConditions
                    If t <> "" Then
                        LocalTruth = Parent.Eval(t)
                        If LocalTruth = Me.TrueIfAny Then Exit For
                    End If
                Next
                Return LocalTruth
            End Function

        End Class

        ''' <summary>
        ''' Keeps barcode options in a Vintasoft writer's settings for editing and saving; the image
        ''' drawn on the overlay comes from Aspose, through GetBarcodeAsposeBitmap and
        ''' GetEncodeType.
        ''' </summary>
        Public Class clsAdvOverlayBarcodeV1

#Region "Properties & Methods"
            Private BCW As New Vintasoft.Barcode.BarcodeWriter

            ''' <summary>
            ''' A default settings object; FilterUnsupported copies the back colour or barcode type
            ''' back from here when a choice is rejected.
            ''' </summary>
            Dim UndoSettings As New Vintasoft.Barcode.WriterSettings

            Private Const V1Token As String = "&BarcodeStringV1;"
            ''' <summary>
            ''' Names of the settings in the same order as the fields written by SaveString.
            ''' </summary>
            Private EditableSettings() As String = {"AustralianPostCustomerInfoFormat",
                                                    "BackColor",
                                                    "Barcode",
                                                    "BarsRatio",
                                                    "BarsWidthAdjustment",
                                                    "EnableTelepenNumericMode",
                                                    "ForeColor",
                                                    "Height",
                                                    "MinWidth",
                                                    "OptionalCheckSum",
                                                    "Padding",
                                                    "PixelFormat",
                                                    "PostBarcodesADMultiplier",
                                                    "ProcessSpecialSymbols",
                                                    "Resolution",
                                                    "RSS14StackedOmnidirectional",
                                                    "RSSExpandedStackedSegmentPerRow",
                                                    "RSSLinkageFlag",
                                                    "UseCode39ExtendedEncodeTable"
                                                    }

            Const SaveDelimiter As String = vbTab

            ''' <summary>
            ''' Registers the writer, then defaults to Code39, 20 units high, no human-readable
            ''' text, at a resolution of 200.
            ''' </summary>
            Public Sub New()
                ' Registering the barcode writer license
                Dim licensedName As String = "Example Licensee"
                Dim licensedEmail As String = "licensee@example.com"
                Dim licenseKey As String = "YOUR_VINTASOFT_LICENSE_KEY"
                Vintasoft.Barcode.BarcodeGlobalSettings.RegisterBarcodeWriter(licensedName, licensedEmail, licenseKey)

                ' Creating a new barcode writer 
                BCW = New Vintasoft.Barcode.BarcodeWriter

                ' Set the barcode type 
                BCW.Settings.Barcode = Vintasoft.Barcode.BarcodeType.Code39

                ' Changing some barcode settings 
                ' If you have workstation with high resolution, you can increase barcode height for avoid barcode transformation
                BCW.Settings.Height = 20
                BCW.Settings.ValueVisible = False
                BCW.Settings.Resolution = 200.0

            End Sub

            ' Filters out unsupported BCW.Settings.Barcode types
            Public Function FilterUnsupported(Optional ByVal DisplayErrorMessage As Boolean = False) As Boolean
                Dim msg As String = ""
                If BCW.Settings.BackColor = Drawing.Color.Transparent Then msg &= "Transparent Background not supported" & vbCrLf : BCW.Settings.BackColor = UndoSettings.BackColor
                If BCW.Settings.Barcode = Vintasoft.Barcode.BarcodeType.Aztec Then msg &= "Aztec barcodes not supported" & vbCrLf : BCW.Settings.Barcode = UndoSettings.Barcode
                If BCW.Settings.Barcode = Vintasoft.Barcode.BarcodeType.DataMatrix Then msg &= "DataMatrix barcodes not supported" & vbCrLf : BCW.Settings.Barcode = UndoSettings.Barcode
                If (BCW.Settings.Barcode = Vintasoft.Barcode.BarcodeType.PDF417_Compact) Or (BCW.Settings.Barcode = Vintasoft.Barcode.BarcodeType.PDF417_Truncated) Then msg &= "PDF417  barcodes not supported" & vbCrLf : BCW.Settings.Barcode = UndoSettings.Barcode
                If BCW.Settings.Barcode = Vintasoft.Barcode.BarcodeType.QR Then msg &= "QR barcodes not supported" & vbCrLf : BCW.Settings.Barcode = UndoSettings.Barcode
                If DisplayErrorMessage And msg.Length > 0 Then
                    MsgBox(msg, MsgBoxStyle.OkOnly, "Barcode setting error")
                End If
                Return msg.Length > 0
            End Function

            ''' <summary>
            ''' Stored in the writer's settings but not saved by SaveString; RenderBarcode sets it
            ''' on each render.
            ''' </summary>
            Public Property BarcodeValue As String
                Get
                    Return BCW.Settings.Value
                End Get
                Set(ByVal value As String)
                    BCW.Settings.Value = value
                End Set
            End Property


            ''' <summary>
            ''' Base64 of the ASCII settings line, so its own tabs do not split the map's
            ''' tab-delimited record when it is embedded as field 9.
            ''' </summary>
            Public Property SaveStringBase64 As String
                Get
                    Return System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(SaveString))
                End Get
                Set(ByVal value As String)
                    SaveString = System.Text.Encoding.ASCII.GetString(System.Convert.FromBase64String(value))
                End Set
            End Property


            ''' <summary>
            ''' The token followed by 19 settings, each followed by a tab, so the text ends with a
            ''' tab. Colours go through ColorTranslator.ToWin32, which drops alpha, so a transparent
            ''' back colour comes back opaque.
            ''' </summary>
            Public Property SaveString As String
                Get
                    Dim barcodeDescription As System.Text.StringBuilder
                    barcodeDescription = New System.Text.StringBuilder
                    barcodeDescription.Append(V1Token & SaveDelimiter)
                    barcodeDescription.Append(CInt(BCW.Settings.AustralianPostCustomerInfoFormat) & SaveDelimiter)
                    barcodeDescription.Append(Drawing.ColorTranslator.ToWin32(BCW.Settings.BackColor) & SaveDelimiter)
                    barcodeDescription.Append(CLng(BCW.Settings.Barcode) & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.BarsRatio & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.BarsWidthAdjustment & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.EnableTelepenNumericMode & SaveDelimiter)
                    barcodeDescription.Append(Drawing.ColorTranslator.ToWin32(BCW.Settings.ForeColor) & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.Height & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.MinWidth & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.OptionalCheckSum & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.Padding & SaveDelimiter)
                    barcodeDescription.Append(CInt(BCW.Settings.PixelFormat) & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.PostBarcodesADMultiplier & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.ProcessSpecialSymbols & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.Resolution & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.RSS14StackedOmnidirectional & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.RSSExpandedStackedSegmentPerRow & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.RSSLinkageFlag & SaveDelimiter)
                    barcodeDescription.Append(BCW.Settings.UseCode39ExtendedEncodeTable & SaveDelimiter)

                    Return barcodeDescription.ToString

                End Get
                Set(ByVal value As String)
                    ' Reads fields 1 to 19 by position; the empty field left by the trailing tab
                    ' is ignored, and missing or non-numeric fields throw.
                    Dim f() As String = value.Split(vbTab)
                    If f(0) <> V1Token Then Throw New Exception("Unknown Parse token (clsOverlayBarcodeV1) ")
                    BCW.Settings.AustralianPostCustomerInfoFormat = CType(CInt(f(1)), Vintasoft.Barcode.BarcodeInfo.AustralianPostCustomerInfoFormat)
                    BCW.Settings.BackColor = Drawing.ColorTranslator.FromWin32(CInt(f(2)))
                    BCW.Settings.Barcode = CType(CLng(f(3)), Vintasoft.Barcode.BarcodeType)
                    BCW.Settings.BarsRatio = CDbl(f(4))
                    BCW.Settings.BarsWidthAdjustment = CDbl(f(5))
                    BCW.Settings.EnableTelepenNumericMode = CBool(f(6))
                    BCW.Settings.ForeColor = Drawing.ColorTranslator.FromWin32(CInt(f(7)))
                    BCW.Settings.Height = CInt(f(8))
                    BCW.Settings.MinWidth = CInt(f(9))
                    BCW.Settings.OptionalCheckSum = CBool(f(10))
                    BCW.Settings.Padding = CInt(f(11))
                    BCW.Settings.PixelFormat = CType(CInt(f(12)), Vintasoft.Barcode.BarcodeImagePixelFormat)
                    BCW.Settings.PostBarcodesADMultiplier = CDbl(f(13))
                    BCW.Settings.ProcessSpecialSymbols = CBool(f(14))
                    BCW.Settings.Resolution = CDbl(f(15))
                    BCW.Settings.RSS14StackedOmnidirectional = CBool(f(16))
                    BCW.Settings.RSSExpandedStackedSegmentPerRow = CInt(f(17))
                    BCW.Settings.RSSLinkageFlag = CBool(f(18))
                    BCW.Settings.UseCode39ExtendedEncodeTable = CBool(f(19))
                End Set
            End Property

            ''' <summary>
            ''' The enum member name of the selected type, for example "Code39".
            ''' </summary>
            Public ReadOnly Property Description As String
                Get
                    Return System.Enum.GetName(GetType(Vintasoft.Barcode.BarcodeType), BCW.Settings.Barcode)
                End Get
            End Property

            Public Function GetBarcodeAsBitmap() As Drawing.Bitmap
                Return BCW.GetBarcodeAsBitmap()
            End Function

            ''' <summary>
            ''' Loads the Aspose licence from the embedded resource on every call, then copies only
            ''' the type, value, height and wide-to-narrow bar ratio from the Vintasoft settings.
            ''' Other settings, such as colours, padding and resolution, are not passed on. The
            ''' image has no caption, zero margins, a transparent background and sizes itself in
            ''' pixels. Without a valid licence it returns a 1×1 bitmap.
            ''' </summary>
            Public Function GetBarcodeAsposeBitmap() As Drawing.Bitmap
                Dim ms As New System.IO.MemoryStream(My.Resources.Aspose_Total)
                Dim lic As New Aspose.BarCode.License
                lic.SetLicense(ms)
                Dim apEncode As Aspose.BarCode.Generation.SymbologyEncodeType = GetEncodeType(BCW.Settings.Barcode)
                Dim barcoder As New Aspose.BarCode.BarCodeBuilder
                If barcoder.IsLicensed Then
                    barcoder.EncodeType = apEncode
                    barcoder.CodeText = BarcodeValue
                    barcoder.CodeLocation = Aspose.BarCode.CodeLocation.None
                    barcoder.BackColor = Drawing.Color.Transparent
                    barcoder.ImageHeight = BCW.Settings.Height
                    barcoder.Margins.Left = 0
                    barcoder.Margins.Right = 0
                    barcoder.Margins.Top = 0
                    barcoder.Margins.Bottom = 0
                    barcoder.AutoSize = True
                    barcoder.GraphicsUnit = Drawing.GraphicsUnit.Pixel
                    barcoder.WideNarrowRatio = BCW.Settings.BarsRatio
                    Return barcoder.GenerateBarCodeImage
                Else
                    Return New Drawing.Bitmap(1, 1)
                End If
            End Function

            ''' <summary>
            ''' Maps a Vintasoft type to the matching Aspose encode type; any type not listed
            ''' returns EncodeTypes.None.
            ''' </summary>
            Public Function GetEncodeType(ByVal Type As Vintasoft.Barcode.BarcodeType) As Aspose.BarCode.Generation.SymbologyEncodeType
                Select Case Type
                    Case Vintasoft.Barcode.BarcodeType.AustralianPost : Return Aspose.BarCode.Generation.EncodeTypes.AustraliaPost
                    Case Vintasoft.Barcode.BarcodeType.Aztec : Return Aspose.BarCode.Generation.EncodeTypes.Aztec
                    Case Vintasoft.Barcode.BarcodeType.Codabar : Return Aspose.BarCode.Generation.EncodeTypes.Codabar
                    Case Vintasoft.Barcode.BarcodeType.Code11 : Return Aspose.BarCode.Generation.EncodeTypes.Code11
                    Case Vintasoft.Barcode.BarcodeType.Code128 : Return Aspose.BarCode.Generation.EncodeTypes.Code128
                    Case Vintasoft.Barcode.BarcodeType.Code39 : Return Aspose.BarCode.Generation.EncodeTypes.Code39Standard
                    Case Vintasoft.Barcode.BarcodeType.Code93 : Return Aspose.BarCode.Generation.EncodeTypes.Code93Standard
                    Case Vintasoft.Barcode.BarcodeType.DataMatrix : Return Aspose.BarCode.Generation.EncodeTypes.DataMatrix
                    Case Vintasoft.Barcode.BarcodeType.PostNetPostalCode : Return Aspose.BarCode.Generation.EncodeTypes.Postnet
                    Case Vintasoft.Barcode.BarcodeType.QR : Return Aspose.BarCode.Generation.EncodeTypes.QR
                    Case Else : Return Aspose.BarCode.Generation.EncodeTypes.None
                End Select
            End Function
            Public Function GetBarcodeAsGraphicsPath() As System.Drawing.Drawing2D.GraphicsPath
                Return BCW.GetBarcodeAsGraphicsPath()
            End Function

#End Region


        End Class


#End Region

        ''' <summary>
        ''' Creates a white page sized to CharHeight rows of CharWidth "0" characters in Font,
        ''' measured at 200 DPI. Each side gets MarginInches × 200 extra pixels, so 0.25 inch adds
        ''' 50 pixels per side and 100 to each dimension. A map covering the whole text is added at
        ''' pixel (75,75). Maps are appended to, not cleared.
        ''' </summary>
        Public Sub SetupBlankPage(ByVal CharWidth As Integer, ByVal CharHeight As Integer, Optional ByVal HDPI As Integer = -1, Optional ByVal VDPI As Integer = -1, Optional ByVal Font As Drawing.Font = Nothing, Optional ByVal MarginInches As Single = 0.25F)
            If Font Is Nothing Then Font = New Drawing.Font("Lucida Console", 8.25)
            cFormImage = New Drawing.Bitmap(100, 100)
            cFormImage.SetResolution(200, 200)
            Dim PageText As New System.Text.StringBuilder
            Dim PageSize As Drawing.SizeF
            Dim m As clsAdvOverlayMap
            For row As Integer = 1 To CharHeight
                PageText.Append(StrDup(CharWidth, "0") & vbCrLf)
            Next
            PageSize = Drawing.Graphics.FromImage(cFormImage).MeasureString(PageText.ToString, Font)
            PageSize.Width = PageSize.Width + MarginInches * 200 * 2
            PageSize.Height = PageSize.Height + MarginInches * 200 * 2
            cFormImage = New Drawing.Bitmap(CInt(PageSize.Width), CInt(PageSize.Height))
            cFormImage.SetResolution(200, 200)
            Drawing.Graphics.FromImage(cFormImage).FillRectangle(Drawing.Brushes.White, New Drawing.RectangleF(0, 0, PageSize.Width, PageSize.Height))
            m = New clsAdvOverlayMap(Me)
            m.inBox = New Drawing.Rectangle(0, 0, CharWidth, CharHeight)
            m.outBox = New Drawing.Rectangle(75, 75, 0, 0)
            m.outFont = Font
            m.outColor = Drawing.Color.Black
            Maps.Add(m)
        End Sub

        ''' <summary>
        ''' Reads the definition file again, then reassigns JpgFileName to itself so the setter
        ''' reloads the image from the derived path.
        ''' </summary>
        Public Sub Reload()
            OovlFileRead()
            JpgFileName = JpgFileName
        End Sub

        ''' <summary>
        ''' The getter swaps the last four characters of the definition path for "jpg", so
        ''' "form.oovl" gives "form.jpg"; a path shorter than four characters throws. The setter
        ''' loads the named image and stamps the current DPI on it, so the definition, which holds
        ''' the DPI, should be loaded first.
        ''' </summary>
        Public Property JpgFileName As String
            Get
                Return cOovlFileName.Substring(0, cOovlFileName.Length - 4) & "jpg"
            End Get
            Set(value As String)
                ' Paths starting with "S3:" in any case are fetched through the AWS_S3 helper
                ' instead of the local file system.
                If value.ToUpper.StartsWith("S3:") Then
                    Dim ms As New IO.MemoryStream(AWS_S3.Functions.S3GetBinaryData(value))
                    cFormImage = New Drawing.Bitmap(ms)
                    cFormImage.SetResolution(cFormHDPI, cFormVDPI)
                Else
                    ' A local path that does not exist leaves the current image in place without
                    ' error.
                    If IO.File.Exists(value) Then
                        Try
                            Using fs As New IO.FileStream(value, IO.FileMode.Open, IO.FileAccess.Read)
                                ' The whole file is read into memory and the Bitmap is built from
                                ' a MemoryStream, so the file handle is closed when the Using
                                ' block ends rather than held by the Bitmap.
                                Dim buffer(CInt(fs.Length)) As Byte
                                fs.Read(buffer, 0, CInt(fs.Length))
                                Dim ms As New IO.MemoryStream(buffer)
                                cFormImage = New Drawing.Bitmap(ms)
                                cFormImage.SetResolution(cFormHDPI, cFormVDPI)
                            End Using
                        Catch ex As Exception
                            Throw New Exception("Error Loading Image File " & value & ", " & ex.Message, ex)
                        End Try
                    End If
                End If
                GC.Collect()
            End Set
        End Property

        ''' <summary>
        ''' Checks the extension without regard to case; "scan.JPEG" gives ".jpeg", which returns
        ''' True.
        ''' </summary>
        Public Function HasJpegFileExtension(ByVal FileName As String) As Boolean
            Select Case New IO.FileInfo(FileName).Extension.ToLower
                Case ".jpg", ".jpeg", ".jpe", ".jfif"
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>
        ''' Writes the current image to the derived JpgFileName with the default JPEG encoder
        ''' settings.
        ''' </summary>
        Public Sub SaveJpgFile()
            GC.Collect()
            cFormImage.Save(JpgFileName, Drawing.Imaging.ImageFormat.Jpeg)
        End Sub

        ''' <summary>
        ''' Returns the installed encoder whose FormatID matches the format's Guid, or Nothing when
        ''' none matches.
        ''' </summary>
        Private Shared Function GetEncoderInfo(ByVal format As Drawing.Imaging.ImageFormat) As Drawing.Imaging.ImageCodecInfo
            Dim codecs() As Drawing.Imaging.ImageCodecInfo = Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            For i As Integer = 0 To codecs.Length - 1
                If codecs(i).FormatID = format.Guid Then Return codecs(i)
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Assigning a path reads the file at once, replacing every map, observation and
        ''' conclusion.
        ''' </summary>
        Public Property OovlFileName As String
            Get
                Return cOovlFileName
            End Get
            Set(value As String)
                cOovlFileName = value
                OovlFileRead()
            End Set
        End Property

        Public Sub OovlFileRead()
            OovlFileRead(cOovlFileName)
        End Sub

        ''' <summary>
        ''' S3 data is decoded as ASCII, and local files are read with StreamReader's default
        ''' encoding detection; either way the text is parsed by the SaveString setter.
        ''' </summary>
        Public Sub OovlFileRead(ByVal FileName As String)
            cOovlFileName = FileName
            If FileName.ToUpper.StartsWith("S3:") Then
                Dim data() As Byte = AWS_S3.Functions.S3GetBinaryData(FileName)
                SaveString = System.Text.Encoding.ASCII.GetString(data)
            Else
                Dim sr As New IO.StreamReader(FileName)
                SaveString = sr.ReadToEnd
                sr.Close()
            End If
        End Sub

        Public Sub OovlFileWrite()
            OovlFileWrite(cOovlFileName)
        End Sub

        ''' <summary>
        ''' The stored path changes only after the write succeeds.
        ''' </summary>
        Public Sub OovlFileWrite(ByVal FileName As String)
            IO.File.WriteAllText(FileName, SaveString)
            cOovlFileName = FileName
        End Sub

        ''' <summary>
        ''' Writes the DPI lines and the designer line first, then one CRLF-terminated line per map,
        ''' observation and conclusion, in that order. With the defaults the text starts
        ''' "FormFileHDPI", tab, "200", line break, "FormFileVDPI", tab, "200", line break, then the
        ''' designer line.
        ''' </summary>
        Public Property SaveString As String
            Get
                Dim ss As New System.Text.StringBuilder
                ss.Append("FormFileHDPI")
                ss.Append(vbTab)
                ss.Append(FormFileHDPI)
                ss.Append(vbCrLf)
                ss.Append("FormFileVDPI")
                ss.Append(vbTab)
                ss.Append(FormFileVDPI)
                ss.Append(vbCrLf)
                ss.Append(frmOverlayDesignerDPI_SaveString)
                ss.Append(vbCrLf)
                For Each Map In Maps
                    ss.Append(Map.SaveString)
                    ss.Append(vbCrLf)
                Next
                For Each Observation In Observations.Values
                    ss.Append(Observation.SaveString)
                    ss.Append(vbCrLf)
                Next
                For Each Conclusion In Conclusions.Values
                    ss.Append(Conclusion.SaveString)
                    ss.Append(vbCrLf)
                Next
                Return ss.ToString
            End Get
            Set(value As String)
                ' Clear removes records only. DPI values and the designer line keep their previous
                ' values when the text has no lines for them.
                Clear()
                ' Line breaks are normalised to LF before splitting; blank lines and lines with an
                ' unknown first field are ignored.
                For Each ln In value.Replace(vbCrLf, vbLf).Split(vbLf)
                    Try
                        Dim f() As String = ln.Split(vbTab)
                        Select Case f(0)
                            ' A single-resolution line sets both axes.
                            Case "FormFileDPI"
                                FormFileHDPI = f(1)
                                FormFileVDPI = f(1)
                            Case "FormFileHDPI"
                                FormFileHDPI = f(1)
                            Case TokenSSFrmDPI_Start
                                frmOverlayDesignerDPI_SaveString = ln
                            Case "FormFileVDPI"
                                FormFileVDPI = f(1)
                            Case MapParseToken
                                Dim m As New clsAdvOverlayMap(Me)
                                m.SaveString = ln
                                Maps.Add(m)
                            Case ObsParseToken
                                Dim o As New clsAdvOverlayObservation(Me)
                                o.SaveString = ln
                                Try
                                    ' A duplicate observation or conclusion name throws from
                                    ' Dictionary.Add and stops the load, keeping the records read
                                    ' before it. Unlike AddObservation and AddConclusion, the
                                    ' loader does not check names against the other dictionary.
                                    Observations.Add(o.Name, o)
                                Catch ex1 As Exception
                                    Throw ex1
                                End Try
                            Case ConParseToken
                                Dim c As New clsAdvOverlayConclusion
                                c.SaveString = ln
                                Conclusions.Add(c.Name, c)
                            Case ""
                        End Select
                    Catch ex As Exception
                        Throw ex
                    End Try
                Next
            End Set
        End Property

        ''' <summary>
        ''' Leaves the image, text and DPI settings untouched.
        ''' </summary>
        Public Sub Clear()
            Maps.Clear()
            Observations.Clear()
            Conclusions.Clear()
        End Sub

        ''' <summary>
        ''' Reports whether a name is referenced anywhere. In scripts it is found only as a quoted
        ''' literal, as in obs("PAID"). In conclusion inputs and map conditions it must match
        ''' exactly, so a "!PAID" reference does not count as PAID.
        ''' </summary>
        Public Function TokenInMapsConclusionsOrScript(ByVal Token As String) As Boolean
            Dim QuotedToken As String = """" & Token & """"
            For Each Map In Maps
                If Map.inScript.Contains(QuotedToken) Then Return True
            Next
            Return TokenInMapsOrConclusions(Token)
        End Function

        Public Function TokenInMapsOrConclusions(ByVal Token As String) As Boolean
            For Each kvp In Conclusions
                For Each t In kvp.Value.Inputs.Split(" ")
                    If t = Token Then Return True
                Next
            Next
            Return TokenInMaps(Token)
        End Function

        Public Function TokenInMaps(ByVal Token As String) As Boolean
            For Each Map In Maps
                If Map.Condition = Token Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Each read renders a new bitmap, which the caller owns and should dispose.
        ''' </summary>
        Public ReadOnly Property OverlayedImage As Drawing.Bitmap
            Get
                Return Render()
            End Get
        End Property

        ''' <summary>
        ''' The setter turns CRLF, LF and CR into one separator before splitting, so "A", CRLF, "B",
        ''' LF gives the lines "A", "B" and a final empty line.
        ''' </summary>
        Public Property Text As String
            Get
                Return pText
            End Get
            Set(value As String)
                pText = value
                Lines = pText.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Split(vbCr)
            End Set
        End Property

        Public Property FormFileHDPI As Integer
            Get
                Return cFormHDPI
            End Get
            Set(value As Integer)
                ' Changes only the horizontal resolution of the loaded image and keeps its
                ' vertical one; FormFileVDPI below mirrors this.
                cFormHDPI = value
                If cFormImage IsNot Nothing Then cFormImage.SetResolution(cFormHDPI, cFormImage.VerticalResolution)
            End Set
        End Property

        Public Property FormFileVDPI As Integer
            Get
                Return cFormVDPI
            End Get
            Set(value As Integer)
                cFormVDPI = value
                If cFormImage IsNot Nothing Then cFormImage.SetResolution(cFormImage.HorizontalResolution, cFormVDPI)
            End Set
        End Property


        ''' <summary>
        ''' The overloads fill in the default font, colour and string format in turn, and end in
        ''' AddMap(Map), which sets Parent.
        ''' </summary>
        Public Sub AddMap(ByVal inBox As Drawing.Rectangle, ByVal outBox As Drawing.Rectangle)
            AddMap(inBox, outBox, DefaultFont)
        End Sub

        Public Sub AddMap(ByVal inBox As Drawing.Rectangle, ByVal outBox As Drawing.Rectangle, ByVal Font As Drawing.Font)
            AddMap(inBox, outBox, Font, DefaultColor)
        End Sub

        Public Sub AddMap(ByVal inBox As Drawing.Rectangle, ByVal outBox As Drawing.Rectangle, ByVal Font As Drawing.Font, ByVal Color As Drawing.Color)
            AddMap(inBox, outBox, Font, Color, DefaultStringFormat)
        End Sub

        Public Sub AddMap(ByVal inBox As Drawing.Rectangle, ByVal outBox As Drawing.Rectangle, ByVal Font As Drawing.Font, ByVal Color As Drawing.Color, ByVal StringFormat As Drawing.StringFormat)
            Dim m As New clsAdvOverlayMap(Me)
            m.inBox = inBox
            m.outBox = outBox
            m.outFont = Font
            m.outColor = Color
            m.outStringFormat = StringFormat
            AddMap(m)
        End Sub

        Public Sub AddMap(ByVal Map As clsAdvOverlayMap)
            Map.Parent = Me
            Maps.Add(Map)
        End Sub

        ''' <summary>
        ''' Parent is set before the name checks, so a rejected conclusion still points at this
        ''' overlay.
        ''' </summary>
        Public Sub AddConclusion(ByVal Conclusion As clsAdvOverlayConclusion)
            Conclusion.Parent = Me
            If Observations.ContainsKey(Conclusion.Name) Then Throw New Exception("Conclusion Name already used in an Observation")
            If Conclusions.ContainsKey(Conclusion.Name) Then Throw New Exception("Conclusion Name already used")
            Conclusions.Add(Conclusion.Name, Conclusion)
        End Sub

        Public Sub AddObservation(ByVal Observation As clsAdvOverlayObservation)
            Observation.Parent = Me
            If Conclusions.ContainsKey(Observation.Name) Then Throw New Exception("Observation Name already used in a Conclusion")
            If Observations.ContainsKey(Observation.Name) Then Throw New Exception("Observation Name already used")
            Observations.Add(Observation.Name, Observation)
        End Sub

        ''' <summary>
        ''' Preview of a single map. Its Condition is ignored, and FillBox is True, so blank cells
        ''' show as "/". A render failure is rethrown as a new exception whose message adds a hint
        ''' about barcode or font settings.
        ''' </summary>
        Function Render(ByVal OverlayMap As clsAdvOverlayMap) As Drawing.Bitmap
            Dim rv As Drawing.Bitmap = Nothing
            Try

                rv = cFormImage.Clone
                rv.SetResolution(cFormHDPI, cFormVDPI)
                Dim oGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(rv)
                Try
                    OverlayMap.Render(oGraphics, Lines, True)
                Catch ex As Exception
                    If OverlayMap.Barcode Then
                        Throw New Exception(ex.Message & vbCrLf & vbCrLf & "Are the Barcode settings correct?")
                    Else
                        Throw New Exception(ex.Message & vbCrLf & vbCrLf & "Are your Fonts configured appropriately?")
                    End If
                Finally
                    oGraphics.Dispose()
                End Try

            Catch ex2 As Exception
                Throw ex2
            End Try

            Return rv

        End Function

        ''' <summary>
        ''' Draws every map whose Condition holds onto a copy of the form image, in list order.
        ''' HighlightText is pushed into each map first, and the per-map match counts are summed
        ''' into HighlightCount.
        ''' </summary>
        Function Render() As Drawing.Bitmap

            If cFormImage Is Nothing Then Throw New Exception("cFormImage is Nothing")

            Dim rv As Drawing.Bitmap = cFormImage.Clone
            rv.SetResolution(cFormHDPI, cFormVDPI)
            Using oGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(rv)
                HighlightCount = 0

                For Each Map In Maps
                    Map.HighlightText = HighlightText
                    If Eval(Map.Condition) Then
                        Map.Render(oGraphics, Lines)
                    End If
                    HighlightCount += Map.HighlightCount
                Next
            End Using
            Return rv
        End Function

        ''' <summary>
        ''' An empty condition is True, and one leading "!" inverts the result. A name found in
        ''' neither dictionary counts as True, so "!UNKNOWN" is False. If Observation PAID holds,
        ''' "!PAID" gives False. When a name is in both dictionaries, the conclusion is checked
        ''' second and wins.
        ''' </summary>
        Function Eval(ByVal Condition As String) As Boolean
            Dim rv As Boolean = True
            Dim InvertResult As Boolean = False
            If Condition.Length = 0 Then
                rv = True
            Else
                If Condition.StartsWith("!") Then
                    InvertResult = True
                    Condition = Condition.Substring(1)
                End If
                If Observations.ContainsKey(Condition) Then
                    rv = Observations(Condition).IsTrue(Lines)
                End If
                If Conclusions.ContainsKey(Condition) Then
                    rv = Conclusions(Condition).IsTrue(Me)
                End If
                If InvertResult Then rv = Not rv
            End If
            Return rv
        End Function

#Region "Print/NewPage_Handler"

        ''' <summary>
        ''' Sends one page to the named printer; the PrintPage handler renders the overlay and
        ''' scales it onto the page.
        ''' </summary>
        Public Sub Print(ByVal PrinterName As String)
            Dim ps2 As New System.Drawing.Printing.PrintDocument
            ps2.DocumentName = "OptiSpool"
            ps2.PrinterSettings.PrinterName = PrinterName
            AddHandler ps2.PrintPage, AddressOf PrintOverlay_Handler
            ps2.Print()
        End Sub

        Private Sub PrintOverlay_Handler(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            ' PrintableArea is in hundredths of an inch. In landscape mode width and height are
            ' swapped, with X as the temporary.
            Dim PageBounds As System.Drawing.RectangleF = ev.PageSettings.PrintableArea
            If ev.PageSettings.Landscape Then
                PageBounds.X = PageBounds.Width
                PageBounds.Width = PageBounds.Height
                PageBounds.Height = PageBounds.X
            End If
            Dim bmp As System.Drawing.Bitmap = OverlayedImage
            Dim NewPage As System.Drawing.RectangleF
            ' Fits the image inside the printable area without changing its aspect ratio. For an
            ' 800×1050 area and a 1700×2200 image, 0.762 is not greater than 0.773, so the width
            ' is 800 and the height is 800×2200/1700 ≈ 1035.3. That centres the image vertically
            ' at Y ≈ 7.35.
            If PageBounds.Width / PageBounds.Height > bmp.Size.Width / bmp.Size.Height Then
                NewPage.Width = PageBounds.Height * bmp.Size.Width / bmp.Size.Height
                NewPage.Height = PageBounds.Height
            Else
                NewPage.Height = PageBounds.Width * bmp.Size.Height / bmp.Size.Width
                NewPage.Width = PageBounds.Width
            End If

            If NewPage.Width < PageBounds.Width Then NewPage.X = (PageBounds.Width - NewPage.Width) / 2
            If NewPage.Height < PageBounds.Height Then NewPage.Y = (PageBounds.Height - NewPage.Height) / 2

            ev.Graphics.DrawImage(bmp, NewPage, New Drawing.Rectangle(0, 0, bmp.Size.Width, bmp.Size.Height), System.Drawing.GraphicsUnit.Pixel)
            ' HasMorePages is never set, so printing stops after this one page.
            bmp.Dispose()
        End Sub

#End Region

        ''' <summary>
        ''' Makes numbered backup copies of a set of files under one shared version number. For
        ''' "report.oovl" with report-v1.oovl and report-v3.oovl, and "report.jpg" with
        ''' report-v2.jpg, the highest number is 3, so each file that exists is copied to -v4. A
        ''' non-numeric suffix makes CInt throw, and an existing target makes File.Copy throw.
        ''' </summary>
        Public Sub VersionRename(ByVal Files As System.Collections.Specialized.StringCollection,
                          Optional ByVal VersionPrefix As String = "-v")

            ' Find max, checked on a per-file basis

            Dim MaxVersion As Integer = 1
            For Each FileName In Files
                Dim Pattern As String = IO.Path.GetDirectoryName(FileName) & "\" & IO.Path.GetFileNameWithoutExtension(FileName) & VersionPrefix & "*" & IO.Path.GetExtension(FileName)
                Dim ps() As String = Pattern.Split("*")
                Dim sf As String = Dir(Pattern)
                Dim l1 As Integer = IO.Path.GetFileNameWithoutExtension(FileName).Length + VersionPrefix.Length
                Dim l2 As Integer = IO.Path.GetExtension(FileName).Length
                Do While sf <> ""
                    ' Strips the base name and prefix from the front and the extension from the
                    ' end: "report-v10.oovl" loses 8 and 5 characters, leaving "10".
                    sf = sf.Remove(0, l1)
                    sf = sf.Remove(sf.Length - l2, l2)
                    Dim ver As Integer = CInt(sf)
                    MaxVersion = Math.Max(ver + 1, MaxVersion)
                    sf = Dir()
                Loop
            Next

            ' Backup
            For Each FileName In Files
                Dim FName As String = IO.Path.GetDirectoryName(FileName) & "\" & IO.Path.GetFileNameWithoutExtension(FileName) & IO.Path.GetExtension(FileName)
                Dim MName As String = IO.Path.GetDirectoryName(FileName) & "\" & IO.Path.GetFileNameWithoutExtension(FileName) & VersionPrefix & MaxVersion.ToString & IO.Path.GetExtension(FileName)
                If Dir(FName).Length > 0 Then
                    IO.File.Copy(FileName, MName)
                End If
            Next

        End Sub

    End Class

#Region "Object Properties"

    ''' <summary>
    ''' Builds an overlay from a definition file and page text in the order Render needs: the
    ''' definition with its DPI, then the image, then the text. The returned resolution is rounded
    ''' to whole numbers, so 199.99 becomes 200.
    ''' </summary>
    Public Function GetOverlayImage(ByVal PageText As String, OovlFileName As String) As Drawing.Bitmap

        Dim oo As New clsAdvOverlay
        oo.OovlFileName = OovlFileName
        oo.JpgFileName = oo.JpgFileName
        oo.Text = PageText

        Dim bm As Drawing.Bitmap = oo.OverlayedImage
        bm.SetResolution(CInt(bm.HorizontalResolution + 0.5), CInt(bm.VerticalResolution + 0.5))
        Return bm

    End Function

#End Region

End Class
