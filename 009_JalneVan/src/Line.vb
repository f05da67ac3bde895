Imports System.Drawing
Imports System.Text

''' <summary>
''' Holds Line objects in insertion order. The typed members below wrap the untyped list of
''' CollectionBase. The Find methods build new collections that hold the same Line instances.
''' </summary>
<Serializable()> _
Public Class LineCollection
    Inherits CollectionBase

    Private m_EntireWordList As List(Of Word)

    Default Public ReadOnly Property Item(ByVal index As Integer) As Line
        Get
            Return CType(List(index), Line)
        End Get
    End Property
    Public Function Add(ByVal newLine As Line) As Integer
        List.Add(newLine)
        ' Returns the index of the first equal entry, so re-adding an instance already present
        ' reports its earlier position, not the end of the list.
        Return List.IndexOf(newLine)
    End Function
    Public Function AddRange(ByVal lines As LineCollection) As Integer
        For Each line As Line In lines
            List.Add(line)
        Next
        ' Returns the total count after appending, not the number of lines added; an empty
        ' argument just returns the current count.
        Return List.Count
    End Function
    Public Function Contains(ByVal line As Line) As Boolean
        ' if the line is not valid, there is no way it can 
        ' contain a word.
        If line.IsValid = False Then
            Return False
        End If
        ' A candidate counts as contained when an existing line has the same trimmed text and the
        ' candidate's four edges lie inside that line's edges widened by FudgeFactor on every
        ' side. With a fudge of 3, an existing Top 100 and Bottom 120 accepts a candidate at Top
        ' 98 and Bottom 122.
        For Each myline As Line In Me
            If myline.ToString.Trim = line.ToString.Trim Then
                If line.Top >= myline.Top - Business.LineFinder.FudgeFactor AndAlso
                    line.Bottom <= myline.Bottom + Business.LineFinder.FudgeFactor AndAlso
                    line.Left >= myline.Left - Business.LineFinder.FudgeFactor AndAlso
                    line.Right <= myline.Right + Business.LineFinder.FudgeFactor Then

                    Return True
                End If
            End If
        Next
        Return False

    End Function
    Public Sub Insert(ByVal index As Integer, ByVal newLine As Line)
        List.Insert(index, newLine)
    End Sub
    Public Function IndexOf(ByVal value As Line) As Integer
        Return List.IndexOf(value)
    End Function
    Public Sub Remove(ByVal value As Line)
        List.Remove(value)
    End Sub
    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub


    Public Property EntireWordList As List(Of Word)
        Get
            Return m_EntireWordList
        End Get
        Set(ByVal value As List(Of Word))
            m_EntireWordList = value
        End Set
    End Property

    Public Function FindLines(ByVal range As Rectangle) As LineCollection

        Dim lines As New LineCollection

        For Each line As Line In Me
            ' Keeps valid lines whose top is at or below the range top and whose left edge and
            ' Left + Width both fall inside the range horizontally. For example, Left 20 and Width
            ' 50 fit a range with Left 10 and Right 80 because 70 <= 80.
            If line.IsValid = True And line.Top >= range.Top AndAlso range.Top <= CInt(line.Top) + CInt(line.Height) AndAlso
                                 line.Left >= range.Left AndAlso
                                 line.Left + line.Width <= range.Right Then

                lines.Add(line)
            End If
        Next
        Return lines
    End Function
    Public Function FindLines(ByVal word As Word) As LineCollection
        Dim Lines As New LineCollection
        For Each myline As Line In Me
            ' A line is kept when it is valid and one of its words matches the given word's text,
            ' trimmed and ignoring case.
            If myline.IsValid = True And myline.FindWord(word) IsNot Nothing Then
                Lines.Add(myline)
            End If
        Next
        Return Lines
    End Function
    Public Function FindLines(ByVal wordExpression As String) As LineCollection
        Dim Lines As New LineCollection
        For Each myline As Line In Me
            ' Same test as the word overload, but against a plain string.
            If myline.IsValid = True And myline.FindWord(wordExpression) IsNot Nothing Then
                Lines.Add(myline)
            End If
        Next
        Return Lines
    End Function
    Public Function FindLines(ByVal Doc As Document, ByVal Keyword As String, ByVal TrackDuplicate As Boolean, ByVal DisplayAsForm As Boolean) As LineCollection
        Dim Lines As New LineCollection
        For Each myline As Line In Me
        Next
        Return Lines
    End Function

    Public Function FindLines(ByVal Doc As Document, ByVal Keyword As String, ByVal indexZone As IndexZone, ByVal TrackDuplicate As Boolean, ByVal DisplayAsForm As Boolean) As LineCollection
        Dim Lines As New LineCollection
        For Each myline As Line In Me
        Next
        Return Lines
    End Function

    Public Sub Fill(ByVal Doc As Document)
        If Doc.Words.Count = 0 OrElse String.IsNullOrEmpty(Doc.FullText) Then Exit Sub


    End Sub
