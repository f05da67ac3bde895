''' <summary>
''' Value of a calculated decimal field (Field.CalculationFormula). In the formula $$Fn$$ stands for
''' the value of index field n of the file and $$LISUM$$ for the sum of field SumFieldNumber over the
''' file's line items; empty or non-numeric values count as 0. What is left is an arithmetic
''' expression (+ - * / and parentheses).
''' </summary>
Public Class FieldCalculator

    Public Shared Function CalculateField(ByVal Field As Core.Models.Field, ByVal File As Core.Models.File, ByVal LineItemFiles As List(Of Core.Models.File), ByVal SumFieldNumber As Integer) As Decimal
        Dim formula As String = If(Field.CalculationFormula, String.Empty)
        If formula.IndexOf("$$LISUM$$", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Dim sum As Decimal = 0
            If LineItemFiles IsNot Nothing Then
                For Each li As Core.Models.File In LineItemFiles
                    sum += NumberOf(li.Field, SumFieldNumber)
                Next
            End If
            formula = System.Text.RegularExpressions.Regex.Replace(formula, "\$\$LISUM\$\$", sum.ToString(Globalization.CultureInfo.InvariantCulture), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End If
        formula = System.Text.RegularExpressions.Regex.Replace(formula, "\$\$F(\d+)\$\$",
            Function(m) NumberOf(File.Field, CInt(m.Groups(1).Value)).ToString(Globalization.CultureInfo.InvariantCulture),
            System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If formula.Trim = String.Empty Then Return 0
        Using dt As New DataTable
            Return Convert.ToDecimal(dt.Compute(formula, String.Empty), Globalization.CultureInfo.InvariantCulture)
        End Using
    End Function

    Private Shared Function NumberOf(ByVal Values As String(), ByVal Number As Integer) As Decimal
        Dim d As Decimal = 0
        If Values IsNot Nothing AndAlso Number >= 0 AndAlso Number < Values.Length AndAlso Values(Number) IsNot Nothing Then
            Decimal.TryParse(Values(Number), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d)
        End If
        Return d
    End Function

End Class
