''' <summary>
''' Declares a class with no members, adding no behaviour of its own.
''' </summary>
Public Class frmRunTests

End Class
