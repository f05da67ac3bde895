' Defines a routing-rule term that picks one value out of a parallel routing stream. ConfigScreen
' fills the editor with the codes of multi-stream split stencils on this term's canvas, and
' reselects the stored code or moves it into the free-text box. ConfigSave writes the chosen code
' back into _code. Evaluate then uses that code at run time to pick an entry from the routed
' item's StreamGUID and returns the matching route-path extended property value as a string, or
' Nothing.
Imports DiagramDesigner
Namespace Conditions
Public Class ParallelUserTerm
    Inherits JalneVan.Conditions.Term
    Implements IARR_ExportImport

    Private _code As String = ""

    Public Property Code As String
        Get
            Return _code
        End Get
        Set(value As String)
            _code = value
        End Set
    End Property

    Public Overrides Function ConfigSave(uc As UserControl) As Boolean
        ValidateContext(ShortDescription)

        Dim vuc As ParallelUserTermUC = uc

        ' The text box is visible only while "From Parent Process" is selected, so visibility
        ' decides which control holds the code.
        If vuc.txtBoxOtherCode.Visible Then
            _code = vuc.txtBoxOtherCode.Text
        Else
            _code = vuc.cboCode.SelectedItem.ToString
        End If

        Return True
    End Function

    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(ShortDescription)

        Dim vuc As New ParallelUserTermUC

        Dim ddCanvas = CType(Context.DesignerItem.Parent, DesignerCanvas)
        Dim multiStreamsForRoute As List(Of String) = (GetMultiStreamCodes(ddCanvas))
        For Each streamId As String In multiStreamsForRoute
            ' Inserting at index 0 puts each found code ahead of the items already in the list, so
            ' the found codes end up in reverse order.
            vuc.cboCode.Items.Insert(0, streamId)
        Next

        ' For example, a stored code "A" that no split on the canvas offers selects "From Parent
        ' Process" and puts "A" in the text box, so a custom code is kept.
        If vuc.cboCode.Items.Contains(_code) Then
            vuc.cboCode.SelectedItem = _code
        Else
            vuc.cboCode.SelectedItem = "From Parent Process"
            vuc.txtBoxOtherCode.Text = _code
        End If

        Return vuc
    End Function

    Public Overrides Function Evaluate(argument As Object) As Object
        Dim exProperty As ExtendedProperty = Nothing
        ' StreamGUID holds entries separated by "|", each read as code:guid; an entry with no ":"
        ' makes the index (1) below throw.
        Dim encodedSourceInfo As String() = Context.RoutedItem.StreamGUID.Split("|")
        For Each stream In encodedSourceInfo
            Dim streamCode As String = stream.Split(":")(0)
            Dim streamGuid As String = stream.Split(":")(1)

            ' For example, with "A:g1|B:g2" and _code "B", only g2 is looked up; the first
            ' matching entry ends the loop.
            If (streamCode.Equals(_code)) Then
                Context.RoutePath.ExtendedProperties.Fill()
                exProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty(streamGuid)
                Exit For
            End If
        Next
        ' When no entry matched or its property does not exist, exProperty is still Nothing
        ' here and Nothing is returned.
        If exProperty Is Nothing Then Return Nothing
        Return exProperty.PropertyValue.ToString
    End Function

    ''' <summary>
    ''' Only a split stencil whose first rule action is a SplitAction in the Split role with
    ''' MultiStream set adds its code; duplicates are kept.
    ''' </summary>
    Private Function GetMultiStreamCodes(ByRef canvas As DesignerCanvas) As List(Of String)
        Dim multiStreamCodes As List(Of String) = New List(Of String)
        Dim designerItems = canvas.Children.OfType(Of DesignerItem)()
        Dim splitStencils = designerItems.Where(Function(di) TypeOf di.Content Is DiagramDesigner.SplitStencil).ToList()
        For Each element In splitStencils
            Dim splitStencil As SplitStencil = element.Content
            Dim splitAction As JalneVan.Actions.SplitAction = Nothing
            Dim routingRule As New JalneVan.Rule
            If Not String.IsNullOrEmpty(CType(element.Content, DiagramDesigner.SplitStencil).RuleData) Then
                ' Empty RuleData skips deserialization, so splitAction stays Nothing and that
                ' stencil adds no code.
                routingRule = FBFunctions.DeserializeFromString(splitStencil.RuleData, routingRule.GetType)
                If Not routingRule Is Nothing AndAlso routingRule.Actions.Count > 0 AndAlso TypeOf routingRule.Actions(0) Is JalneVan.Actions.SplitAction Then
                    splitAction = routingRule.Actions(0)
                End If
            End If
            If Not splitAction Is Nothing AndAlso splitAction.SelectedRole = FBEnumerations.SplitStencilRole.Split AndAlso splitAction.MultiStream Then
                multiStreamCodes.Add(splitAction.Code)
            End If
        Next
        Return multiStreamCodes
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' Object matches Evaluate, which returns either a string or Nothing.
        Return FBEnumerations.RoutingRuleTermEvaluationType.Object
    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Get user from parent Parallel control"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "Parallel"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean

    End Function

    Public Overrides Function ToString() As String
        ' For example, _code "A" gives "Parallel- Code: A".
        Return "Parallel- Code: " & _code
    End Function

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub

    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest

    End Sub

    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest

    End Sub
End Class
End Namespace
