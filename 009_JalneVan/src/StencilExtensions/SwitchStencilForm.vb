' Edits a switch-style routing rule held in a two-table DataSet. Table 0 holds one header row with
' the packed left term, the operator index and the default connection. Table 1 holds the action
' rows shown in the grid, each pairing a value with a connection ID. The constructor loads table 0
' into the term editor and the combos and binds the grid to table 1. The OK handler writes the
' edits back into table 0 and drops action rows that have no value. The grid handlers open combo
' cells on click, check values against the term's evaluated type and show row errors.
Imports System.ComponentModel
Imports JalneVan.Conditions
Imports DiagramDesigner
Imports System.Xml.Serialization

Namespace StencilExtensions
Friend Class SwitchStencilForm
    Private m_Context As RoutingRuleContext
    Private m_LeftTerm As Term
    ''' <summary>
    ''' Holds the combo's index, not its bound Value. The constructor selects by index and OK reads
    ''' SelectedIndex, so the stored number is only meaningful in the row order of the enumeration
    ''' table.
    ''' </summary>
    Private m_TermOperator As Integer
    Private m_Connections As List(Of Connection)
    Private m_RuleData As DataSet

    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
            ' Pushes the same context into the term editor so both share it.
            Me.LeftTermUC.Context = value
        End Set
    End Property

    <XmlElement(Type:=GetType(TermSerializer))>
    Public Property LeftTerm() As Term
        Get
            Return m_LeftTerm
        End Get

        Set(ByVal value As Term)
            m_LeftTerm = value
        End Set
    End Property

    Public Property TermOperator() As Integer
        Get
            Return m_TermOperator
        End Get
        Set(ByVal value As Integer)
            m_TermOperator = value

        End Set
    End Property
    Public Property Connections() As List(Of Connection)
        Get
            Return m_Connections
        End Get
        Set(ByVal value As List(Of Connection))
            m_Connections = value

        End Set
    End Property

    Public Property RuleData() As DataSet
        Get
            Return m_RuleData
        End Get
        Set(ByVal value As DataSet)
            m_RuleData = value
         
        End Set
    End Property

    ''' <summary>
    ''' All control binding depends on a non-Nothing context. Without one, the grid and combos stay
    ''' unbound and only the properties are set.
    ''' </summary>
    Public Sub New(_context As RoutingRuleContext, _rds As DataSet, _conns As List(Of Connection))

        ' This call is required by the designer.
        InitializeComponent()

        Me.Context = _context

        ' Add any initialization after the InitializeComponent() call.
        Me.Connections = New List(Of Connection)
        Me.RuleData = _rds
        Me.Connections = _conns

        If Not Me.m_Context Is Nothing Then

            ' With auto-generation off, only the designer's columns appear. Column 1 must be the
            ' combo column, because the cast below depends on it.
            gvActions.AutoGenerateColumns = False
            gvActions.DataSource = Me.RuleData.Tables(1)

            Dim cbo As DataGridViewComboBoxColumn = gvActions.Columns(1)
            ' The combo column stores a connection ID in the table's Connection column and shows
            ' the matching label.
            cbo.DataPropertyName = "Connection"
            cbo.DisplayMember = "LabelText"
            cbo.ValueMember = "ID"
            cbo.DataSource = Me.m_Connections

            Me.cboDefault.ValueMember = "ID"
            Me.cboDefault.DisplayMember = "LabelText"
            ' ToArray gives the default combo a different data source object from the list the
            ' grid column binds to.
            Me.cboDefault.DataSource = Me.m_Connections.ToArray()

            ' The header is read only when exactly one row exists. With zero rows, the term stays
            ' Nothing and the operator stays at index 0.
            If _rds.Tables(0).Rows.Count = 1 Then
                If Not IsDBNull(_rds.Tables(0).Rows(0)("LeftTerm")) Then
                    Me.LeftTerm = Term.UnpackFromRule(_rds.Tables(0).Rows(0)("LeftTerm"))
                End If
                If Not IsDBNull(_rds.Tables(0).Rows(0)("TermOperator")) Then
                    Me.m_TermOperator = _rds.Tables(0).Rows(0)("TermOperator")
                End If

                ' Setting SelectedValue to the stored ID selects the connection with that ID.
                Me.cboDefault.SelectedValue = _rds.Tables(0).Rows(0)("DefaultConnection")

                If Not Me.LeftTerm Is Nothing Then
                    ' The unpacked term gets the current context before it is handed to the
                    ' editor.
                    Me.LeftTerm.Context = _context
                End If
            End If

            Me.LeftTermUC.Term = Me.LeftTerm

            Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")

            Me.cboOperator.ValueMember = "Value"
            Me.cboOperator.DisplayMember = "Display"
            Me.cboOperator.DataSource = ds.Tables(0)
            ' For example, a stored operator of 2 selects the third row of the enumeration table.
            Me.cboOperator.SelectedIndex = Me.m_TermOperator
        End If

    End Sub

    Private Sub gvActions_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gvActions.CellMouseClick
        'on a combobox cell that is not yet being edited, send F4 which will drop the combobox down
        If Not (e.ColumnIndex = -1) And Not (e.RowIndex = -1) Then
            ' The check compares the editing control's type name, so only combo cells count. Here
            ' that is the connection column.
            If gvActions(e.ColumnIndex, e.RowIndex).EditType.ToString = "System.Windows.Forms.DataGridViewComboBoxEditingControl" Then
                If gvActions.EditingControl Is Nothing Then
                    SendKeys.Send("{F4}")
                End If
            End If
        End If
    End Sub

    Private Sub gvActions_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles gvActions.EditingControlShowing
        'Set dropdown style for combobox to DropDownList.
        If TypeOf e.Control Is ComboBox Then
            Dim cbo As ComboBox = CType(e.Control, ComboBox)
            ' DropDownList blocks free typing, so a cell can only take a connection from the bound
            ' list.
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            cbo = Nothing
        Else

        End If
    End Sub

    ''' <summary>
    ''' Returns the DescriptionAttribute text of the enum member, or the member's name if it has
    ''' none.
    ''' </summary>
    Private Function GetDescription(EnumConstant As [Enum]) As String
        Dim fi = EnumConstant.GetType().GetField(EnumConstant.ToString())
        Dim attributes() = _
          CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), _
          DescriptionAttribute())
        If attributes.Length > 0 Then
            Return attributes(0).Description
        Else
            Return EnumConstant.ToString()
        End If
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strError As String = String.Empty

        Me.LeftTerm = Me.LeftTermUC.Term
        Me.TermOperator = Me.cboOperator.SelectedIndex

        ' Each OK rebuilds table 0 as a single fresh row. This keeps the one-row shape the
        ' constructor expects.
        Me.RuleData.Tables(0).Rows.Clear()
        Me.RuleData.Tables(0).Rows.Add(Me.RuleData.Tables(0).NewRow)
        Me.RuleData.Tables(0).Rows(0)("LeftTerm") = Term.PackageInRule(Me.LeftTerm)
        Me.RuleData.Tables(0).Rows(0)("TermOperator") = Me.m_TermOperator

        ' With no default selected, DefaultConnection stays DBNull in the new row.
        If Not Me.cboDefault.SelectedValue Is Nothing Then
            Me.RuleData.Tables(0).Rows(0)("DefaultConnection") = Me.cboDefault.SelectedValue
        End If
        'remove empty rows
        Dim rowsToRemove As New List(Of DataRow)

        For Each row As DataRow In Me.RuleData.Tables(1).Rows
            ' Deleted rows are skipped because reading their items raises an exception.
            If row.RowState <> DataRowState.Deleted Then
                ' A null value becomes an empty string, so the test below marks that row for
                ' removal.
                If IsDBNull(row.Item(0)) Then row.Item(0) = String.Empty
                ' A row with a value but no connection gets Guid.Empty, so it is kept with a
                ' defined connection.
                If Not String.IsNullOrEmpty(row.Item(0)) And IsDBNull(row.Item(1)) Then
                    row.Item(1) = Guid.Empty
                End If
                If String.IsNullOrEmpty(row.Item(0)) Then
                    rowsToRemove.Add(row)
                End If
            End If
        Next

        ' Removal happens after the loop because changing the rows during For Each would break the
        ' enumeration.
        For Each row As DataRow In rowsToRemove
            Me.RuleData.Tables(1).Rows.Remove(row)
        Next
    End Sub

    Private Sub gvActions_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles gvActions.DataError
        ' For example, this fires when a row's stored connection ID is no longer in the connection
        ' list. The exception is suppressed, the row is flagged and the edit is rolled back.
        e.ThrowException = False
        Me.gvActions.Rows(e.RowIndex).ErrorText = "The connection is no longer available. You must select another connection"
        Me.gvActions.CancelEdit()
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Only column 0, the value column, is checked, and only once a left term exists. Other
    ''' evaluation types, such as text, pass unchecked.
    ''' </summary>
    Private Sub gvActions_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gvActions.CellValidating
        'Since the conditions could be either left or right hand side,
        'we must decide based on the column index being change to determine
        'which one is being edited/about to be edited.
        If Not Me.LeftTerm Is Nothing And e.ColumnIndex = 0 Then
            Select Case Me.LeftTerm.EvaluatedType
                Case FBEnumerations.RoutingRuleTermEvaluationType.Date
                    If Not IsDate(e.FormattedValue) Then
                        Me.gvActions.Rows(e.RowIndex).ErrorText = "Value must be a date value."
                        WarnCell()
                        ' Cancelling keeps focus in the cell until a valid value is entered. For
                        ' example, "abc" against a numeric term stays invalid.
                        e.Cancel = True
                    End If
                Case FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    If Not IsNumeric(e.FormattedValue) Then
                        Me.gvActions.Rows(e.RowIndex).ErrorText = "Value must be a numeric value."
                        WarnCell()
                        e.Cancel = True
                    End If
                Case FBEnumerations.RoutingRuleTermEvaluationType.Boolean
                    Dim bValue As Boolean
                    If Not Boolean.TryParse(e.FormattedValue, bValue) Then
                        Me.gvActions.Rows(e.RowIndex).ErrorText = "Value must be a boolean value."
                        WarnCell()
                        e.Cancel = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Copies the row's error text onto the value cell, so the error icon also shows beside that
    ''' cell.
    ''' </summary>
    Public Sub gvActions_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles gvActions.CellFormatting
        If e.ColumnIndex = 0 Then
            If Not e.Value Is Nothing Then
                Dim cell As DataGridViewCell = Me.gvActions.Rows(e.RowIndex).Cells(e.ColumnIndex)
                If Me.gvActions.Rows(e.RowIndex).ErrorText.Length > 0 Then
                    cell.ErrorText = Me.gvActions.Rows(e.RowIndex).ErrorText
                End If
                cell = Nothing
            End If
        End If
    End Sub

    Private Sub gvActions_CellEndEdit(ByVal sender As Object, _
             ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
             Handles gvActions.CellEndEdit
        ' The row error lasts only until the next edit of that row ends.
        Me.gvActions.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' Writes the value into column 0 of every grid row.
    ''' </summary>
    Private Sub gvActions_DefaultValues(ByVal newValue As String)
        For Each row As DataGridViewRow In gvActions.Rows
            row.Cells(0).Value = newValue
        Next
    End Sub

    Private Sub WarnCell()
        ' The empty Catch covers the case where no cell is in edit mode. EditingControl is then
        ' Nothing and no highlight is applied.
        Try
            gvActions.EditingControl.Parent.BackColor = Color.Yellow
            gvActions.EditingControl.BackColor = Color.Yellow
        Catch

        End Try
    End Sub

End Class
End Namespace
