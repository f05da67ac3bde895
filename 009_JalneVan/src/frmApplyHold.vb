''' <summary>
''' Declares a public class that defines no members in this declaration.
''' </summary>
Public Class frmApplyHold
End Class
