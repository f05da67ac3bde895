Namespace Conditions
''' <summary>
''' Setup screen of the Integrate condition: the integration (by type), its endpoint, a term for
''' each parameter of the endpoint (kept in TermList, each term's Order being the parameter ID),
''' and the optional PowerShell functions run on the request and the response.
''' </summary>
Public Class IntegrateUC
    Inherits UserControl

    Public Property Context As RoutingRuleContext
    ''' <summary>
    ''' One term per endpoint parameter, keyed by Order = parameter ID. Term_Edited keeps at most
    ''' one entry per ID.
    ''' </summary>
    Public Property TermList As New List(Of Term)

    ''' <summary>
    ''' Saved IDs used to preselect the combo items in the change handlers. The getters fall back to
    ''' them while no matching item is selected.
    ''' </summary>
    Private m_IntegrationID As Long
    Private m_IntegrationResourceID As Long

    Friend WithEvents lblType As New System.Windows.Forms.Label With {.Text = "Type", .Location = New Point(3, 6), .AutoSize = True}
    Friend WithEvents cboIntegrationType As New ComboBox With {.Location = New Point(100, 3), .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblIntegration As New System.Windows.Forms.Label With {.Text = "Integration", .Location = New Point(3, 33), .AutoSize = True}
    Friend WithEvents cboIntegration As New ComboBox With {.Location = New Point(100, 30), .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblResource As New System.Windows.Forms.Label With {.Text = "Endpoint", .Location = New Point(3, 60), .AutoSize = True}
    Friend WithEvents cboResource As New ComboBox With {.Location = New Point(100, 57), .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents pnlTerms As New FlowLayoutPanel With {.Location = New Point(3, 86), .Size = New Size(400, 170), .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .BorderStyle = BorderStyle.FixedSingle}
    Friend WithEvents chkRequestPoSH As New CheckBox With {.Text = "Request PowerShell function", .Location = New Point(3, 262), .AutoSize = True}
    Friend WithEvents txtRequestPoSH As New TextBox With {.Location = New Point(200, 260), .Width = 200}
    Friend WithEvents chkResponsePoSH As New CheckBox With {.Text = "Response PowerShell function", .Location = New Point(3, 289), .AutoSize = True}
    Friend WithEvents txtResponsePoSH As New TextBox With {.Location = New Point(200, 287), .Width = 200}

    ''' <summary>
    ''' The controls are built by their field initializers; the constructor only adds them and sizes
    ''' the screen.
    ''' </summary>
    Public Sub New()
        Controls.AddRange(New Control() {lblType, cboIntegrationType, lblIntegration, cboIntegration, lblResource, cboResource, pnlTerms, chkRequestPoSH, txtRequestPoSH, chkResponsePoSH, txtResponsePoSH})
        Size = New Size(410, 315)
    End Sub

    Public Property IntegrationType As FBEnumerations.IntegrationType
        Get
            ' With nothing selected this returns Nothing, which for an enum is its zero value.
            Return If(cboIntegrationType.SelectedItem Is Nothing, Nothing, CType(cboIntegrationType.SelectedItem, FBEnumerations.IntegrationType))
        End Get
        Set(value As FBEnumerations.IntegrationType)
            cboIntegrationType.SelectedItem = value
        End Set
    End Property

    Public Property IntegrationID As Long
        Get
            Dim i As Integration.Integration = TryCast(cboIntegration.SelectedItem, Integration.Integration)
            ' The fallback lets the saved ID survive reading before the integration list has been
            ' filled.
            Return If(i Is Nothing, m_IntegrationID, i.IntegrationID)
        End Get
        Set(value As Long)
            m_IntegrationID = value
        End Set
    End Property

    Public Property IntegrationResourceID As Long
        Get
            Dim ep As Integration.EndPoint_REST = TryCast(cboResource.SelectedItem, Integration.EndPoint_REST)
            Return If(ep Is Nothing, m_IntegrationResourceID, ep.ID)
        End Get
        Set(value As Long)
            m_IntegrationResourceID = value
        End Set
    End Property

    ''' <summary>
    ''' Context must be set before a type is chosen, or the list stays empty. Preselecting the saved
    ''' integration raises cboIntegration's change event, which fills the endpoints and then the
    ''' term boxes in turn.
    ''' </summary>
    Private Sub cboIntegrationType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIntegrationType.SelectedIndexChanged
        cboIntegration.Items.Clear()
        If Context Is Nothing Then Return
        For Each i As Integration.Integration In Context.Business.Integrations
            If i.Type = IntegrationType Then
                Dim idx As Integer = cboIntegration.Items.Add(i)
                If i.IntegrationID = m_IntegrationID Then cboIntegration.SelectedIndex = idx
            End If
        Next
        cboIntegration.DisplayMember = "Name"
    End Sub

    Private Sub cboIntegration_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIntegration.SelectedIndexChanged
        ' Clearing first drops the old endpoints, and the term boxes go with them through
        ' cboResource's change event.
        cboResource.Items.Clear()
        Dim i As Integration.Integration = TryCast(cboIntegration.SelectedItem, Integration.Integration)
        If i Is Nothing Then Return
        cboResource.DisplayMember = "Name"
        ' Endpoints come from the integration wrapped as a REST integration. Selecting the saved
        ' endpoint builds its term boxes.
        For Each ep As Integration.EndPoint_REST In New Integration.Integration_REST(i).EndPoints
            Dim idx As Integer = cboResource.Items.Add(ep)
            If ep.ID = m_IntegrationResourceID Then cboResource.SelectedIndex = idx
        Next
    End Sub

    ''' <summary>
    ''' One term box a parameter of the chosen endpoint, showing the term of TermList with that ID.
    ''' </summary>
    Private Sub cboResource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboResource.SelectedIndexChanged
        ' Boxes are rebuilt from scratch on each endpoint change; TermList itself is not cleared,
        ' so terms of other endpoints stay in it.
        pnlTerms.Controls.Clear()
        Dim ep As Integration.EndPoint_REST = TryCast(cboResource.SelectedItem, Integration.EndPoint_REST)
        If ep Is Nothing Then Return
        Dim params As New List(Of Object)
        ' Parameters are gathered in a fixed order: path, query string, header, request body,
        ' response. Lists that are Nothing are skipped.
        For Each lst As IEnumerable In New IEnumerable() {ep.PathParameters, ep.QueryStringParameters, ep.HeaderParameters, ep.RequestParameters, ep.ResponseParameters}
            If lst IsNot Nothing Then params.AddRange(lst.Cast(Of Object))
        Next
        For Each p As Object In params
            ' Members are read late-bound, so every parameter object must have an ID, plus Order
            ' for path parameters or Name for the others.
            Dim id As Long = p.ID
            ' Path parameters are labelled by position, e.g. "Path parameter 2"; all others are
            ' labelled by name.
            pnlTerms.Controls.Add(New System.Windows.Forms.Label With {.Text = If(TypeOf p Is Integration.PathParameter_REST, "Path parameter " & CStr(p.Order), CStr(p.Name)), .AutoSize = True})
            ' Tag carries the parameter ID, so Term_Edited knows which TermList entry to replace.
            Dim tuc As New TermUC With {.Context = Context, .Tag = id, .Width = 370}
            ' Shows the saved term of this parameter; Nothing leaves the box empty.
            tuc.Term = TermList.FirstOrDefault(Function(t) t.Order = id)
            AddHandler tuc.FBEvent_After_Edit, AddressOf Term_Edited
            pnlTerms.Controls.Add(tuc)
        Next
    End Sub

    Private Sub Term_Edited(ByVal sender As Object)
        Dim tuc As TermUC = CType(sender, TermUC)
        Dim id As Long = CLng(tuc.Tag)
        ' Removing first means a cleared box also drops the parameter's term, and an edited one
        ' never leaves a duplicate.
        TermList.RemoveAll(Function(t) t.Order = id)
        If tuc.Term IsNot Nothing Then
            ' The ID is narrowed with CInt, which throws for an ID beyond Integer range.
            tuc.Term.Order = CInt(id)
            TermList.Add(tuc.Term)
        End If
    End Sub
End Class
End Namespace
