Imports DiagramDesigner
Imports JalneVan.Actions

Namespace StencilExtensions
''' <summary>
''' The Set Originator stencil sets the routed item's originator (ExtendedUpdate, RoutedItem
''' Originator) from the configured value.
''' </summary>
<CLSCompliant(False)>
Public Class SetOriginatorStencilExt
    Inherits ActionStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.SetOriginator)
        MyBase.New([Step])
    End Sub
    Protected Overrides Function NewAction() As Action
        Return New ExtendedUpdate With {.UpdateProperty = ExtendedUpdate.ExtendedUpdateProps.RoutedItem_Originator}
    End Function
End Class

''' <summary>
''' The Pick User stencil gives the routed item to the user (or the users of the group or list)
''' the configured value names (ExtendedUpdate, RoutedItem User).
''' </summary>
<CLSCompliant(False)>
Public Class PickUserStencilExt
    Inherits ActionStepExt
    Public Sub New(ByVal [Step] As DiagramDesigner.PickUser)
        MyBase.New([Step])
    End Sub
    Protected Overrides Function NewAction() As Action
        Return New ExtendedUpdate With {.UpdateProperty = ExtendedUpdate.ExtendedUpdateProps.RoutedItem_User}
    End Function
End Class
End Namespace
