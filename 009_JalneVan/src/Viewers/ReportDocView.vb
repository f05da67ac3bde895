' Shows a document's raw bytes as plain text in a rich text box and writes the edited text back
' into the same document object. ShowDocument stores the document and decodes its bytes, and
' UpdateDocument encodes the box's text into that stored document, so ShowDocument must run first.
' HighlightPage turns a text value, number range or date range into search strings and paints each
' hit red and bold, within a column window. The mouse handlers let the user drag a vertical line
' across the box and report start and end columns through two events, using the width of one
' character.
Imports Core.DAL
Imports JalneVan.Interfaces

Namespace Viewers
Partial Friend Class ReportDocView
    Implements Interfaces.iDocViewPlugin
    Private m_Name As String = My.Resources.Report_Doc_View_String1
    ''' <summary>
    ''' Set by ShowDocument and written to by UpdateDocument; it stays Nothing until the first
    ''' ShowDocument call.
    ''' </summary>
    Private m_Document As Document
    ''' <summary>
    ''' The constructor fills this with the single entry "TXT"; the setter replaces the whole list
    ''' rather than adding to it.
    ''' </summary>
    Private m_FileTypes As New ArrayList
    Private m_TempFolder As String = String.Empty
    Private m_Locked As Boolean = False

    Public Sub AnnoBurnIn() Implements Interfaces.iDocViewPlugin.AnnoBurnIn
    End Sub

    ''' <summary>
    ''' Only the box is hidden and emptied; m_Document is kept, so a later UpdateDocument would
    ''' store an empty byte array into it.
    ''' </summary>
    Public Sub CloseDocument() Implements Interfaces.iDocViewPlugin.CloseDocument
        RichTextBox1.Visible = False
        RichTextBox1.Text = String.Empty
    End Sub

    Public Property FileTypes() As System.Collections.ArrayList Implements Interfaces.iDocViewPlugin.FileTypes
        Get
            Return m_FileTypes
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            m_FileTypes = value
        End Set
    End Property

    Public Function GetBITMAP(ByVal WithAnnotations As Boolean) As System.Drawing.Bitmap Implements Interfaces.iDocViewPlugin.GetBITMAP
        'not implemented
        Return Nothing
    End Function

    Public Function GetDocTempPath() As String Implements Interfaces.iDocViewPlugin.GetDocTempPath
        Return String.Empty
    End Function

    Public ReadOnly Property PluginName() As String Implements Interfaces.iDocViewPlugin.PluginName
        Get
            Return m_Name
        End Get
    End Property

    Public Sub Repaint() Implements Interfaces.iDocViewPlugin.Repaint
    End Sub

    Public Sub RotateLeft() Implements Interfaces.iDocViewPlugin.RotateLeft
    End Sub

    Public Sub RotateRight() Implements Interfaces.iDocViewPlugin.RotateRight
    End Sub

    Public Sub ScrollDoc(ByVal Delta As Integer) Implements Interfaces.iDocViewPlugin.ScrollDoc
    End Sub

    Public Function SecurityBypass(ByVal Business As Business.Standard, ByVal AppliedGroup As Group) As Boolean Implements Interfaces.iDocViewPlugin.SecurityBypass
    End Function

    Public Sub SetViewMode(ByVal ViewMode As FBEnumerations.ViewModeEnum) Implements Interfaces.iDocViewPlugin.SetViewMode
    End Sub

    Public Function ShowDocument(ByVal Document As Document) As Boolean Implements Interfaces.iDocViewPlugin.ShowDocument
        ' The system ANSI code page keeps bytes above 127 as their characters.
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        m_Document = Document
        RichTextBox1.Text = enc.GetString(Document.BinaryData)
        RichTextBox1.Visible = True
    End Function

    Public Property TempFolder() As String Implements Interfaces.iDocViewPlugin.TempFolder
        Get
            Return m_TempFolder
        End Get
        Set(ByVal value As String)
            m_TempFolder = value
        End Set
    End Property

    Public Function UpdateDocument() As Boolean Implements Interfaces.iDocViewPlugin.UpdateDocument
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        ' Text is written back in the same code page it was read with.
        m_Document.BinaryData = enc.GetBytes(RichTextBox1.Text)
    End Function

    Public Function ZoomTo(ByVal factor As Single) As Boolean Implements Interfaces.iDocViewPlugin.ZoomTo
    End Function

    Public Sub ZoomToHeight() Implements Interfaces.iDocViewPlugin.ZoomToHeight
    End Sub

    Public Sub ZoomToWidth() Implements Interfaces.iDocViewPlugin.ZoomToWidth
    End Sub

    Public Sub ZoomToActualSize() Implements Interfaces.iDocViewPlugin.ZoomToActualSize
    End Sub

    Public Sub ZoomToRECT(ByVal RECT As System.Drawing.Rectangle) Implements Interfaces.iDocViewPlugin.ZoomToRECT
    End Sub

    ''' <summary>
    ''' FromCol and ToCol are 1-based column limits within a line; a ToCol of 0 means no right-hand
    ''' limit.
    ''' </summary>
    Public Sub HighlightPage(ByVal FieldType As FBEnumerations.FieldType, ByVal ValueFrom As String, ByVal ValueTo As String, ByVal FromCol As Integer, ByVal ToCol As Integer)

        Dim ToHighlight As New ArrayList

        Select Case FieldType
            ' The value is searched as given, and Find without MatchCase ignores case.
            Case FBEnumerations.FieldType.Text
                ToHighlight.Add(ValueFrom)
            Case FBEnumerations.FieldType.Number
                ' A missing or non-numeric bound leaves that end open, so a From of "5" with an
                ' empty To matches every number of 5 or more.
                Dim decValueFrom As Single = Single.MinValue
                Dim decValueTo As Single = Single.MaxValue
                If IsNumeric(ValueFrom) Then
                    decValueFrom = Decimal.Parse(ValueFrom)
                End If
                If IsNumeric(ValueTo) Then
                    decValueTo = Decimal.Parse(ValueTo)
                End If
                For Each strLine As String In RichTextBox1.Lines
                    ' Only spaces split tokens, so a number joined to a neighbour by a tab stays
                    ' inside a larger token.
                    Dim vals() As String = strLine.Split(CChar(" "))
                    For ctr As Integer = 0 To vals.Length - 1
                        If vals(ctr).Trim <> String.Empty AndAlso IsNumeric(vals(ctr)) Then
                            If CDec(vals(ctr)) >= decValueFrom And CDec(vals(ctr)) <= decValueTo Then
                                ' These four padded forms match a number only as a whole token
                                ' bounded by a space or tab on each side. For example, 5 becomes "
                                ' 5 ", which does not hit " 15 ". A number at the very start or
                                ' end of a line has no such padding and is not matched.
                                ToHighlight.Add(String.Concat(" ", vals(ctr), " "))
                                ToHighlight.Add(String.Concat(Chr(9), vals(ctr), " "))
                                ToHighlight.Add(String.Concat(" ", vals(ctr), Chr(9)))
                                ToHighlight.Add(String.Concat(Chr(9), vals(ctr), Chr(9)))
                            End If
                        End If
                    Next
                Next
            Case FBEnumerations.FieldType.DateField
                ' As with numbers, an unparsable bound leaves that end of the range open.
                Dim datValueFrom As Date = Date.MinValue
                Dim datValueTo As Date = Date.MaxValue
                If IsDate(ValueFrom) Then
                    datValueFrom = CDate(ValueFrom)
                End If
                If IsDate(ValueTo) Then
                    datValueTo = CDate(ValueTo)
                End If
                For Each strLine As String In RichTextBox1.Lines
                    Dim vals() As String = strLine.Split(CChar(" "))
                    For ctr As Integer = 0 To vals.Length - 1
                        If vals(ctr).Trim <> String.Empty AndAlso IsDate(vals(ctr)) Then
                            If CDate(vals(ctr)) >= datValueFrom And CDate(vals(ctr)) <= datValueTo Then
                                ' Dates are added without padding, so they also match inside
                                ' longer text.
                                ToHighlight.Add(String.Concat(vals(ctr)))
                            End If
                        End If
                    Next
                Next
        End Select

        If ToCol = 0 Then
            ToCol = Integer.MaxValue
        End If

        ' One bold font for all hits, not disposed: the box keeps drawing with it.
        Dim MyFont As New Font(RichTextBox1.Font, FontStyle.Bold)
        For Each Text As String In ToHighlight
            ' NoHighlight returns the position without changing the selection.
            Dim index As Integer = RichTextBox1.Find(Text, 0, RichTextBoxFinds.NoHighlight)
            While (Not (index = -1))
                Dim LineOffSet As Integer = -1
                If ToCol <> 0 Then
                    ' ToCol has already been turned from 0 into Integer.MaxValue, so this branch
                    ' always runs and gives the index of the match's line start.
                    LineOffSet = RichTextBox1.GetFirstCharIndexFromLine(RichTextBox1.GetLineFromCharIndex(index))
                End If
                ' A zero-based offset becomes a 1-based column. For example, if the line starts at
                ' 100 and " 42 " is found at 104, the hit covers columns 5 to 8. It is painted
                ' only when FromCol is at most 5 and ToCol is at least 8.
                If LineOffSet = -1 OrElse (FromCol <= index - LineOffSet + 1 And ToCol >= (index - LineOffSet) + Text.Length) Then

                    ' Searching again from the same index without NoHighlight selects that same
                    ' occurrence, so the colour and font below apply to it.
                    RichTextBox1.SelectionStart = RichTextBox1.Find(Text, index, RichTextBoxFinds.None)
                    Debug.Print(RichTextBox1.SelectedText)

                    RichTextBox1.SelectionColor = Color.Red

                    RichTextBox1.SelectionFont = MyFont
                End If
                ' Restarting at index + 1 also finds overlapping occurrences; the loop ends when
                ' Find returns -1.
                index = RichTextBox1.Find(Text, index + 1, RichTextBoxFinds.NoHighlight)
            End While
        Next

    End Sub

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_FileTypes.Clear()
        m_FileTypes.Add("TXT")
    End Sub

