Namespace UI.Forms
''' <summary>
''' The grid of zone rows that frmCombineTemplateSetup edits: one row a matching value (screen mode
''' 0) or index zone (mode 1). Row 0 holds the headers. Each cell control is named after
''' RowColumnNameValue: column 0 the zone name (MZn/IZn), 1 the zone type, 2 the keyword
''' (ctlLookupTextBox), 3 the page range, 4 the project field (index zones only), 5 the row menu.
''' </summary>
Public Class ctlCombinedFieldSetup
    Inherits System.Windows.Forms.UserControl

    Public Event OnControlFocus(ByVal RowIndex As Integer)
    Public Event UpdateCollection(ByVal RowIndex As Integer)
    Public Event ZoneTypeChanged(ByVal RowIndex As Integer, ByVal ZoneType As String)
    Public Event KeyWordMouseHover(ByVal RowIndex As Integer)
    Public Event ShowScriptDialog(ByVal RowIndex As Integer)
    Public Event Configure(ByVal RowIndex As Integer)
    Public Event Before_DeleteRow(ByVal RowIndex As Integer, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Pattern for cell names, filled with row then column, so row 3's keyword cell is
    ''' "ctlRow3Col2"; the form builds the same names itself, so any change here must match those
    ''' lookups.
    ''' </summary>
    Public ReadOnly RowColumnNameValue As String = "ctlRow{0}Col{1}"
    Public Property IsDocumentType As Boolean
    Public Property CurrentProject As JalneVan.Project
    Public Property CurrentTemplateScreenMode As Integer
    ''' <summary>
    ''' Row that picked words go into; it starts at 1 because row 0 is the header row, and
    ''' AddNewRow, ResetSetup and RowFocus move it.
    ''' </summary>
    Public Property CurrentRowIndex As Integer = 1

    Friend WithEvents tblFieldSetup As New TableLayoutPanel
    Friend WithEvents pnlGroupAndOr As New Panel
    Friend WithEvents radAndOperation As New RadioButton
    Friend WithEvents radOrOperation As New RadioButton

    ''' <summary>
    ''' CurrentTemplateScreenMode is still 0 when this runs, so the first headers and type lists are
    ''' the matching-value ones; setting mode 1 changes only rows built later or after another
    ''' ResetSetup.
    ''' </summary>
    Public Sub New()
        radAndOperation.Text = "All values (AND)"
        radAndOperation.SetBounds(4, 4, 130, 20)
        radAndOperation.Checked = True
        radOrOperation.Text = "Any value (OR)"
        radOrOperation.SetBounds(140, 4, 130, 20)
        pnlGroupAndOr.Controls.AddRange(New Control() {radAndOperation, radOrOperation})
        pnlGroupAndOr.Dock = DockStyle.Top
        pnlGroupAndOr.Height = 28
        tblFieldSetup.ColumnCount = 6
        tblFieldSetup.AutoSize = True
        tblFieldSetup.Dock = DockStyle.Top
        Me.AutoScroll = True
        Me.Size = New Size(760, 300)
        ' Both children dock Top, and the one added last is docked first, so the AND/OR panel sits
        ' above the grid.
        Me.Controls.Add(tblFieldSetup)
        Me.Controls.Add(pnlGroupAndOr)
        ResetSetup()
    End Sub

    ''' <summary>The keyword box of the current row (words picked on the document go there).</summary>
    Public ReadOnly Property CurrentControl As Control
        Get
            ' Gives back the inner text box rather than the lookup control, so setting Text or
            ' calling Focus acts on the editable box; Nothing when the current row's cells were
            ' removed.
            Dim c As Control = Cell(CurrentRowIndex, 2)
            If c Is Nothing Then Return Nothing
            Return CType(c, ctlLookupTextBox).txtMatchZone
        End Get
    End Property

    Public Function Cell(ByVal RowIndex As Integer, ByVal Column As Integer) As Control
        ' Looks the name up among the grid's own children and yields Nothing for a header cell, a
        ' deleted row or a row past the end.
        Return tblFieldSetup.Controls(String.Format(RowColumnNameValue, RowIndex, Column))
    End Function

    Public Function CellText(ByVal RowIndex As Integer, ByVal Column As Integer) As String
        Dim c As Control = Cell(RowIndex, Column)
        If c Is Nothing Then Return String.Empty
        ' Keyword cells are composite, so their text comes from the inner box; every other cell
        ' reports its own Text.
        If TypeOf c Is ctlLookupTextBox Then Return CType(c, ctlLookupTextBox).txtMatchZone.Text
        Return c.Text
    End Function

    ''' <summary>The row whose name cell holds ZoneName, or -1.</summary>
    Public Function FindRow(ByVal ZoneName As String) As Integer
        ' Starts at 1 to skip the headers; the empty-name test stops an empty ZoneName from
        ' matching rows whose name cell is blank or gone.
        For r As Integer = 1 To tblFieldSetup.RowCount - 1
            If CellText(r, 0) = ZoneName AndAlso ZoneName <> String.Empty Then Return r
        Next
        Return -1
    End Function

    ''' <summary>Removes every row and leaves the headers and one empty row.</summary>
    Public Sub ResetSetup()
        tblFieldSetup.SuspendLayout()
        tblFieldSetup.Controls.Clear()
        ' Back to the header row alone, so AddNewRow gives the next row index 1.
        tblFieldSetup.RowCount = 1
        Dim heads() As String = {"Name", "Type", If(CurrentTemplateScreenMode = 0, "Keyword", "Keyword / Value"), "Page", "Field", ""}
        For c As Integer = 0 To heads.Length - 1
            Dim lbl As New System.Windows.Forms.Label
            lbl.Text = heads(c)
            lbl.AutoSize = True
            ' The Field header is hidden in mode 0, like the field combo AddNewRow builds for that
            ' mode.
            lbl.Visible = Not (c = 4 AndAlso CurrentTemplateScreenMode = 0)
            tblFieldSetup.Controls.Add(lbl, c, 0)
        Next
        tblFieldSetup.ResumeLayout()
        CurrentRowIndex = 1
        AddNewRow()
    End Sub

    ''' <summary>Adds an empty row and makes it the current row; returns its index.</summary>
    Public Function AddNewRow() As Integer
        ' The new row takes the current RowCount as its index: headers plus two rows give RowCount
        ' 3, so the new row is 3 and RowCount becomes 4.
        Dim r As Integer = tblFieldSetup.RowCount
        tblFieldSetup.RowCount = r + 1
        Dim txtName As New TextBox With {.ReadOnly = True, .Width = 50}
        Dim cboType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}
        If CurrentTemplateScreenMode = 0 Then
            cboType.Items.AddRange(New Object() {"Keyword Only", "Zonal Keyword"})
        Else
            cboType.Items.AddRange(New Object() {"Fixed", "Dynamic", "Barcode", "Pattern Match"})
        End If
        ' Set before any handler is attached, so a new row raises no ZoneTypeChanged.
        cboType.SelectedIndex = 0
        Dim txtKey As New ctlLookupTextBox
        Dim cboPage As New ComboBox With {.Width = 80}
        cboPage.Items.AddRange(New Object() {My.Resources.TemplateDesign_PageRangeValue1, My.Resources.TemplateDesign_PageRangeValue3})
        cboPage.Text = My.Resources.TemplateDesign_PageRangeValue1
        Dim cboField As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140, .DisplayMember = "Name"}
        cboField.Visible = CurrentTemplateScreenMode <> 0
        ' Filled only for index zones with a project; the items are Field objects, shown through
        ' DisplayMember Name.
        If CurrentProject IsNot Nothing AndAlso CurrentTemplateScreenMode <> 0 Then
            For Each f As Field In CurrentProject.Fields
                cboField.Items.Add(f)
            Next
        End If
        Dim mnu As New ctlCustomMenu
        Dim cells() As Control = {txtName, cboType, txtKey, cboPage, cboField, mnu}
        For c As Integer = 0 To cells.Length - 1
            cells(c).Name = String.Format(RowColumnNameValue, r, c)
            cells(c).Tag = r
            tblFieldSetup.Controls.Add(cells(c), c, r)
        Next
        ' Each lambda captures its own r, so every handler reports the row it was built for even
        ' after CurrentRowIndex moves on.
        AddHandler txtKey.txtMatchZone.GotFocus, Sub() RowFocus(r)
        AddHandler cboType.GotFocus, Sub() RowFocus(r)
        AddHandler cboField.GotFocus, Sub() RowFocus(r)
        ' UpdateCollection tells the form to re-read a row when the user leaves its keyword or
        ' page cell or picks a field.
        AddHandler txtKey.txtMatchZone.Leave, Sub() RaiseEvent UpdateCollection(r)
        AddHandler cboPage.Leave, Sub() RaiseEvent UpdateCollection(r)
        AddHandler cboField.SelectedIndexChanged, Sub() RaiseEvent UpdateCollection(r)
        AddHandler cboType.SelectedIndexChanged, Sub() RaiseEvent ZoneTypeChanged(r, cboType.Text)
        AddHandler txtKey.txtMatchZone.MouseHover, Sub() RaiseEvent KeyWordMouseHover(r)
        AddHandler txtKey.txtMatchZone.DoubleClick, Sub() RaiseEvent Configure(r)
        AddHandler mnu.OnScriptingRow, Sub() RaiseEvent ShowScriptDialog(r)
        ' Reset empties only the keyword text; the name, type and page cells keep their values.
        AddHandler mnu.OnResetRow, Sub() ClearRow(r)
        AddHandler mnu.OnDeleteRow, Sub() DeleteRow(r)
        ' The new row becomes current, so the next picked words land in it.
        CurrentRowIndex = r
        Return r
    End Function

    Private Sub RowFocus(ByVal RowIndex As Integer)
        CurrentRowIndex = RowIndex
        RaiseEvent OnControlFocus(RowIndex)
    End Sub

    Private Sub ClearRow(ByVal RowIndex As Integer)
        Dim key As Control = Cell(RowIndex, 2)
        If key IsNot Nothing Then CType(key, ctlLookupTextBox).txtMatchZone.Text = String.Empty
        RaiseEvent UpdateCollection(RowIndex)
    End Sub

    ''' <summary>Empties the row's cells after the form agreed; the row keeps its place.</summary>
    Public Sub DeleteRow(ByVal RowIndex As Integer)
        Dim Cancel As Boolean = False
        ' Handlers run before this returns, so any of them can set Cancel to True to keep the row.
        RaiseEvent Before_DeleteRow(RowIndex, Cancel)
        If Cancel Then Exit Sub
        ' All six cells are removed and disposed, but RowCount is not lowered: the index stays
        ' taken, Cell returns Nothing for it, and AddNewRow keeps numbering past it.
        For c As Integer = 0 To 5
            Dim ctl As Control = Cell(RowIndex, c)
            If ctl IsNot Nothing Then
                tblFieldSetup.Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next
    End Sub

End Class
End Namespace
