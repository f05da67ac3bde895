Namespace Conditions
''' <summary>
''' Setup screen of ReplaceableTextTerm: the same text and replacement list as the Business
''' Automation term.
''' </summary>
Public Class ReplaceableTextTermUC
    Inherits OEM_ReplaceableTextTermUC
End Class
End Namespace