#Region "Column Selection"

    Dim m_picColFromMoving As Boolean = False
    Dim m_picColToMoving As Boolean = False
    ''' <summary>
    ''' Start and last drag points are in the box's client coordinates.
    ''' </summary>
    Dim m_StartPoint As Point = New Point(0, 0)
    Dim m_LastPoint As Point = New Point(0, 0)
    Dim m_SelWidth As Integer = 8

    Public Event ColFromValue(ByVal Column As Integer)
    Public Event ColToValue(ByVal Column As Integer)

    ''' <summary>
    ''' The column is the click's X divided by the width of "X", rounded by CInt. For example, X =
    ''' 50 with a width of 7.2 gives 6.94, which becomes 7.
    ''' </summary>
    Private Sub RichTextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseDown
        Dim g As Graphics = Graphics.FromHwnd(RichTextBox1.Handle)
        Dim TextInfo As New SizeF
        TextInfo = g.MeasureString("X", RichTextBox1.Font, New PointF(0, 0), StringFormat.GenericTypographic)
        g.Dispose()

        m_picColFromMoving = True
        m_StartPoint = e.Location

        ' Reversible lines are drawn by inverting screen pixels, so drawing the same line again
        ' erases it; the handlers below rely on this.
        ControlPaint.DrawReversibleLine(PointToScreen(New Point(m_StartPoint.X, 0)), PointToScreen(New Point(m_StartPoint.X, RichTextBox1.Height - 20)), Color.Yellow)
        RichTextBox1.Refresh()

        RaiseEvent ColFromValue(CInt(m_StartPoint.X / TextInfo.Width))

    End Sub

    Private Sub RichTextBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseMove
        If m_picColFromMoving Then

            Dim g As Graphics = Graphics.FromHwnd(RichTextBox1.Handle)
            Dim TextInfo As New SizeF
            TextInfo = g.MeasureString("X", RichTextBox1.Font, New PointF(0, 0), StringFormat.GenericTypographic)
            g.Dispose()

            ' Redraws the line at the previous position to erase it before drawing the new one.
            ControlPaint.DrawReversibleLine(PointToScreen(New Point(m_LastPoint.X, 0)), PointToScreen(New Point(m_LastPoint.X, RichTextBox1.Height - 20)), Color.Yellow)

            RichTextBox1.Refresh()
            ' Clamps X to the range 0 to the box width, so the reported column stays within the
            ' box while dragging outside it.
            If e.Location.X < 0 Then
                m_LastPoint = New Point(0, e.Y)
            ElseIf e.Location.X > RichTextBox1.Width Then
                m_LastPoint = New Point(RichTextBox1.Width, e.Y)
            Else
                m_LastPoint = e.Location
            End If

            ControlPaint.DrawReversibleLine(PointToScreen(New Point(m_LastPoint.X, 0)), PointToScreen(New Point(m_LastPoint.X, RichTextBox1.Height - 20)), Color.Yellow)

            ' Raised on every move while dragging, so listeners see the end column change
            ' continuously.
            RaiseEvent ColToValue(CInt(m_LastPoint.X / TextInfo.Width))
        End If
    End Sub

    Private Sub RichTextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseUp
        If m_picColFromMoving Then
            ' Erases both the moving line and the start line by drawing each again, then ends the
            ' drag.
            ControlPaint.DrawReversibleLine(PointToScreen(New Point(m_LastPoint.X, 0)), PointToScreen(New Point(m_LastPoint.X, RichTextBox1.Height - 20)), Color.Yellow)
            ControlPaint.DrawReversibleLine(PointToScreen(New Point(m_StartPoint.X, 0)), PointToScreen(New Point(m_StartPoint.X, RichTextBox1.Height - 20)), Color.Yellow)
            m_picColFromMoving = False
            RichTextBox1.Refresh()
        End If
    End Sub
#End Region

End Class
End Namespace
