' Editor for a value-check condition. The user picks a field or, with chkScriptedLeft checked,
' types a scripted left-hand value, then chooses an evaluator and enters a value to compare. The
' evaluator list is rebuilt from an enumeration whenever the field or the scripted switch changes,
' so its choices match the kind of left side. DataValidate checks these inputs.
Namespace Conditions
Public Class ValueCheckUC
    Implements IDataValidatingUserConrol

    Private Sub ValueCheckUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private m_Context As RoutingRuleContext
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Load FieldEvaluators enumeration to combo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboItem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboItem.SelectedIndexChanged
        Dim ds As DataSet


        ' Number, AutoCounter and DateField fields get the number evaluators. Any other field
        ' type, or a selected item that is not a Field, gets the string evaluators.
        If TypeOf cboItem.SelectedItem Is Field Then
            Dim fld As Field = CType(cboItem.SelectedItem, Field)
            If fld.Type = FBEnumerations.FieldType.Number Or fld.Type = FBEnumerations.FieldType.AutoCounter Or fld.Type = FBEnumerations.FieldType.DateField Then
                ds = FBFunctions.DatasetFromEnumeration("ARRValueCheckNumberEvaluator")
                ' ValueMember and DisplayMember are set before DataSource, so the list uses the
                ' bound table's "Value" and "Display" columns when it fills.
                cboEvaluator.ValueMember = "Value"
                cboEvaluator.DisplayMember = "Display"
                cboEvaluator.DataSource = ds.Tables(0)
            Else
                ds = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                cboEvaluator.ValueMember = "Value"
                cboEvaluator.DisplayMember = "Display"
                cboEvaluator.DataSource = ds.Tables(0)
            End If
        Else
            ds = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
            cboEvaluator.ValueMember = "Value"
            cboEvaluator.DisplayMember = "Display"
            cboEvaluator.DataSource = ds.Tables(0)
        End If

    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Checks run in this order: compare value, then left side, then evaluator. The first
        ' failure sets ErrorMessage, focuses that control and returns False.
        If txtValueString.Text = "" Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            txtValueString.Focus()
            Return False
        End If

        ' With a scripted left side the script text is required and cboItem is not checked.
        ' Otherwise a field must be chosen.
        If chkScriptedLeft.Checked Then
            If txtCompareString.Text = String.Empty Then
                ErrorMessage = My.Resources.Routing_Rules_String3
                txtCompareString.Focus()
                Return False
            End If
        Else
            If cboItem.SelectedIndex = -1 Then
                ErrorMessage = My.Resources.Routing_Rules_String4
                cboItem.Focus()
                Return False
            End If
        End If

        If cboEvaluator.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String5
            cboEvaluator.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub chkScriptedLeft_CheckedChanged(sender As Object, e As EventArgs) Handles chkScriptedLeft.CheckedChanged
        If chkScriptedLeft.Checked Then
            cboItem.Visible = False
            ' TabStop follows the checkbox, so tabbing reaches txtCompareString only while it is
            ' the active left-side input.
            txtCompareString.TabStop = True

            ' A scripted left side always uses the string evaluators; unchecking reloads the list
            ' for the field selected in cboItem.
            Dim ds = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
            cboEvaluator.ValueMember = "Value"
            cboEvaluator.DisplayMember = "Display"
            cboEvaluator.DataSource = ds.Tables(0)

            txtCompareString.Focus()
        Else
            cboItem.Visible = True
            txtCompareString.TabStop = False
            ' Calling the handler directly reuses its field-type logic. With nothing selected,
            ' SelectedItem is not a Field, so the string evaluators load.
            cboItem_SelectedIndexChanged(cboItem, EventArgs.Empty)
        End If
    End Sub
End Class
End Namespace
