''' <summary>
''' Defines a class with no members or behavior of its own.
''' </summary>
Public Class DeclareAsRecord


End Class
