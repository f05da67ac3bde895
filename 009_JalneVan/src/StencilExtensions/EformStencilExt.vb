' Adds "Create Form" behaviour to a wrapped EForm diagram stencil. The stencil keeps its settings
' as a serialized Rule in RuleData, and the first action of that Rule holds them when it is a
' CreateEForm. Property editing, export, import and import resolution each deserialize that
' string, fall back to a new CreateEForm, give the action this extension's Context, let the action
' work, and serialize the Rule back. When building, the child-connection callback records the
' outgoing target in instance fields. Compiler_Finalize_RouteStep then reads those fields and
' emits a rule that creates the form on entering the step and moves on to that target.
Imports System.ComponentModel
Imports JalneVan.Conditions
Imports JalneVan.Actions
Imports DiagramDesigner
Imports DiagramDesigner.Resources


Namespace StencilExtensions
Friend Class EformStencilExt
    Inherits ARRStencil_ExtensionClass
    Implements IARRStencil_ExportImport

#Region "Stencil"
    ''' <summary>
    ''' The wrapped stencil; every override reads or writes its RuleData and TitleText.
    ''' </summary>
    Dim m_EformStencil As DiagramDesigner.EForm

    ''' <summary>
    ''' Get/Set the Eform Stencil
    ''' </summary>
    Property EFormStencil() As DiagramDesigner.EForm
        Get
            Return m_EformStencil
        End Get
        Set(ByVal Value As DiagramDesigner.EForm)
            m_EformStencil = Value
        End Set
    End Property
#End Region

#Region "New ARRStencil Extension"
    Public Sub New(EFormStencil As DiagramDesigner.EForm)
        m_EformStencil = EFormStencil
    End Sub
#End Region

#Region "Stencil Extension Overrides"

    'This overloaded function is called before Adding a Connection
    Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
        ' Only a connection whose source sits on a designer item is checked; other sources are
        ' allowed through.
        Dim di As DesignerItem
        di = conn.Source.ParentDesignerItem
        If Not di Is Nothing Then
            Dim Cnt As Integer = 0
            Dim designer As DesignerCanvas = CType(di.Parent, DesignerCanvas)
            ' Counts connections already on the canvas that start from this same item, so at most
            ' one outgoing connection can exist. For example, one existing connection gives Cnt =
            ' 1 and the new one is cancelled.
            Cnt = designer.Children.OfType(Of Connection)().Where(Function(x) x.Source.ParentDesignerItem Is di).Count()
            If Cnt > 0 Then
                MessageBox.Show("Create Form Stencil can have only one out-going connection.")
                e.Cancel = True
            End If
        End If
    End Sub


    'This overloaded function is called before Showing the Connection Properties
    Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
    End Sub

    'This overloaded function is called after adding the Stencil to the designer
    'We set the default text here
    Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
        ' Default title shown until the action is configured.
        m_EformStencil.TitleText = "Create Form"
    End Sub

    'This overloaded function is called before a Stencil is deleted from the designer
    'we can do cleanup here required for this stencil
    Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, e As CancelEventArgs)

    End Sub

    'This overloaded function is called when the Stencil Properties are called from the context menu
    'we can open the configuration screeen for the action here
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
        Dim CEF As Actions.CreateEForm = Nothing
        Dim R As New Rule
        ' Appending Nothing turns a Nothing RuleData into an empty string, so this one test treats
        ' both null and empty as unconfigured.
        If (m_EformStencil.RuleData & Nothing) <> "" Then
            R = FBFunctions.DeserializeFromString(m_EformStencil.RuleData, R.GetType)
            ' Only the first action is inspected, and it is used only if it is a CreateEForm.
            If Not R Is Nothing AndAlso R.Actions.Count > 0 AndAlso TypeOf R.Actions(0) Is Actions.CreateEForm Then
                CEF = CType(R.Actions(0), Actions.CreateEForm)
            End If
        End If
        ' With no usable stored action, a new one is added to the Rule so that saving produces a
        ' Rule containing it.
        If CEF Is Nothing Then
            CEF = New CreateEForm
            R.Actions.Add(CEF)
        End If
        ' Context is assigned before the configuration screen is built.
        CEF.Context = Me.Context
        Dim uc As UserControl = CEF.ConfigScreen()
        Dim Form As Form = FBFunctions.GetEditForm(uc, CEF.ShortDescription)
        Form.Icon = FBFunctions.CreateIcon(CEF.Image16x16)
        ' Only OK saves; a cancelled dialog leaves RuleData and the title unchanged.
        Dim DR As DialogResult = Form.ShowDialog()
        If DR = DialogResult.OK Then
            CEF.ConfigSave(uc)
            m_EformStencil.RuleData = FBFunctions.SerializeToString(R)
            ' The title is reset to the default first, then replaced by the name of the form
            ' looked up by EformID when a business context is available.
            m_EformStencil.TitleText = "Create Form"
            If Me.Context IsNot Nothing AndAlso Me.Context.Business IsNot Nothing Then
                Dim EForm As Eform
                EForm = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, CEF.EformID), Eform)
                m_EformStencil.TitleText = EForm.Name
            End If
            ' Marks the item as changed so the edited RuleData is kept.
            dItem.IsDirty = True
        End If
    End Sub

#End Region

