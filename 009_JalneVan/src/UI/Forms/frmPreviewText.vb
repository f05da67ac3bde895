' Edits a list of alternative expressions shown as one column of text boxes separated by "OR"
' labels, and keeps them as a single string joined with "|". On Load, InitializeControls splits
' PreviewText into one box per part, or shows one blank box when it is empty. Every edit in any
' box runs txt_TextChanged, which rejoins all boxes in order into PreviewText and the read-only
' summary box. The add link appends a box and label pair, and the clear button empties the string
' and rebuilds a single blank box.
Imports System.Windows.Forms
Imports System

Namespace UI.Forms
Public Class frmPreviewText
    ''' <summary>
    ''' Joined text of every box, rebuilt on each edit, so callers read the current list after the
    ''' form closes.
    ''' </summary>
    Private m_PreviewText As String
    ''' <summary>
    ''' Name template for created controls; row 2, column 0 gives "R2C0".
    ''' </summary>
    Private m_RowColumnValue As String = "R{0}C{1}"

    ''' <summary>
    ''' The rows are built from this value only on Load or clear, so setting it later doesn't
    ''' rebuild the boxes.
    ''' </summary>
    Public Property PreviewText() As String
        Get
            Return m_PreviewText
        End Get
        Set(ByVal Value As String)
            m_PreviewText = Value
        End Set
    End Property

    Public ReadOnly Property ExpressionTable() As TableLayoutPanel
        Get
            Return tblExpressionText
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()
        Dim verticalScrollWidth As Integer = SystemInformation.VerticalScrollBarWidth
        ' Right padding as wide as the vertical scroll bar keeps the bar from covering the boxes
        ' once the panel scrolls.
        tblExpressionText.Padding = New Padding(0, 0, verticalScrollWidth, 0)
    End Sub

    Private Sub InitializeControls()
        Dim i As Integer

        txtPreviewText.Text = String.Empty
        ' Disposing a control removes it from its parent, so the loop ends once every old row is
        ' gone.
        While tblExpressionText.Controls.Count > 0
            tblExpressionText.Controls(0).Dispose()
        End While
        tblExpressionText.Controls.Clear()

        ' An empty list still gets one blank box and an OR label, so the user always has somewhere
        ' to type.
        If String.IsNullOrEmpty(m_PreviewText) = True Then
            tblExpressionText.RowCount = 2
            tblExpressionText.ColumnCount = 1

            For i = 0 To tblExpressionText.RowCount - 1
                If i Mod 2 = 0 Then
                    Dim txt As New TextBox
                    txt.Name = String.Format(m_RowColumnValue, i, 0)
                    txt.Size = New System.Drawing.Size(154, 20)
                    AddHandler txt.TextChanged, AddressOf txt_TextChanged
                    AddHandler txt.KeyPress, AddressOf txt_KeyPress
                    tblExpressionText.Controls.Add(txt, 0, i)
                    txt.Focus()
                Else
                    Dim lbl As New Label
                    lbl.Name = String.Format(m_RowColumnValue, i, 0)
                    lbl.Size = New System.Drawing.Size(154, 20)
                    lbl.Text = "OR"
                    lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    tblExpressionText.Controls.Add(lbl, 0, i)
                End If
            Next

            tblExpressionText.RowCount += 1
            tblExpressionText.AutoScroll = False
            tblExpressionText.AutoScroll = True
        Else
            txtPreviewText.Text = m_PreviewText

            ' For example, "a|b" splits into 2 parts and gives 4 rows: box "a", OR, box "b", OR,
            ' so the last row is always a label.
            Dim arr() As String = m_PreviewText.Split("|".ToCharArray())
            tblExpressionText.RowCount = arr.Length * 2
            tblExpressionText.ColumnCount = 1
            Dim exprCount As Integer = 0

            ' Boxes sit on even rows only, so exprCount equals j / 2 and walks the parts one by
            ' one.
            For j As Integer = 0 To tblExpressionText.RowCount - 1
                If j Mod 2 = 0 Then
                    Dim txt As New TextBox
                    txt.Name = String.Format(m_RowColumnValue, j, 0)
                    txt.Text = arr(exprCount)
                    txt.Size = New System.Drawing.Size(154, 20)
                    AddHandler txt.TextChanged, AddressOf txt_TextChanged
                    AddHandler txt.KeyPress, AddressOf txt_KeyPress
                    tblExpressionText.Controls.Add(txt, 0, j)
                    exprCount = exprCount + 1
                Else
                    Dim lbl As New Label
                    lbl.Name = String.Format(m_RowColumnValue, j, 0)
                    lbl.Size = New System.Drawing.Size(154, 20)
                    lbl.Text = "OR"
                    lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    tblExpressionText.Controls.Add(lbl, 0, j)
                End If

            Next
        End If
    End Sub

    Private Sub ClearControls()
        ' Emptying the text makes InitializeControls take the blank single-box branch.
        m_PreviewText = String.Empty
        InitializeControls()
    End Sub

    Private Sub frmPreviewText_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        InitializeControls()
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        m_PreviewText = String.Empty

        Dim count As Integer = 0
        ' The array starts with three slots and grows once more boxes are found. It is cut to the
        ' number of boxes before joining.
        Dim arr(2) As String
        Dim i As Integer

        ' Controls are added top to bottom, so collection order matches row order and the parts
        ' are joined in display order; labels are skipped by their type name.
        For i = 0 To tblExpressionText.Controls.Count - 1
            If tblExpressionText.Controls.Item(i).GetType.Name.ToUpper.Trim = "TEXTBOX" Then
                Dim txt As TextBox = CType(tblExpressionText.Controls.Item(i), TextBox)

                If count > 2 Then
                    ReDim Preserve arr(count + 1)
                End If

                arr(count) = txt.Text
                count = count + 1
            End If
        Next

        ' With no boxes count is 0, so the array becomes zero-length and the joined text is empty.
        ReDim Preserve arr(count - 1)
        m_PreviewText = String.Join("|", arr)
        ' Separators from empty boxes at either end are trimmed for display. For example, boxes
        ' holding "a" and "" join as "a|" and show "a".
        txtPreviewText.Text = m_PreviewText.Trim.Trim("|"c)
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        ClearControls()
    End Sub

    Private Sub AddNewRow(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) _
    Handles lnkAdd.LinkClicked
        ' Two rows are added, one for the new box and one for its OR label.
        tblExpressionText.RowCount += 2

        ' Each row holds one control, so the control count is the next free row; after box and
        ' label, the new box goes to row 2 and its label to row 3.
        Dim iRowIndex As Integer = tblExpressionText.Controls.Count

        Dim txt As New TextBox
        txt.Name = String.Format(m_RowColumnValue, iRowIndex, 0)
        txt.Size = New System.Drawing.Size(154, 20)
        AddHandler txt.TextChanged, AddressOf txt_TextChanged
        AddHandler txt.KeyPress, AddressOf txt_KeyPress
        tblExpressionText.Controls.Add(txt, 0, iRowIndex)
        txt.Focus()

        Dim lbl As New Label
        lbl.Name = String.Format(m_RowColumnValue, iRowIndex, 0)
        lbl.Size = New System.Drawing.Size(154, 20)
        lbl.Text = "OR"
        lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        tblExpressionText.Controls.Add(lbl, 0, iRowIndex + 1)
    End Sub

    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Setting Handled drops the keystroke, so this character never reaches the box.
        If Asc(e.KeyChar) = 124 Then
            'Indicate that don't want that keyPress
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
