Namespace Conditions
''' <summary>
''' Setup screen of RangeTerm: lower and upper bound, each strict (index 0, "&lt;") or inclusive
''' (index 1, "&lt;=").
''' </summary>
Public Class RangeTermUC
    Inherits UserControl

    ''' <summary>
    ''' Laid out left to right to read as "lower &lt; Value &lt;= upper".
    ''' </summary>
    Friend WithEvents txtLowerBound As New TextBox With {.Location = New Point(3, 3), .Width = 90}
    Friend WithEvents cboLowerBoundInEquality As New ComboBox With {.Location = New Point(99, 3), .Width = 45, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblValue As New System.Windows.Forms.Label With {.Location = New Point(150, 6), .AutoSize = True, .Text = "Value"}
    Friend WithEvents cboUpperBoundInEquality As New ComboBox With {.Location = New Point(195, 3), .Width = 45, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents txtUpperBound As New TextBox With {.Location = New Point(246, 3), .Width = 90}

    Public Sub New()
        ' The item index is the comparison: 0 is strict "<" and 1 is inclusive "<=". Both combos
        ' list them in the same order, so an index means the same on either side. No item is
        ' selected yet.
        cboLowerBoundInEquality.Items.AddRange(New Object() {"<", "<="})
        cboUpperBoundInEquality.Items.AddRange(New Object() {"<", "<="})
        Controls.AddRange(New Control() {txtLowerBound, cboLowerBoundInEquality, lblValue, cboUpperBoundInEquality, txtUpperBound})
        ' Wide enough for the five controls in one row.
        Size = New Size(345, 30)
    End Sub
End Class
End Namespace
