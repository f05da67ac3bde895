' Turns a file-export stencil into routing rules and manages its configuration on the canvas. The
' configured FileExportAction is the first action of a Rule serialized in the stencil's RuleData.
' The properties handler edits that action through its config screen, and the import handlers pass
' import errors to it. At compile time each child connection is counted and its route step is
' kept; finalization then emits an export rule at order 1 and a rule at order 2 that moves to the
' single child step. When the owning canvas is in debug mode the export rule is left out.
Imports DiagramDesigner
Imports DiagramDesigner.Resources
Imports JalneVan.Conditions
Imports JalneVan.Actions

Namespace StencilExtensions
<CLSCompliant(False)>
Public Class FileExportExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    ''' <summary>
    ''' Set once by the constructor through the auto-property's backing field _fileExportStencil,
    ''' which every method uses.
    ''' </summary>
    Public Property FileExportStencil As FileExport

    Public Sub New(FileExportStencil As FileExport)
        _fileExportStencil = FileExportStencil

    End Sub

    ''' <summary>
    ''' Filled by Compiler_Build_RouteStep_ChildConnection and checked at finalization; when there
    ''' are several children, the last one seen is kept.
    ''' </summary>
    Private _children As Integer = 0
    Private _childRs As RouteStep = Nothing

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As JalneVan.RouteStep, Rules As List(Of JalneVan.Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As JalneVan.RouteStep)
        _children = _children + 1
        _childRs = ChildRS
    End Sub

    ''' <summary>
    ''' Exactly one child is required; zero or several throw before any rule is added.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As JalneVan.RouteStep, Rules As List(Of JalneVan.Rule))
        If _children <> 1 Then
            Throw New Exception("File Export Stencil can have only one out-going connection.")
        End If
        If _childRs Is Nothing Then
            Throw New Exception("File Export Stencil could not find RouteStep for child connection.")
        End If

        ' The stencil's Parent must be its hosting DesignerItem, and that item's Parent must be
        ' the DesignerCanvas; CType throws otherwise.
        Dim ParentCanvas As DesignerCanvas = CType(CType(_fileExportStencil.Parent, DesignerItem).Parent, DesignerCanvas)
        ' In debug mode no export rule is emitted and the configuration is never checked, so an
        ' unconfigured stencil still compiles and the step only passes the document on.
        If ParentCanvas.DebugMode = False Then

            Dim r0 As New Rule
            Dim c0 As New AlwaysTrue
            c0.Order = 1
            r0.Conditions.Add(c0)

            Dim a As JalneVan.Actions.FileExportAction = Nothing
            Dim r As New Rule
            If String.IsNullOrEmpty(_fileExportStencil.RuleData) = False Then
                r = FBFunctions.DeserializeFromString(_fileExportStencil.RuleData, r.GetType)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.FileExportAction Then
                    a = r.Actions(0)
                End If
            End If
            If a Is Nothing Then
                Throw New Exception("File Export Stencil has not been configured.")
            End If
            a.Order = 1
            r0.Actions.Add(a)

            r0.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            r0.Order = 1
            r0.Name = "File Export Rule"
            Rules.Add(r0)
        End If

        ' This rule is always added and moves to the child step on entering. For example, with the
        ' child at step 4 outside debug mode, the step gets File Export Rule (order 1) and then
        ' File Export Leave Rule (order 2, to 4).
        Dim r1 As New Rule
        Dim c1 As New AlwaysTrue
        r1.Conditions.Add(c1)

        Dim a1 As New MoveToStep
        a1.ToStepNumber = _childRs.StepNumber
        r1.Actions.Add(a1)

        r1.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        r1.Order = 2
        r1.Name = "File Export Leave Rule"
        Rules.Add(r1)

    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As JalneVan.RouteStep, Rules As List(Of JalneVan.Rule))
        RS.UserID = -999
    End Sub

#Region " Designer Surface"
    ''' <summary>
    ''' With one outgoing connection already present the count is 1 and the new connection is
    ''' cancelled; a source with no designer item is not checked.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs)

        Dim start As DesignerItem = conn.Source.ParentDesignerItem
        If start IsNot Nothing Then
            Dim count As Integer = 0
            Dim canvas As DesignerCanvas = start.Parent
            count = (From c In canvas.Children.OfType(Of DiagramDesigner.Connection)() Where c.Source.ParentDesignerItem Is start).Count()
            If count > 0 Then
                MessageBox.Show("File Export Action can only have one out-going connections. Please delete one to redraw.")
                e.Cancel = True
                Exit Sub
            End If
        Else

        End If

    End Sub

    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)

    End Sub

    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)

    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Loads or creates the action and seeds its Description from the stencil title. On OK it saves
    ''' the rule and copies the edited Description back as the title.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)

        Dim a As JalneVan.Actions.FileExportAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(_fileExportStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(_fileExportStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.FileExportAction Then
                a = r.Actions(0)
            End If
        End If
        If a Is Nothing Then
            a = New JalneVan.Actions.FileExportAction
            r.Actions.Add(a)
        End If
        a.Context = Context
        a.Description = _fileExportStencil.TitleText
        Dim c = a.ConfigScreen()
        Dim f As Form = FBFunctions.GetEditForm(c, a.ShortDescription)
        f.Icon = FBFunctions.CreateIcon(a.Image16x16)
        Dim d = f.ShowDialog()
        If d = Windows.Forms.DialogResult.OK Then
            a.ConfigSave(c)
            _fileExportStencil.RuleData = FBFunctions.SerializeToString(r)
            _fileExportStencil.TitleText = a.Description
            dItem.IsDirty = True
        End If

    End Sub
#End Region

#Region " Export Import "

    ''' <summary>
    ''' Nothing is done on export.
    ''' </summary>
    Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
    End Sub

    ''' <summary>
    ''' Unlike the properties handler, this creates nothing: without a stored FileExportAction the
    ''' import request is skipped and RuleData is left as is.
    ''' </summary>
    Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
        Dim a As JalneVan.Actions.FileExportAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(_fileExportStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(_fileExportStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.FileExportAction Then
                a = r.Actions(0)
            End If
        End If
        If a IsNot Nothing Then
            a.Context = Context
            a.ImportRequest(lineItems, dItem.ID)
            _fileExportStencil.RuleData = FBFunctions.SerializeToString(r)
        End If

    End Sub

    Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, ili As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        Dim a As JalneVan.Actions.FileExportAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(_fileExportStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(_fileExportStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.FileExportAction Then
                a = r.Actions(0)
            End If
        End If
        If a IsNot Nothing Then
            a.Context = Context
            a.ImportResolveRequest(ili)
        End If
        ' RuleData is written even when no action was found, so it then holds the rule as loaded,
        ' or a new empty rule when RuleData was empty.
        _fileExportStencil.RuleData = FBFunctions.SerializeToString(r)
    End Sub
#End Region

    ''' <summary>
    ''' The step name comes straight from the title, with no default.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim rs As New RouteStep
        rs.Name = _fileExportStencil.TitleText
        Return rs

    End Function

End Class
End Namespace
