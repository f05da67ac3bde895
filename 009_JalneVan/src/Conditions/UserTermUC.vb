Namespace Conditions
''' <summary>
''' Setup screen of UserTerm: the same user list as the Business Automation user term.
''' </summary>
Public Class UserTermUC
    Inherits OEM_UserTermUC
End Class
End Namespace
