' Configures and runs a routing action that sets Context.GoToStepNumber to another step of the
' same route. ConfigScreen lists the other steps on the diagram canvas, keyed by their designer
' item IDs. ConfigSave stores the chosen key in m_IdCode together with its title. Execute looks
' that key up among the route's steps. Validate accepts either a step ID or an ID code, and the
' export/import methods carry the step by name.
Imports DiagramDesigner
Namespace Actions
Public Class JumpRouteStepAction

    Inherits Action
    Implements IARR_ExportImport

    ''' <summary>
    ''' Step ID used by Validate, ToString and the export/import methods; Execute uses m_IdCode
    ''' instead.
    ''' </summary>
    Private m_RouteStepID As Long
    Private m_IdCode As String
    ''' <summary>
    ''' Starts empty, so ImportRequest skips the lookup until a name is set.
    ''' </summary>
    Private m_RouteStepName As String = ""
    Private m_TitleText As String


    Public Property RouteStepID() As Long
        Get
            Return m_RouteStepID
        End Get
        Set(ByVal value As Long)
            m_RouteStepID = value
        End Set
    End Property

    Public Property IDCode() As String
        Get
            Return m_IdCode
        End Get
        Set(ByVal value As String)
            m_IdCode = value
        End Set
    End Property

    Public Property RouteStepName() As String
        Get
            Return m_RouteStepName
        End Get
        Set(ByVal value As String)
            m_RouteStepName = value
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return m_TitleText
        End Get
        Set(ByVal value As String)
            m_TitleText = value
        End Set
    End Property
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim cfg As JumpRouteStepUC = DirectCast(UC, JumpRouteStepUC)
        ' With no selection the code is set to 0, which is stored as the string "0". Validate then
        ' fails unless m_RouteStepID is set.
        If cfg.cboRouteSteps.SelectedIndex = -1 Then
            m_IdCode = 0
        Else
            m_IdCode = CType(cfg.cboRouteSteps.SelectedValue, String)
            m_TitleText = cfg.cboRouteSteps.GetItemText(cfg.cboRouteSteps.SelectedItem)
        End If
        ' The stored step name is the action's short description, not the chosen step's title.
        m_RouteStepName = ShortDescription
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim cfg As New JumpRouteStepUC
        cfg.txtDescription.Text = LongDescription
        Dim DictionaryList As Dictionary(Of String, String) = New Dictionary(Of String, String)
        ' Without a route, the control is returned with an empty step list.
        If (Context.Route Is Nothing) Then Return cfg
        ' The current action's designer item sits on a DesignerCanvas, and every other
        ' DesignerItem on that canvas is a candidate.
        Dim currentItem As DesignerItem = DirectCast(Context.DesignerItem, DesignerItem)
        Dim canvas As DesignerCanvas = DirectCast(currentItem.Parent, DesignerCanvas)
        For Each item As DesignerItem In canvas.Children.OfType(Of DesignerItem)()
            If TypeOf item.Content Is ProcessStep Then

                Dim stepActivity As ProcessStep = DirectCast(item.Content, ProcessStep)
                ' Start, end and other jump steps are left out, so none of them can be chosen as a
                ' target. The keys are the designer item IDs as strings.
                If Not (TypeOf stepActivity Is EndStencil) AndAlso
                        Not (TypeOf stepActivity Is StartStencil) AndAlso
                        TryCast(stepActivity, JumpRouteStep) Is Nothing Then

                    DictionaryList.Add(item.ID.ToString, stepActivity.TitleText)

                End If
            End If
        Next
        With cfg.cboRouteSteps
            .DisplayMember = "Value"
            .ValueMember = "Key"

            .DataSource = New BindingSource(DictionaryList, Nothing)
        End With
        ' Selects the item whose key equals the saved m_IdCode, or clears the selection to -1 when
        ' the last item does not match.
        For i As Integer = 0 To cfg.cboRouteSteps.Items.Count - 1
            cfg.cboRouteSteps.SelectedIndex = i
            If cfg.cboRouteSteps.SelectedValue = m_IdCode Then
                Exit For
            ElseIf i = cfg.cboRouteSteps.Items.Count - 1 Then
                cfg.cboRouteSteps.SelectedIndex = -1
            End If
        Next
        Return cfg
    End Function
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        ' A routed item is required, and without one the action throws a message built from
        ' resources.
        If Context.RoutedItem Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String27 _
                & ": " + My.Resources.Routing_Rules_String19)
        End If
        ' Steps are loaded only when the collection is empty, so an already filled collection is
        ' reused as it is.
        If Context.Route.RouteSteps.Count = 0 Then
            Context.Route.RouteSteps.Fill()
        End If
        Dim jumpStep As RouteStep = Context.Route.RouteSteps.FindRouteStepByIdCode(m_IdCode)
        ' When no step matches the code, no jump is requested, and the result is Normal either
        ' way.
        If Not jumpStep Is Nothing Then
            Context.GoToStepNumber = jumpStep.StepNumber
        End If
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function
    Public Overrides Function Validate(ByRef message As String) As Boolean

        ' Example: m_RouteStepID 0 with m_IdCode "0" or empty fails. Any nonzero step ID, or any
        ' other code, passes.
        Return m_RouteStepID <> 0 OrElse (Not String.IsNullOrEmpty(m_IdCode) AndAlso m_IdCode <> "0")
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_MoveToStep

        End Get
    End Property
    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will jump the document in the WF down the selected Route Step."
        End Get
    End Property
    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_JumpRouteStep
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("Route Step: ID = '{0}'", m_RouteStepID)
    End Function

#Region " Import Request/Response Implememntation"

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        ' Turns the stored step ID into its name for export.
        Dim rs As RouteStep = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.RouteStep, m_RouteStepID), RouteStep)
        m_RouteStepName = rs.Name

    End Sub

    Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
        ' Searches the current route's steps, filtered by route and by the stored step ID, for the
        ' exported name. A miss is reported as a RouteName error line for this diagram item.
        If m_RouteStepName <> String.Empty Then
            Dim rs As New RouteStepCollection
            rs.Filter.RouteID = Context.Route.RouteID
            rs.Filter.RouteStepID = m_RouteStepID
            Context.Business.GetCollection(rs)
            Dim routStep As RouteStep = rs.FindRouteStep(m_RouteStepName)
            If routStep Is Nothing Then
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Route Step ""{0}""", m_RouteStepName),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.RouteName,
                                                                    di_Guid,
                                                                    m_RouteStepName,
                                                                    Context.Business.LoggedInUser.Admin))
            End If
        End If
    End Sub

    Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' When the error line belongs to this action's step name, the resolved ID becomes the step
        ' ID and the name is cleared, so a later ImportRequest skips the lookup.
        If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.RouteName, m_RouteStepName) = True Then
            RouteStepID = lineItem.ResolvedID
            m_RouteStepName = String.Empty
        End If
    End Sub
#End Region

End Class
End Namespace
