' A picker form that lists several candidate values in a details ListView and records the one the
' user chooses. Before showing the form, the caller sets BindingMethod and its matching source:
' Lines, PatternMatchValues or WordList, plus CurrentFBRegexPattern where the heading or mode
' needs it. Load builds one row per candidate and stores the candidate object in the row's Tag.
' The Select button or a double-click copies that Tag and its row index into the selection state
' and closes the form. FormClosing cancels any close while the current mode has no selection, and
' the choice is then read through the public Selected properties.
Option Strict Off
Imports JalneVan.Imaging
Imports System.Text
Imports System.Text.RegularExpressions

Namespace UI.Forms
Partial Public Class frmDuplicateWordSelection
    Inherits System.Windows.Forms.Form
#Region "Enum"
    ''' <summary>
    ''' Enumerartion object to determine the method by which the duplicate word binding is currently occuring.
    ''' </summary>
    <Serializable()> Public Enum DuplicateWordBindMethod
        ''' <summary>
        ''' The value decides which collection Load lists, which heading and columns it builds, and
        ''' which selection field btnSelect_Click and FormClosing use; the Description gives a
        ''' readable label for each mode.
        ''' </summary>
        <ComponentModel.Description("Line")> LineBinding = 0
        <ComponentModel.Description("Pattern Match Values")> PatternMatchValueBinding = 1
        <ComponentModel.Description("Words")> WordsBinding = 2
    End Enum
#End Region

#Region "Private Members"
    Private Property _wordList As WordCollection
    Private Property _lines As LineCollection
    Private Property _selectedWord As Word
    ''' <summary>
    ''' Starts as an empty list so WordsBinding can add to it directly; a list set through
    ''' SelectedWords must not be Nothing, because btnSelect_Click calls Add on it without a check.
    ''' </summary>
    Private Property _selectedWords As New List(Of Word)
    ''' <summary>
    ''' Holds row indices that run parallel to _selectedWords, since the same click appends one
    ''' entry to each list.
    ''' </summary>
    Private _selectedWordIndices As New List(Of Integer)
    ''' <summary>
    ''' Empty until Load reads the application title from resources; every message box uses it as
    ''' its caption.
    ''' </summary>
    Private m_AppTitle As String = ""
    Private _selectedLine As Line
    ''' <summary>
    ''' Zero-based row of the chosen line; it stays 0 until a selection is made, so read it only
    ''' when SelectedLine is not Nothing.
    ''' </summary>
    Private _selectedLineIndex As Integer
    Private Property _PatternMatchValues As MatchCollection
    Private _selectedPatternMatchValue As Match
    ''' <summary>
    ''' Zero-based row of the chosen match; like the line index, it is 0 until btnSelect_Click sets
    ''' it.
    ''' </summary>
    Private _selectedPatternMatchValueIndex As Integer
#End Region

