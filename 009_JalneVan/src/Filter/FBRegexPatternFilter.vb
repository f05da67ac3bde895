Namespace Filter
''' <summary>
''' Criteria for loading regex patterns (FB_RegexPattern_List): ids, users and PatternType start at 0
''' and texts empty, the unset values; the date bounds start at 1/1/1990 as in the other filters, and
''' Status at Unknown, so patterns of any status are listed.
''' </summary>
<Serializable>
Public Class FBRegexPatternFilter
    Inherits JalneVan.Filter.BaseFilter

    Public Property PatternID As Long = 0
    Public Property ProjectID As Long = 0
    Public Property PatternName As String = String.Empty
    Public Property PatternText As String = String.Empty
    Public Property CreatedDateFrom As DateTime = #1/1/1990#
    Public Property CreatedDateTo As DateTime = #1/1/1990#
    Public Property ModifiedDateFrom As DateTime = #1/1/1990#
    Public Property ModifiedDateTo As DateTime = #1/1/1990#
    Public Property CreatedBy As Long = 0
    Public Property ModifiedBy As Long = 0
    Public Property Status As FBEnumerations.RegexPatternEnum = FBEnumerations.RegexPatternEnum.Unknown
    Public Property PatternType As Integer = 0

End Class
End Namespace
