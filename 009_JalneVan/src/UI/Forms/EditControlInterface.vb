' Contract for an edit control bound at run time to an object and one of its properties or child
' collections. FBBind fills the control, and FBUpdate writes the control's value back and returns
' a DialogResult.
Namespace UI.Forms

    Public Interface EditControlInterface


        <ComponentModel.Description("JalneVan Base Object set at Runtime.")> _
        Property FBObject As Object
        <ComponentModel.Description("JalneVan Property or Child Collection to Bind and Update.")> _
        Property FBProperty As Object

        <ComponentModel.Description("Bind the Control with the JalneVan Property.")> _
        Sub FBBind()
        <ComponentModel.Description("Update JalneVan Property with the control value.")> _
        Function FBUpdate() As System.Windows.Forms.DialogResult

    End Interface

End Namespace
