Namespace Conditions
''' <summary>
''' Term giving the ID of the user who last held the routed item's route path at the step named
''' RouteStepName, or "NOTFOUND" when no item of that step is found.
''' </summary>
Public Class FindWFUserTerm
    Inherits Term

    Private m_RouteStepName As String
    Public Property RouteStepName() As String
        Get
            Return m_RouteStepName
        End Get
        Set(ByVal value As String)
            m_RouteStepName = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the routed items of the same route path, with the Status filter set to -999, and keeps
    ''' the newest item of the chosen step.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        Dim col As New RoutedItemCollection
        col.Filter.RoutePathID = Context.RoutedItem.RoutePathID
        col.Filter.Status = -999
        Context.Business.GetCollection(col)
        Dim found As RoutedItem = Nothing
        For Each ri As RoutedItem In col
            ' Step names match ignoring case. Among matches the highest RoutedItemID wins: items
            ' 12 and 30 both at step "Review" give the user of item 30.
            If String.Equals(ri.StepName, m_RouteStepName, StringComparison.OrdinalIgnoreCase) AndAlso (found Is Nothing OrElse ri.RoutedItemID > found.RoutedItemID) Then found = ri
        Next
        ' Callers get this text instead of a user ID, even though EvaluatedType reports Numeric.
        If found Is Nothing Then Return "NOTFOUND"
        Return found.UserID
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' Takes the combo's text rather than its selected item, so a typed step name that is not
        ' in the list is kept as well.
        If TypeOf UC Is FindWFUserTermUC Then m_RouteStepName = CType(UC, FindWFUserTermUC).cbRouteStepName.Text
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New FindWFUserTermUC
        If Context IsNot Nothing AndAlso Context.Route IsNot Nothing Then
            ' Fills the route's steps only when the collection is empty, so the list can offer
            ' every step of the route.
            If Context.Route.RouteSteps.Count = 0 Then Context.Route.RouteSteps.Fill()
            For Each rs As RouteStep In Context.Route.RouteSteps
                uc.cbRouteStepName.Items.Add(rs.Name)
            Next
        End If
        ' Set after the items are added, so a saved name that is in the list shows as selected.
        uc.cbRouteStepName.Text = m_RouteStepName
        Return uc
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' An empty step name would never match a step, so it is rejected here.
        If String.IsNullOrEmpty(m_RouteStepName) Then
            message = "Please select a step"
            Return False
        End If
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is the user who held this item at the selected step."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Workflow Step User"
        End Get
    End Property

    ''' <summary>
    ''' For example "Workflow Step User 'Review'".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0} '{1}'", ShortDescription, m_RouteStepName)
    End Function
End Class
End Namespace
