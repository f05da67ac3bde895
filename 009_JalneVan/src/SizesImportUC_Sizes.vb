''' <summary>
''' Declares the class; its body here adds no members or behavior.
''' </summary>
Public Class SizesImportUC_Sizes

End Class
