''' <summary>
''' Declares the class and adds no members or behavior of its own.
''' </summary>
Public Class SummaryTermUC

End Class
