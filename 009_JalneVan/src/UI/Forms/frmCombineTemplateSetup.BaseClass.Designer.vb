Namespace UI.Forms
Partial Class frmCombineTemplateSetup
    Inherits System.Windows.Forms.Form

End Class
End Namespace
