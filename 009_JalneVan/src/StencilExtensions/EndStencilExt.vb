' Attaches designer and compiler behaviour to an end stencil. Every designer request hook has an
' empty body, so connection and item requests pass through unchanged, and compilation only marks
' the route step as an end step.
Imports System.ComponentModel
Imports DiagramDesigner
Namespace StencilExtensions
Friend Class EndStencilExt
		Inherits ARRStencil_ExtensionClass

		''' <summary>
		''' Holds the end stencil, which is set at construction and can be replaced through the
		''' property.
		''' </summary>
		Private m_EndStencil As DiagramDesigner.EndStencil
		Property EndStencil As DiagramDesigner.EndStencil
			Get
				Return m_EndStencil
			End Get
			Set(value As DiagramDesigner.EndStencil)
				m_EndStencil = value
			End Set
		End Property

		Sub New(EndStencil As DiagramDesigner.EndStencil)
			m_EndStencil = EndStencil
		End Sub

		''' <summary>
		''' Leaves e.Cancel untouched, so this extension never blocks adding a connection.
		''' </summary>
		Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As CancelEventArgs)

		End Sub
		Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)

		End Sub
		Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)

		End Sub
		Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As CancelEventArgs)

		End Sub
		Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)
		End Sub

		Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule), ChildConnection As Connection, Child As DesignerItem, ChildRS As RouteStep)

		End Sub
		Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule))

		End Sub
		Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule))
			' The compiler's only effect here is tagging the step as an end step. The rules list
			' is not changed.
			RS.StepType = FBEnumerations.RouteStepType.EndStep
		End Sub
		Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
			' Returns Nothing, so this extension restores no route step.
			Return Nothing
		End Function
	End Class
End Namespace
