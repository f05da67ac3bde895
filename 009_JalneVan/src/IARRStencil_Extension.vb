' Two diagram-designer contracts for routing-rule stencils. The extension interface exposes the
' admin tree view and rule context. It also has compile hooks that receive a RouteStep with its
' Rules list, one of them per child connection along with the child's own RouteStep. It has
' request handlers for adding, deleting and editing connections and items as well. The second
' interface reacts when a designer item's title text changes.
Imports System.ComponentModel
Imports DiagramDesigner
Imports JalneVan.EnterpriseDAL

<CLSCompliant(False)> _
Public Interface IARRStencil_ExtensionClass

    Property AdminViewer_TreeView As Windows.Forms.TreeView
    Property Context As RoutingRuleContext

    Function Compiler_Restore_RouteStep() As RouteStep
    Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
    Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))

    ''' <summary>
    ''' Setting e.Cancel to True in a CancelEventArgs handler is the standard way to refuse the add;
    ''' the same holds for DesignerItemDeleteRequest.
    ''' </summary>
    Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As CancelEventArgs)
    Sub ConnectionPropertiesRequest(ByVal conn As Connection)
    Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As CancelEventArgs)
    Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
    Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)

End Interface


<CLSCompliant(False)> _
Public Interface IARRStencil_TitleTextChanged
    Sub DesignerItem_TitleTextChanged(ByVal dItem As DesignerItem)

End Interface