End Class
''' <summary>
''' A run of words whose bounding box is computed lazily from those words by Validate on the first
''' read of IsValid. The bound setters write the same fields, so a later validation replaces
''' whatever was set.
''' </summary>
<Serializable()> _
Public Class Line

    Private m_LineID As Integer

    Public Property LineID As Integer
        Get
            Return m_LineID
        End Get
        Set(ByVal value As Integer)
            m_LineID = value
        End Set
    End Property

    Public Property Top As String
        Get
            Return m_Top
        End Get
        Set(ByVal value As String)
            m_Top = value
        End Set
    End Property

    Public Property Left As Integer
        Get
            Return m_Left
        End Get
        Set(ByVal value As Integer)
            m_Left = value
        End Set
    End Property

    Public Property Width As Integer
        Get
            Return m_Width
        End Get
        Set(ByVal value As Integer)
            m_Width = value
        End Set
    End Property

    Public Property Height As String
        Get
            Return m_Height
        End Get
        Set(ByVal value As String)
            m_Height = value
        End Set
    End Property

    Public Property Right As Integer
        Get
            Return m_Right
        End Get
        Set(ByVal value As Integer)
            m_Right = value
        End Set
    End Property

    Public Property Bottom As String
        Get
            Return m_Bottom
        End Get
        Set(ByVal value As String)
            m_Bottom = value
        End Set
    End Property

    Public Property FBWordCollection As WordCollection
        Get
            Return m_WordCollection
        End Get
        Set(ByVal value As WordCollection)
            m_WordCollection = value
        End Set
    End Property


    Private m_Top As Integer
    Private m_Left As Integer
    Private m_Height As String
    Private m_Width As Integer
    Private m_Right As Integer
    Private m_Bottom As Integer
    Private m_WordCollection As New WordCollection
    Private m_IsValid As Boolean = False
    ''' <summary>
    ''' Caches the outcome of a multi-word check only; the zero- and one-word cases never set it, so
    ''' they are recomputed on every IsValid read.
    ''' </summary>
    Private m_IsValidated As Boolean = False
    Public ReadOnly Property IsValid() As Boolean
        Get
            If m_IsValidated = False Then
                Validate()
            End If

            Return m_IsValid
        End Get
    End Property

    Private m_WordList As New List(Of String)

    Public Property WordList As List(Of String)
        Get
            Return m_WordList
        End Get
        Set(ByVal value As List(Of String))
            m_WordList = value
        End Set
    End Property

    Private m_Page As Integer

    Public Property Page As String
        Get
            Return m_Page
        End Get
        Set(ByVal value As String)
            m_Page = value
        End Set
    End Property


    Private m_Tag As Object
    Public Property Tag As Object
        Get
            Return m_Tag
        End Get
        Set(ByVal value As Object)
            m_Tag = value
        End Set
    End Property


    ''' <summary>
    ''' Validates the line.
    ''' </summary>
    Private Function Validate() As Boolean
        If m_WordCollection.Count <= 0 Then
            ' A line cannot have no words.
            m_IsValid = False
        ElseIf m_WordCollection.Count = 1 Then
            ' A single word is always valid and supplies the bounds directly, with Bottom = Top +
            ' Height and Right = Left + Width.
            Dim word As Word = m_WordCollection(0)
            m_Left = word.Left
            m_Top = word.Top
            m_Height = word.Height
            m_Width = word.Width
            m_Bottom = word.Top + word.Height
            m_Right = word.Left + word.Width
            m_IsValid = True
        ElseIf m_WordCollection.Count > 1 AndAlso m_IsValidated = False Then
            ' How do we determine if it is a valid line at this point?
            ' we have more than 1 word in the word collection so we need to compare 
            ' the word location and height.
            Try
                ' Bounds start from the first word. Each later word is tested against that first
                ' word's vertical band, not against the growing line.
                Dim word1 As Word = m_WordCollection(0)
                m_Left = word1.Left
                m_Top = word1.Top
                m_Height = word1.Height
                m_Width = word1.Width
                m_Bottom = word1.Top + word1.Height
                m_Right = word1.Left + word1.Width




                For i As Integer = 1 To m_WordCollection.Count - 1
                    ' A word fits when its top is at most FudgeFactor above the first word's top
                    ' and its bottom at most FudgeFactor below the first word's bottom. With a
                    ' first word at Top 100, Height 20 and a fudge of 5, a word at Top 97, Height
                    ' 25 fits (bottom 122 <= 125). It moves Top to 97, Bottom to 122 and Height to
                    ' 25.
                    If (m_WordCollection(i).Top >= word1.Top - Business.LineFinder.FudgeFactor) AndAlso
                                (m_WordCollection(i).Top + m_WordCollection(i).Height <= (word1.Top + word1.Height + Business.LineFinder.FudgeFactor)) Then

                        m_IsValid = True
                        ' Width is the sum of word widths, so gaps between words are not counted;
                        ' Right tracks the furthest right edge separately.
                        m_Width += m_WordCollection(i).Width
                        If m_Height < m_WordCollection(i).Height Then
                            m_Height = m_WordCollection(i).Height
                        End If
                        If m_Bottom < m_WordCollection(i).Top + m_WordCollection(i).Height Then
                            m_Bottom = m_WordCollection(i).Top + m_WordCollection(i).Height
                        End If
                        If m_Top > m_WordCollection(i).Top Then
                            m_Top = m_WordCollection(i).Top
                        End If
                        If m_Right < m_WordCollection(i).Left + m_WordCollection(i).Width Then
                            m_Right = m_WordCollection(i).Left + m_WordCollection(i).Width
                        End If
                    Else
                        ' The first word outside the band marks the whole line invalid and stops
                        ' the scan; the bounds keep what was accumulated so far.
                        m_IsValid = False
                        Exit For
                    End If
                Next
                ' From here on IsValid returns the cached result, so words added later are ignored
                ' until ReValidate.
                m_IsValidated = True
            Catch ex As Exception
                ' Any exception while reading words leaves the line invalid and unvalidated, so
                ' the next IsValid read tries again.
                m_IsValidated = False
                m_IsValid = False
            End Try
        End If

        Return m_IsValid
    End Function

    Public Function ReValidate() As Boolean
        ' Clearing the flag forces Validate to recompute bounds and validity, which is needed
        ' after AddWord on a line already validated.
        m_IsValidated = False
        Return IsValid
    End Function

    Public Sub AddWord(ByVal newWord As Word)
        ' Does not reset validation; call ReValidate afterwards if IsValid was already read.
        m_WordCollection.Add(newWord)
    End Sub

    Public Sub AddWord(ByVal newWord As String, ByVal top As Integer, ByVal left As Integer, ByVal width As Integer, ByVal height As Integer)
        Dim word As New Word()
        word.buv = newWord
        word.Top = top
        word.Left = left
        word.Width = width
        word.Height = height
        m_WordCollection.Add(word)
    End Sub

    Public Function FindWord(ByVal wordExpression As String, Optional ByVal caseSensitive As Boolean = False) As Word
        ' it could be expressed as a regular expression
        ' need to parse to detect a regular expression
        For Each word As Word In m_WordCollection
            ' Returns the first word whose trimmed text equals the trimmed expression, comparing
            ' upper-cased forms unless caseSensitive is set. Returns Nothing when no word matches;
            ' the expression is compared literally.
            If caseSensitive = False Then
                If word.buv.ToUpper.Trim = wordExpression.ToUpper.Trim Then
                    Return word
                End If
            Else
                If word.buv.Trim = wordExpression.Trim Then
                    Return word
                End If
            End If
        Next word
        Return Nothing
    End Function
    Public Function FindWord(ByVal wordExpression As Word, Optional ByVal caseSensitive As Boolean = False) As Word
        ' it could be expressed as a regular expression
        ' need to parse to detect a regular expression
        For Each word As Word In m_WordCollection
            ' Same comparison as the string overload, using the text of the given word.
            If Not caseSensitive Then
                If word.buv.ToUpper.Trim = wordExpression.buv.ToUpper.Trim Then
                    Return word
                End If
            Else
                If word.buv.Trim = wordExpression.buv.Trim Then
                    Return word
                End If
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Indexes the words using the word cordinates in the collection against rectangle coordinates
    ''' </summary>
    ''' <param name="RectangleRange">rectangle range</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindWordCollection(ByVal RectangleRange As Rectangle) As WordCollection

        Dim result As New WordCollection

        ' Sorts the line's own word collection in place by top, then left, so this call also
        ' changes the order used by ToString and later searches.
        m_WordCollection.Sort("TOP ASC, LEFT ASC")


        ' Only the word's top is tested vertically, so a word starting inside the rectangle is
        ' taken even if it extends below it. Its right edge must be strictly left of the
        ' rectangle's Right.
        For Each item As Word In m_WordCollection
            ' condtions are left boundary, top boundary
            ' left > left rectangle, left+width < right of rectangle
            ' top > top of rectangle, top < top+height of rectangle
            If item.Left >= RectangleRange.Left AndAlso (item.Left + item.Width) < RectangleRange.Right AndAlso item.Top >= RectangleRange.Top AndAlso item.Top <= (RectangleRange.Top + RectangleRange.Height) Then
                result.Add(item)
            End If
        Next

        Return result
    End Function
    Public Function FindWordCollection(ByVal range As Rectangle, ByVal fudgeFactor As Integer) As WordCollection
        ' A zero or negative fudge factor falls back to the exact-rectangle search.
        If fudgeFactor <= 0 Then Return FindWordCollection(range)

        Dim result As New WordCollection

        m_WordCollection.Sort("TOP ASC, LEFT ASC")

        ' Every bound is widened by fudgeFactor. With range Left 10, Right 110 and fudge 5, a word
        ' at Left 6 with Width 100 is kept because 6 >= 5 and 106 < 115.
        For Each item As Word In m_WordCollection
            ' condtions are left boundary, top boundary
            ' left > left rectangle, left+width < right of rectangle
            ' top > top of rectangle, top < top+height of rectangle
            If item.Left >= range.Left - fudgeFactor AndAlso (item.Left + item.Width) < range.Right + fudgeFactor AndAlso item.Top >= range.Top - fudgeFactor AndAlso item.Top <= (range.Top + range.Height + fudgeFactor) Then
                result.Add(item)
            End If
        Next
        Return result
    End Function

    Public Overrides Function ToString() As String
        Dim result As New StringBuilder()

        If m_WordCollection Is Nothing Then Return result.ToString.Trim

        ' Joins word texts with single spaces in the collection's current order, skipping Nothing
        ' entries and trimming the ends; Contains compares lines by this text.
        For Each item As Word In m_WordCollection
            If item IsNot Nothing Then
                result.Append(item.buv)
                result.Append(" ")
            End If
        Next
        Return result.ToString.Trim
    End Function

End Class
