' Abstract base for diagram stencil extensions. It holds the admin tree view and the routing-rule
' context that subclasses work with. Subclasses must handle the designer requests: adding,
' deleting and editing properties of items and connections. They must also supply the route-step
' compile hooks, which receive the RouteStep and rule list being built. The class handles title
' changes itself by keeping a process step's title and its serialized RouteStep name in step.
Imports DiagramDesigner

<CLSCompliant(False)>
Public MustInherit Class ARRStencil_ExtensionClass
	Implements IARRStencil_ExtensionClass
	Implements IARRStencil_TitleTextChanged

	Public Property AdminViewer_TreeView As TreeView Implements IARRStencil_ExtensionClass.AdminViewer_TreeView
		Get
			Return m_AdminViewer_TreeView
		End Get
		Set(value As TreeView)
			m_AdminViewer_TreeView = value
		End Set
	End Property
	Private m_AdminViewer_TreeView As TreeView

	Public Property Context() As RoutingRuleContext Implements IARRStencil_ExtensionClass.Context
		Get
			Return m_Context
		End Get
		Set(value As RoutingRuleContext)
			m_Context = value
		End Set
	End Property
	Private m_Context As RoutingRuleContext

	Public MustOverride Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs) Implements IARRStencil_ExtensionClass.ConnectionAddBeforeRequest

	Public MustOverride Sub ConnectionPropertiesRequest(conn As Connection) Implements IARRStencil_ExtensionClass.ConnectionPropertiesRequest

	Public MustOverride Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs) Implements IARRStencil_ExtensionClass.DesignerItemAddRequest

	Public MustOverride Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs) Implements IARRStencil_ExtensionClass.DesignerItemDeleteRequest

	Public MustOverride Sub DesignerItemPropertiesRequest(dItem As DesignerItem) Implements IARRStencil_ExtensionClass.DesignerItemPropertiesRequest

	'RouteStep Restore
	Public MustOverride Function Compiler_Restore_RouteStep() As RouteStep Implements IARRStencil_ExtensionClass.Compiler_Restore_RouteStep

	Public MustOverride Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule)) Implements IARRStencil_ExtensionClass.Compiler_Intialize_RouteStep

	Public MustOverride Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of Rule)) Implements IARRStencil_ExtensionClass.Compiler_Finalize_RouteStep

	Public MustOverride Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep) Implements IARRStencil_ExtensionClass.Compiler_Build_RouteStep_ChildConnection

	''' <summary>
	''' Only ProcessStep content is handled; other designer items are ignored. A non-blank title is
	''' copied onto RS.Name, and a blank title is filled from RS.Name, so the two always agree
	''' afterwards. Stored content is restored through Context.Business, so Context must be set
	''' before a step with stored content is retitled.
	''' </summary>
	Public Sub DesignerItem_TitleTextChanged(dItem As DesignerItem) Implements IARRStencil_TitleTextChanged.DesignerItem_TitleTextChanged
		If TypeOf dItem.Content Is ProcessStep Then
			Dim RS As New RouteStep
			Dim ct As ProcessStep = CType(dItem.Content, ProcessStep)
			' With no stored content, a fresh RouteStep is used, replacing the one created above.
			' In VB, Nothing = "" is True, so a Nothing value also takes this branch.
			If ct.RouteStepContent = "" Then
				RS = New RouteStep

			Else
				Try
					RS = Context.Business.TreeRestoreFromString(ct.RouteStepContent)
				Catch ex As Exception
					' The message includes the full text of the failure so the step can be traced
					' from the error alone.
					Throw New Exception("Could not Deserialize RouteStep on Process Step: " & ex.ToString)
				End Try
			End If
			If Not String.IsNullOrWhiteSpace(ct.TitleText) Then
				RS.Name = ct.TitleText
			Else
				ct.TitleText = RS.Name
			End If
			' The step is re-serialized on every call, so the stored content carries the
			' reconciled name even when only the title was filled in.
			ct.RouteStepContent = RS.TreeBackup(FBEnumerations.TriState.False, FBEnumerations.TriState.False)
		End If
	End Sub
End Class