#Region "Public Members"
    ''' <summary>
    ''' Shares its storage with the CurrentFBRegexPattern property, so setting either one changes
    ''' both.
    ''' </summary>
    Public m_CurrentFBRegexPattern As FBRegexPattern
    ''' <summary>
    ''' Must be set before the form loads, because Load, the click handler and FormClosing all
    ''' branch on it.
    ''' </summary>
    Public BindingMethod As DuplicateWordBindMethod = DuplicateWordBindMethod.LineBinding
    Public Property WordList As WordCollection
        Get
            Return _wordList
        End Get
        Set(value As WordCollection)
            _wordList = value
        End Set
    End Property

    Public Property Lines As LineCollection
        Get
            Return _lines
        End Get
        Set(value As LineCollection)
            _lines = value
        End Set
    End Property

    Public Property SelctedWord As Word
        Get
            Return _selectedWord
        End Get
        Set(value As Word)
            _selectedWord = value
        End Set
    End Property
    Public Property SelectedLine As Line
        Get
            Return _selectedLine
        End Get
        Set(value As Line)
            _selectedLine = value
        End Set
    End Property
    Public ReadOnly Property SelectedLineIndex As Integer
        Get
            Return _selectedLineIndex
        End Get
    End Property
    Public Property SelectedWords As List(Of Word)
        Get
            Return _selectedWords
        End Get
        Set(value As List(Of Word))
            _selectedWords = value
        End Set
    End Property
    Public ReadOnly Property SelectedWordIndices As List(Of Integer)
        Get
            Return _selectedWordIndices
        End Get
    End Property
    Public Property SelectedPatternMatchValue As Match
        Get
            Return _selectedPatternMatchValue
        End Get
        Set(value As Match)
            _selectedPatternMatchValue = value
        End Set
    End Property
    Public ReadOnly Property SelectedPatternMatchValueIndex As Integer
        Get
            Return _selectedPatternMatchValueIndex
        End Get
    End Property
    Public Property PatternMatchValues As MatchCollection
        Get
            Return _PatternMatchValues
        End Get
        Set(value As MatchCollection)
            _PatternMatchValues = value
        End Set
    End Property
    Public Property CurrentFBRegexPattern() As FBRegexPattern
        Get
            Return m_CurrentFBRegexPattern
        End Get
        Set(value As FBRegexPattern)
            m_CurrentFBRegexPattern = value
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns the string representation of a list of Word Objects.
    ''' </summary>
    ''' <param name="Words"></param>
    ''' <returns></returns>
    Public Function GetString(ByVal Words As List(Of Word)) As String

        ' Appends the buv of each non-null word followed by a space, then trims the result; for
        ' example, words "A", Nothing, "B" give "A B", and a Nothing list gives an empty string.
        Dim str As New StringBuilder

        If Words Is Nothing Then Return str.ToString()
        For Each wrd As Word In Words
            If wrd IsNot Nothing Then
                str.Append(wrd.buv)
                str.Append(" ")
            End If
        Next
        Return str.ToString.Trim
    End Function
#End Region

#Region "Form Events"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' This runs for every close, whatever triggered it, so the form cannot be dismissed until the
    ''' current mode has a selection; in WordsBinding, a SelectedWords of Nothing skips the check
    ''' and lets the form close.
    ''' </summary>
    Private Sub frmDuplicateWordSelection_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If BindingMethod = DuplicateWordBindMethod.LineBinding Then
            If SelectedLine Is Nothing Then
                MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End If
        ElseIf BindingMethod = DuplicateWordBindMethod.PatternMatchValueBinding Then
            If SelectedPatternMatchValue Is Nothing Then
                MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End If
        ElseIf BindingMethod = DuplicateWordBindMethod.WordsBinding Then
            If SelectedWords IsNot Nothing Then
                If SelectedWords.Count = 0 Then
                    MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Cancel = True
                End If
            End If
        End If
    End Sub
    Private Sub frmDuplicateWordSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_AppTitle = My.Resources.Resources.AppTitle
        ' Single selection keeps SelectedIndices(0) and SelectedItems(0) in btnSelect_Click as the
        ' only chosen row.
        lvDuplicateWordList.MultiSelect = False
        lvDuplicateWordList.View = View.Details


        ' Clears both rows and columns so each mode builds its own column set from an empty list.
        lvDuplicateWordList.Items.Clear()
        lvDuplicateWordList.Columns.Clear()

        If BindingMethod = DuplicateWordBindMethod.LineBinding Then

            If CurrentFBRegexPattern IsNot Nothing Then
                ' Trim with "{" and then "}" strips the braces around the pattern name, so
                ' "{Total}" becomes "Total"; with Option Strict Off, each one-character string
                ' converts to a Char.
                lblWordSelection.Text = "Multiple values matching the Pattern '" & CurrentFBRegexPattern.PatternName.ToString.Trim("{").Trim("}") & "'  Were Found. " & vbCrLf & vbCrLf & "Select Which value To Use"
            Else
                ' Without a pattern, the heading quotes the text of the first line, so Lines must
                ' hold at least one item in this case.
                lblWordSelection.Text = "Multiple Instances Of The KeyWord '" & _lines(0).ToString.Trim & "'  Were Found. " & vbCrLf & vbCrLf & "Select Which KeyWord To Use"
            End If

            lvDuplicateWordList.Columns.Add("DuplicateWordIndex", "Index", 50, HorizontalAlignment.Left, "")
            lvDuplicateWordList.Columns.Add("DuplicateWords", "Words", 150, HorizontalAlignment.Left, "")
            lvDuplicateWordList.Columns.Add("DuplicateWordsPage", "Page Number", 150, HorizontalAlignment.Left, "")

            For i As Integer = 0 To _lines.Count - 1
                Dim arrItems(3) As String
                Dim lviItem As ListViewItem
                arrItems(0) = (i + 1).ToString()
                arrItems(1) = _lines(i).ToString()
                ' The page appears as Page + 1, so a stored page of 0 shows as 1; with Option
                ' Strict Off, the Integer sum is converted to String on assignment.
                arrItems(2) = _lines(i).Page + 1

                lviItem = New ListViewItem(arrItems)
                ' Keeping the Line object in Tag lets the click handler return the chosen object
                ' directly instead of indexing the collection again.
                lviItem.Tag = _lines(i)
                lvDuplicateWordList.Items.Add(lviItem)
            Next
            ' Preselects the first row, so pressing Select at once picks the first candidate.
            If lvDuplicateWordList.Items.Count > 0 Then
                lvDuplicateWordList.Items(0).Selected = True
            End If

        ElseIf BindingMethod = DuplicateWordBindMethod.PatternMatchValueBinding Then
            ' Unlike the other modes, this branch reads CurrentFBRegexPattern with no null check,
            ' so the caller must set it for PatternMatchValueBinding.
            lblWordSelection.Text = "Multiple values matching the Pattern '" & CurrentFBRegexPattern.PatternName.ToString.Trim("{").Trim("}") & "'  Were Found. " & vbCrLf & vbCrLf & "Select Which value To Use"
            lvDuplicateWordList.Columns.Add("DuplicateWordIndex", "Index", 50, HorizontalAlignment.Left, "")
            lvDuplicateWordList.Columns.Add("DuplicateWords", "Words", 300, HorizontalAlignment.Left, "")

            For i As Integer = 0 To _PatternMatchValues.Count - 1
                Dim arrItems(3) As String
                Dim lviItem As ListViewItem
                arrItems(0) = (i + 1).ToString()
                ' Match.ToString gives the matched text, so each row shows the value the pattern
                ' captured.
                arrItems(1) = _PatternMatchValues(i).ToString()
                lviItem = New ListViewItem(arrItems)
                lviItem.Tag = _PatternMatchValues(i)
                lvDuplicateWordList.Items.Add(lviItem)
            Next
            If lvDuplicateWordList.Items.Count > 0 Then
                lvDuplicateWordList.Items(0).Selected = True
            End If

        ElseIf BindingMethod = DuplicateWordBindMethod.WordsBinding Then
            If CurrentFBRegexPattern IsNot Nothing Then
                lblWordSelection.Text = "Multiple values matching the Pattern '" & CurrentFBRegexPattern.PatternName.ToString.Trim("{").Trim("}") & "'  Were Found. " & vbCrLf & vbCrLf & "Select Which value To Use"
            Else
                ' Without a pattern, the WordsBinding heading also reads the first item of Lines,
                ' so Lines must be set even though the rows come from WordList.
                lblWordSelection.Text = "Multiple Instances Of The KeyWord '" & _lines(0).ToString.Trim & "'  Were Found. " & vbCrLf & vbCrLf & "Select Which value To Use"
            End If
            lvDuplicateWordList.Columns.Add("DuplicateWordIndex", "Index", 50, HorizontalAlignment.Left, "")
            lvDuplicateWordList.Columns.Add("DuplicateWords", "Words", 300, HorizontalAlignment.Left, "")

            For i As Integer = 0 To _wordList.Count - 1
                Dim arrItems(3) As String
                Dim lviItem As ListViewItem
                arrItems(0) = (i + 1).ToString()
                arrItems(1) = _wordList(i).ToString()
                lviItem = New ListViewItem(arrItems)
                lviItem.Tag = _wordList(i)
                lvDuplicateWordList.Items.Add(lviItem)
            Next
            If lvDuplicateWordList.Items.Count > 0 Then
                lvDuplicateWordList.Items(0).Selected = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles both the Select button and a double-click on the list; with no row selected it shows
    ''' a message and the form stays open.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click, lvDuplicateWordList.DoubleClick
        If lvDuplicateWordList.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If BindingMethod = DuplicateWordBindMethod.LineBinding Then
            ' The index is recorded before the Tag is read, and both come from the same single
            ' selected row.
            _selectedLineIndex = lvDuplicateWordList.SelectedIndices(0)
            SelectedLine = CType(lvDuplicateWordList.SelectedItems(0).Tag, Line)
            If SelectedLine Is Nothing Then
                MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                ' Close raises FormClosing, which now finds SelectedLine set and lets the form
                ' close.
                Me.Close()
            End If
        ElseIf BindingMethod = DuplicateWordBindMethod.PatternMatchValueBinding Then
            _selectedPatternMatchValueIndex = lvDuplicateWordList.SelectedIndices(0)
            SelectedPatternMatchValue = CType(lvDuplicateWordList.SelectedItems(0).Tag, Match)
            If SelectedPatternMatchValue Is Nothing Then
                MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Me.Close()
            End If
        ElseIf BindingMethod = DuplicateWordBindMethod.WordsBinding Then
            ' Appends instead of replacing, so the index and the word are added as a matching
            ' pair; after the Add the list has at least one entry, so the form closes.
            _selectedWordIndices.Add(lvDuplicateWordList.SelectedIndices(0))
            SelectedWords.Add(CType(lvDuplicateWordList.SelectedItems(0).Tag, Word))
            If SelectedWords IsNot Nothing Then
                If SelectedWords.Count = 0 Then
                    MessageBox.Show("Please select a word to apply template.", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Me.Close()
                End If
            End If

        End If
    End Sub

#End Region

End Class
End Namespace
