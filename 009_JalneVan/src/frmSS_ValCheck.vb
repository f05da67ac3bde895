' Builds one value check for a routing rule. The constructor binds the grid's second column to the
' business user list. It fills the operator combo from the private enumeration's names, and fills
' the option combo with the project's fields followed by fixed text entries. Picking an option
' trims or restores the operator list. The grid handlers make combo cells drop down on one click
' and accept only listed values. OK checks that no grid row has just one of its first two cells
' filled.
Imports System.ComponentModel

Public Class frmSS_ValCheck
    Private m_Context As RoutingRuleContext
    Public Sub New(context As RoutingRuleContext)

        ' This call is required by the designer.
        InitializeComponent()
        m_Context = context
        ' Add any initialization after the InitializeComponent() call.

        If m_Context IsNot Nothing Then
            ' The user list is filled only if it is not already filled, and before binding, so the
            ' column has rows to show; cell values hold UserID while Name is displayed.
            If Not context.Business.Users.Filled Then context.Business.Users.Fill()
            Dim user_col As DataGridViewComboBoxColumn = CType(Me.DataGridView1.Columns.Item(1), DataGridViewComboBoxColumn)
            user_col.DataSource = context.Business.Users
            user_col.ValueMember = "UserID"
            user_col.DisplayMember = "Name"
            ''Set up Enumeration
            Dim Names As String() = [Enum].GetNames(GetType(SSValueCheckEvaluator))
            For count As Integer = 0 To Names.Length - 1
                cb_evaluator.Items.Add(Names(count))
            Next
            For Each fld As Field In context.Project.Fields
                cb_optionToCheck.Items.Add(fld)
            Next

            ' These strings follow the Field objects, so SelectedItem can be either a Field or a
            ' String, which is the type test the option change handler depends on.
            cb_optionToCheck.Items.Add("File Notes")
            cb_optionToCheck.Items.Add("Document Separator")
            cb_optionToCheck.Items.Add("Document Divider")
            cb_optionToCheck.Items.Add("Document Name")
            cb_optionToCheck.Items.Add("Document Notes")
            cb_optionToCheck.Items.Add("Routed Item Comment")


        End If

    End Sub

    ''' <summary>
    ''' The order of values matters because the option handler keeps only the first two items, Equal
    ''' and NotEqual, for number, counter and date fields.
    ''' </summary>
    Private Enum SSValueCheckEvaluator
        <Description("=")> Equal = 0
        <Description("!=")> NotEqual = 1
        <Description("(Contains)")> Contains = 2
        <Description("(Starts With)")> StartsWith = 3
        <Description("(Ends With)")> EndsWith = 4
    End Enum
    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        If (e.ColumnIndex = -1 Or e.RowIndex = -1) Then
            Exit Sub
        End If
        ' A combo cell is recognised by its editing control type name; sending F4 while no editor
        ' is active opens its list at once.
        If (DataGridView1(e.ColumnIndex, e.RowIndex).EditType.ToString() = "System.Windows.Forms.DataGridViewComboBoxEditingControl") Then
            If (DataGridView1.EditingControl Is Nothing) Then
                System.Windows.Forms.SendKeys.Send("{F4}")
            End If
        End If
    End Sub

    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If TypeOf e.Control Is ComboBox Then
            Dim cb As ComboBox = CType(e.Control, ComboBox)
            ' DropDownList stops free typing in combo cells, so entries must come from the bound
            ' lists.
            cb.DropDownStyle = ComboBoxStyle.DropDownList
            cb = Nothing
        Else
        End If
    End Sub

    Private Sub cb_optionToCheck_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_optionToCheck.SelectedIndexChanged

        If TypeOf cb_optionToCheck.SelectedItem Is Field Then
            Dim temp As Field = TryCast(cb_optionToCheck.SelectedItem, Field)
            If temp.Type = FBEnumerations.FieldType.Number Or temp.Type = FBEnumerations.FieldType.AutoCounter Or temp.Type = FBEnumerations.FieldType.DateField Then
                ''Number, auto counter and date fields can only be compared with the equal and not equal operators
                If (cb_evaluator.Items.Count > 2) Then
                    ' Index 2 is removed each pass because the later items shift down; with five
                    ' operators the loop runs three times and leaves Equal and NotEqual.
                    For count As Integer = 2 To cb_evaluator.Items.Count - 1
                        cb_evaluator.Items.RemoveAt(2)
                    Next
                Else

                End If
            Else
                ''Other fields can be compared with all operators
                If Not (cb_evaluator.Items.Count > 2) Then
                    ' The list is rebuilt only when it had been trimmed to two items; this clears
                    ' any operator already chosen.
                    cb_evaluator.Items.Clear()
                    Dim Names As String() = [Enum].GetNames(GetType(SSValueCheckEvaluator))
                    For count As Integer = 0 To Names.Length - 1
                        cb_evaluator.Items.Add(Names(count))
                    Next
                End If
            End If
        Else
            ' Text options such as File Notes always get a fresh full list, which also clears the
            ' chosen operator.
            cb_evaluator.Items.Clear()
            Dim Names As String() = [Enum].GetNames(GetType(SSValueCheckEvaluator))
            For count As Integer = 0 To Names.Length - 1
                cb_evaluator.Items.Add(Names(count))
            Next
        End If
    End Sub

    Private Sub btOK_Click(sender As Object, e As EventArgs) Handles btOK.Click
        'check for blank rows
        Dim rowcount As Integer = DataGridView1.Rows.Count - 1
        ' With four grid rows, i runs from 0 to 2, so the last row is never checked.
        Dim maxcount As Integer = rowcount - 1
        For i As Integer = 0 To maxcount
            ' And binds tighter than Or, so the test fails only when exactly one of the two cells
            ' is empty; rows with both empty pass. Each failing row shows its own message,
            ' numbered from 1.
            If DataGridView1.Item(0, i).Value Is Nothing And Not DataGridView1.Item(1, i).Value Is Nothing Or Not DataGridView1.Item(0, i).Value Is Nothing And DataGridView1.Item(1, i).Value Is Nothing Then
                Me.DialogResult = DialogResult.None
                MessageBox.Show(String.Format("Each row must have both fields filled out row {0} is missing information. ", i + 1), "Invalid Entries", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Next
    End Sub
End Class
