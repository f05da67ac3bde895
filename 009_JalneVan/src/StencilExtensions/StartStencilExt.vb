Imports DiagramDesigner

Namespace StencilExtensions
''' <summary>
''' The start stencil contributes no route step. Its properties are the process's global script
''' functions (StartStencilForm); its compile gives them to the route as a GlobalFuncs action run on
''' leaving the start. Its connection and item hooks do nothing.
''' </summary>
Friend Class StartStencilExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    Private m_StartStencil As DiagramDesigner.StartStencil


    Public Property StartStencil() As DiagramDesigner.StartStencil
        Get
            Return m_StartStencil
        End Get
        Set(ByVal value As DiagramDesigner.StartStencil)
            m_StartStencil = value
        End Set
    End Property


    Public Sub New(ByVal StartStencil As DiagramDesigner.StartStencil)
        m_StartStencil = StartStencil
    End Sub

    ''' <summary>
    ''' Edits the process's global script functions; OK keeps them on the stencil.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
        Dim frm As New StartStencilForm With {.GlobalFunctions = m_StartStencil.GlobalFuncs}
        If frm.ShowDialog() = DialogResult.OK Then
            m_StartStencil.GlobalFuncs = frm.GlobalFunctions
            dItem.IsDirty = True
        End If
    End Sub

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), _
        ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
    End Sub
    Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
    End Sub
    ''' <summary>
    ''' The global functions reach the route as the GlobalFuncs action carries them, run on leaving
    ''' the start so the scripts of the steps after it can call them.
    ''' </summary>
    Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
        If String.IsNullOrEmpty(m_StartStencil.GlobalFuncs) Then Exit Sub
        Dim r As New Rule With {.Name = "Global Functions", .Order = 0, .RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly}
        r.Conditions.Add(New Conditions.AlwaysTrue)
        r.Actions.Add(New Actions.GlobalFuncs With {.Order = 1, .Functions = m_StartStencil.GlobalFuncs})
        Rules.Add(r)
    End Sub
    ''' <summary>
    ''' Nothing means no RouteStep is restored for the start item.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Return Nothing
    End Function
    Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
    Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)
    End Sub
    Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
    End Sub
    Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
    Public Sub DesignerItemExportRequest(ByVal dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
        ' Export clears DebugDocs on the stencil. Import and resolve leave the stencil unchanged.
        Me.m_StartStencil.DebugDocs = ""
    End Sub


    Public Sub DesignerItemImportRequest(ByVal dItem As DesignerItem, ByVal lineItems As Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
    End Sub

    Public Sub DesignerItemImportResolveRequest(ByVal dItem As DesignerItem, ByVal ili As Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
    End Sub

End Class
End Namespace
