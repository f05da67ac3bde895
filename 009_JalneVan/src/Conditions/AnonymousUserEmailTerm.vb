Namespace Conditions
''' <summary>
''' Term giving the e-mail address of the anonymous visitor of the routed item: the visit of the
''' route path, else the visit that filled the document's form.
''' </summary>
Public Class AnonymousUserEmailTerm
    Inherits Term

    ''' <summary>
    ''' Returns the e-mail of the first visit found for the routed item's route path, so with
    ''' several visits the collection's order decides which one is used. Only when no visit has that
    ''' route path does it fall back to the visit linked to the document's ID.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        Dim visits As New AnonVisitCollection()
        visits.Filter.RoutePathID = Context.RoutedItem.RoutePathID
        Context.Business.GetCollection(visits)
        If visits.Count > 0 Then Return visits(0).Email
        Return FBFunctions.GetAnonVisitFromDocumentID(Context.Business, Context.Document.DocumentID).Email
    End Function

    ''' <summary>
    ''' Declared as String so conditions compare the address as text.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.String
    End Function

    ''' <summary>
    ''' The term has no settings of its own, so there is nothing to read from the screen and saving
    ''' always succeeds.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New AnonymousUserEmailTermUC
        uc.dscptLabel.Text = LongDescription
        Return uc
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_SendEmail
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is the e-mail address of the anonymous user of this item."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Anonymous User E-mail"
        End Get
    End Property
End Class
End Namespace