#Region "Build Process Extensions"
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim RS As New RouteStep
        RS.Name = m_EformStencil.TitleText
        ' A stencil with an empty title still produces a named step.
        If String.IsNullOrEmpty(RS.Name) Then RS.Name = "Create Form"
        Return RS
    End Function

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        ' Every route step built from this stencil gets this same fixed UserID.
        RS.UserID = -999
    End Sub

    ''' <summary>
    ''' Build state filled by the child-connection callback and checked in
    ''' Compiler_Finalize_RouteStep.
    ''' </summary>
    Dim _Children As Integer = 0
    Dim _ChildRS As RouteStep = Nothing

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, Rules As List(Of Rule), ChildConnection As DiagramDesigner.Connection, Child As DesignerItem, ChildRS As RouteStep)
        ' Counts each child connection and keeps the route step of the most recent one.
        _Children += 1
        _ChildRS = ChildRS
    End Sub

    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As List(Of Rule))
        ' Exactly one child connection is required; zero or two (for example _Children = 2) stops
        ' the build.
        If _Children <> 1 Then
            Throw New Exception("Create Form Stencil can have only one out-going connection.")
        End If
        If _ChildRS Is Nothing Then
            Throw New Exception("Create Form Stencil could not find RouteStep for child connection.")
        End If
        Dim R As New Rule
        ' An AlwaysTrue condition makes the rule fire every time it runs.
        Dim Cond As New AlwaysTrue
        Cond.Order = 1
        R.Conditions.Add(Cond)

        Dim CSF As CreateEForm = Nothing
        Dim SR As New Rule
        ' RuleData is read the same way as in DesignerItemPropertiesRequest, but an unconfigured
        ' stencil makes the build fail instead of getting a default action.
        If (m_EformStencil.RuleData & Nothing) <> "" Then
            SR = FBFunctions.DeserializeFromString(m_EformStencil.RuleData, SR.GetType)
            If Not SR Is Nothing AndAlso SR.Actions.Count > 0 AndAlso TypeOf SR.Actions(0) Is CreateEForm Then
                CSF = CType(SR.Actions(0), CreateEForm)
            End If
        End If
        If CSF Is Nothing Then
            Throw New Exception("Create Form Stencil has not been configured.")
        End If
        ' The configured action runs first (Order 1), then MoveToStep (Order 2) sends the item to
        ' the child's step number.
        CSF.Order = 1
        R.Actions.Add(CSF)

        Dim MTS As New MoveToStep
        MTS.Order = 2
        MTS.ToStepNumber = _ChildRS.StepNumber
        R.Actions.Add(MTS)

        ' Runs only when a step is entered, so the form is created once per entry and then the
        ' item moves on.
        R.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        R.Order = 1
        R.Name = "Create Form Rule"
        Rules.Add(R)
    End Sub
#End Region

#Region "Export Import"
    ''' <summary>
    ''' Lets the stored action prepare for export, then writes the possibly changed Rule back into
    ''' RuleData.
    ''' </summary>
    Public Sub DesignerItemExportRequest(dItem As DiagramDesigner.DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
        Dim CSF As CreateEForm = Nothing
        Dim R As New Rule
        If (m_EformStencil.RuleData & Nothing) <> "" Then
            R = FBFunctions.DeserializeFromString(m_EformStencil.RuleData, R.GetType)
            If Not R Is Nothing AndAlso R.Actions.Count > 0 AndAlso TypeOf R.Actions(0) Is CreateEForm Then
                CSF = CType(R.Actions(0), CreateEForm)
            End If
        End If
        If CSF Is Nothing Then
            CSF = New CreateEForm
            R.Actions.Add(CSF)
        End If
        CSF.Context = Me.Context
        CSF.ExportRequest()
        m_EformStencil.RuleData = FBFunctions.SerializeToString(R)
    End Sub

    ''' <summary>
    ''' The action receives the error collection and this item's ID so that import problems can be
    ''' reported against this item.
    ''' </summary>
    Public Sub DesignerItemImportRequest(dItem As DiagramDesigner.DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
        Dim CSF As CreateEForm = Nothing
        Dim R As New Rule
        If (m_EformStencil.RuleData & Nothing) <> "" Then
            R = FBFunctions.DeserializeFromString(m_EformStencil.RuleData, R.GetType)
            If Not R Is Nothing AndAlso R.Actions.Count > 0 AndAlso TypeOf R.Actions(0) Is CreateEForm Then
                CSF = CType(R.Actions(0), CreateEForm)
            End If
        End If
        If CSF Is Nothing Then
            CSF = New CreateEForm
            R.Actions.Add(CSF)
        End If
        CSF.Context = Me.Context
        CSF.ImportRequest(lineItems, dItem.ID)
        m_EformStencil.RuleData = FBFunctions.SerializeToString(R)
    End Sub

    ''' <summary>
    ''' Resolves a single reported import problem and saves the updated Rule.
    ''' </summary>
    Public Sub DesignerItemImportResolveRequest(dItem As DiagramDesigner.DesignerItem, lineItem As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
        Dim CSF As CreateEForm = Nothing
        Dim R As New Rule
        If (m_EformStencil.RuleData & Nothing) <> "" Then
            R = FBFunctions.DeserializeFromString(m_EformStencil.RuleData, R.GetType)
            If Not R Is Nothing AndAlso R.Actions.Count > 0 AndAlso TypeOf R.Actions(0) Is CreateEForm Then
                CSF = CType(R.Actions(0), CreateEForm)
            End If
        End If
        If CSF Is Nothing Then
            CSF = New CreateEForm
            R.Actions.Add(CSF)
        End If
        CSF.Context = Me.Context
        CSF.ImportResolveRequest(lineItem)
        m_EformStencil.RuleData = FBFunctions.SerializeToString(R)
    End Sub

#End Region

End Class
End Namespace
