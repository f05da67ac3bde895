Namespace Conditions
''' <summary>
''' Setup screen of the older VBScriptTerm: the script term screen (script text and result type).
''' </summary>
Public Class VBScriptTermUC
    Inherits ScriptTermUC
End Class
End Namespace
