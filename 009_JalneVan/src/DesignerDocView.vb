''' <summary>
''' Declares the class with no members or code in its body.
''' </summary>
Public Class DesignerDocView

End Class
