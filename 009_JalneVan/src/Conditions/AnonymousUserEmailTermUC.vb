' Declares the AnonymousUserEmailTermUC class in Conditions; this part adds no members.
Namespace Conditions
Public Class AnonymousUserEmailTermUC

End Class
End Namespace
