Namespace Data
    ''' <summary>
    ''' Names given to the table that FillDataSet_Int fills, where a query names it by enum.
    ''' </summary>
    Public Enum EnumTableNames
        Policy
    End Enum
End Namespace
