''' <summary>
''' Values of report parameters that the static report screens write and read back.
''' </summary>
Public Class EnumData

    ''' <summary>
    ''' What the file and document analysis report counts by (parameter AnalysisOn), in the order of
    ''' the parameter's options. 0 (empty) selects nothing.
    ''' </summary>
    Public Enum AnalysisOn
        Separators = 1
        Dividers = 2
        Documents = 3
    End Enum

End Class
