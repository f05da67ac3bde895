' Connects a document-conversion stencil on the diagram canvas to the routing compiler and to the
' export/import pipeline. The stencil's configuration is a serialized Rule in its RuleData, and
' that rule's first action is a ConvertToPDFAction. The properties, export and import handlers
' each deserialize that rule, create the action when it is missing, work on it, and serialize the
' whole rule back. During compilation each outgoing connection is counted and its route step is
' remembered. Finalization then emits one rule that converts on entering the step and moves to
' that child step.
Imports DiagramDesigner
Imports DiagramDesigner.Resources

Namespace StencilExtensions
Friend Class ConvertDocStencilExt

    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

    ''' <summary>
    ''' The stencil whose RuleData and TitleText every handler here reads and writes; the
    ''' constructor sets it once.
    ''' </summary>
    Public Property ConvertDocStencil As ConvertDoc

    Public Sub New(ConvertDocStencil As ConvertDoc)
        Me.ConvertDocStencil = ConvertDocStencil

    End Sub

    ''' <summary>
    ''' Runs before a connection is added. It counts the canvas connections whose source is this
    ''' same designer item; with one already present the count is 1 and the add is cancelled, so at
    ''' most one outgoing connection can exist.
    ''' </summary>
    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, e As System.ComponentModel.CancelEventArgs)

        ' A source with no parent designer item skips the check, and the add goes ahead.
        Dim start As DesignerItem = conn.Source.ParentDesignerItem
        If start IsNot Nothing Then
            Dim count As Integer = 0
            Dim canvas As DesignerCanvas = start.Parent
            count = (From c In canvas.Children.OfType(Of DiagramDesigner.Connection)() Where c.Source.ParentDesignerItem Is start).Count()
            If count > 0 Then
                MessageBox.Show("Create Form Stencil can have only one out-going connection.")
                e.Cancel = True
            End If
        End If

    End Sub

    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)

    End Sub

    ''' <summary>
    ''' Each newly added item starts with the title "Convert".
    ''' </summary>
    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)
        ConvertDocStencil.TitleText = "Convert"

    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Opens the action's configuration dialog and persists the result only when the user presses
    ''' OK.
    ''' </summary>
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)

        Dim a As JalneVan.Actions.ConvertToPDFAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(ConvertDocStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(ConvertDocStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.ConvertToPDFAction Then
                a = r.Actions(0)
            End If
        End If
        ' An empty RuleData, a rule that deserializes to Nothing, or a first action of another
        ' type all lead to a fresh action. The rule is recreated when it is Nothing so the new
        ' action has a rule to belong to.
        If a Is Nothing Then
            If r Is Nothing Then r = New Rule
            a = New JalneVan.Actions.ConvertToPDFAction
            r.Actions.Add(a)
        End If
        ' The action receives this extension's Context before its config screen is built.
        a.Context = Context
        Dim c = a.ConfigScreen()
        Dim f As Form = FBFunctions.GetEditForm(c, a.ShortDescription)
        f.Icon = FBFunctions.CreateIcon(a.Image16x16)
        Dim d = f.ShowDialog()
        ' On Cancel nothing is saved: the deserialized rule is discarded and RuleData keeps its
        ' earlier text.
        If d = Windows.Forms.DialogResult.OK Then
            a.ConfigSave(c)
            ' The whole rule is serialized, not just the action, so later reads find the action at
            ' index 0 again.
            ConvertDocStencil.RuleData = FBFunctions.SerializeToString(r)
            ConvertDocStencil.TitleText = "Convert"
            dItem.IsDirty = True
        Else

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds a route step from the stencil, falling back to "Convert" when the title is empty or
    ''' Nothing.
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim rs As New RouteStep
        rs.Name = ConvertDocStencil.TitleText
        If String.IsNullOrEmpty(rs.Name) Then
            rs.Name = "Convert"
        End If
        Return rs

    End Function

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As JalneVan.RouteStep, Rules As List(Of JalneVan.Rule))
        RS.UserID = -999
    End Sub

    ''' <summary>
    ''' Filled by the child-connection callback and checked in Compiler_Finalize_RouteStep; when
    ''' there are several children, the last one seen is stored in _ChildRS.
    ''' </summary>
    Private _Children As Integer = 0
    Private _ChildRS As RouteStep = Nothing
    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As JalneVan.RouteStep, Rules As List(Of JalneVan.Rule), ChildConnection As DiagramDesigner.Connection, Child As DiagramDesigner.DesignerItem, ChildRS As JalneVan.RouteStep)
        _Children += 1
        _ChildRS = ChildRS

    End Sub

    ''' <summary>
    ''' Exactly one child is required: no child, or two calls to the child callback, throw before
    ''' any rule is added.
    ''' </summary>
    Public Overrides Sub Compiler_Finalize_RouteStep(RS As JalneVan.RouteStep, Rules As List(Of JalneVan.Rule))
        If _Children <> 1 Then
            Throw New Exception("Convert Stencil can have only one out-going connection.")
        End If
        If _ChildRS Is Nothing Then
            Throw New Exception("Convert Stencil could not find RouteStep for child connection.")
        End If

        ' Builds a single rule with an always-true condition, the configured conversion at order 1
        ' and a move to the child step at order 2, run on entering the step. For example, with the
        ' child at step 7 the document is converted and then moved to step 7.
        Dim r As New Rule
        Dim c1 As New JalneVan.Conditions.AlwaysTrue
        c1.Order = 1
        r.Conditions.Add(c1)

        Dim a As JalneVan.Actions.ConvertToPDFAction = Nothing
        Dim rt As New Rule
        If String.IsNullOrEmpty(ConvertDocStencil.RuleData) = False Then
            rt = FBFunctions.DeserializeFromString(ConvertDocStencil.RuleData, rt.GetType)
            If rt IsNot Nothing AndAlso rt.Actions.Count > 0 AndAlso TypeOf rt.Actions(0) Is JalneVan.Actions.ConvertToPDFAction Then
                a = rt.Actions(0)
            End If
        End If
        ' Unlike the designer handlers, which create a default action, a missing action is an
        ' error at compile time.
        If a Is Nothing Then
            Throw New Exception("Convert Stencil has not been configured.")
        End If
        a.Order = 1
        r.Actions.Add(a)

        Dim m As New JalneVan.Actions.MoveToStep
        m.Order = 2
        m.ToStepNumber = _ChildRS.StepNumber
        r.Actions.Add(m)

        r.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        r.Order = 1
        r.Name = "Convert Rule"
        Rules.Add(r)

    End Sub

    ''' <summary>
    ''' Loads or creates the action the same way as DesignerItemPropertiesRequest, calls its
    ''' ExportRequest, and writes the rule back so whatever ExportRequest changed on the action is
    ''' stored.
    ''' </summary>
    Public Sub DesignerItemExportRequest(dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
        Dim a As JalneVan.Actions.ConvertToPDFAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(ConvertDocStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(ConvertDocStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.ConvertToPDFAction Then
                a = r.Actions(0)
            End If
        End If
        If a Is Nothing Then
            If r Is Nothing Then r = New Rule
            a = New JalneVan.Actions.ConvertToPDFAction
            r.Actions.Add(a)
        End If
        a.Context = Context
        a.ExportRequest()
        ConvertDocStencil.RuleData = FBFunctions.SerializeToString(r)

    End Sub

    ''' <summary>
    ''' Uses the same load-or-create step, then passes the error collection and this item's ID to
    ''' the action and re-serializes. A stencil with no saved action gets a new one added here.
    ''' </summary>
    Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
        Dim a As JalneVan.Actions.ConvertToPDFAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(ConvertDocStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(ConvertDocStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.ConvertToPDFAction Then
                a = r.Actions(0)
            End If
        End If
        If a Is Nothing Then
            If r Is Nothing Then r = New Rule
            a = New JalneVan.Actions.ConvertToPDFAction
            r.Actions.Add(a)
        End If
        a.Context = Context
        a.ImportRequest(lineItems, dItem.ID)
        ConvertDocStencil.RuleData = FBFunctions.SerializeToString(r)

    End Sub

    ''' <summary>
    ''' Hands one reported import problem to the action and saves the rule back, creating the action
    ''' first if none is stored.
    ''' </summary>
    Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, lineItem As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        Dim a As JalneVan.Actions.ConvertToPDFAction = Nothing
        Dim r As New Rule
        If String.IsNullOrEmpty(ConvertDocStencil.RuleData) = False Then
            r = FBFunctions.DeserializeFromString(ConvertDocStencil.RuleData, r.GetType)
            If r IsNot Nothing AndAlso r.Actions.Count > 0 AndAlso TypeOf r.Actions(0) Is JalneVan.Actions.ConvertToPDFAction Then
                a = r.Actions(0)
            End If
        End If
        If a Is Nothing Then
            If r Is Nothing Then r = New Rule
            a = New JalneVan.Actions.ConvertToPDFAction
            r.Actions.Add(a)
        End If
        a.Context = Context
        a.ImportResolveRequest(lineItem)
        ConvertDocStencil.RuleData = FBFunctions.SerializeToString(r)
    End Sub
End Class
End Namespace
