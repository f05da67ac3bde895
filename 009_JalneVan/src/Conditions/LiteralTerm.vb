' Holds a fixed text value plus the type it should be read as, and lets a rule editor show and
' save it through LiteralTermUC. ConfigScreen fills a new LiteralTermUC from the fields, and
' ConfigSave copies the user's text and chosen radio button back. Both use the same four-way
' mapping between radio buttons and evaluation types. Evaluate then converts the stored text into
' a Boolean, DateTime, Decimal or string according to that type, expanding $$ placeholders in
' strings from the current Context.
Imports JalneVan.Conditions

Namespace Conditions
Public Class LiteralTerm
    Inherits Term

    Private m_LiteralValue As String
    ''' <summary>
    ''' Defaults to String, so a term made with the parameterless constructor evaluates as text
    ''' until it is configured.
    ''' </summary>
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String
    Property LiteralValue() As String
        Get
            Return m_LiteralValue
        End Get
        Set(ByVal value As String)
            m_LiteralValue = value
        End Set
    End Property

    Property EvalType() As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            Return m_EvalType
        End Get
        Set(ByVal value As FBEnumerations.RoutingRuleTermEvaluationType)
            m_EvalType = value
        End Set
    End Property

    Public Sub New(ByVal Value As String, ByVal EvalType As FBEnumerations.RoutingRuleTermEvaluationType)
        m_LiteralValue = Value
        m_EvalType = EvalType
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns False and changes nothing when handed a control of another type. If no radio button
    ''' is checked, the previous evaluation type is kept.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        If TypeOf UC Is LiteralTermUC Then
            Dim ltUC As LiteralTermUC = UC
            m_LiteralValue = ltUC.txtValue.Text
            If ltUC.radText.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
            ElseIf ltUC.radNumber.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            ElseIf ltUC.radDate.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date
            ElseIf ltUC.radBool.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a new control on each call, prefilled from the fields, so that ConfigSave on it
    ''' round-trips the current settings.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Dim ltUC As New LiteralTermUC
        ltUC.txtValue.Text = m_LiteralValue

        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String Then
            ltUC.radText.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            ltUC.radNumber.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            ltUC.radDate.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            ltUC.radBool.Checked = True
        End If

        ltUC.txtValue.Focus()
        Return ltUC
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ' A term never given a value evaluates to Nothing, whatever its type.
        If m_LiteralValue Is Nothing Then Return Nothing


        ' Text such as "true" parses directly. Otherwise a number is accepted and any nonzero
        ' value counts as true, e.g. "0" gives False and "2.5" gives True. Anything else gives
        ' False.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            Dim b As Boolean
            If Boolean.TryParse(m_LiteralValue, b) Then
                Return b
            Else
                Dim s As Single
                If Single.TryParse(m_LiteralValue, s) Then
                    Return Convert.ToBoolean(Convert.ToSingle(m_LiteralValue))
                Else
                    Return False
                End If
            End If

        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then

            Dim d As DateTime
            ' An unparsable date falls back to the raw text rather than failing.
            If DateTime.TryParse(m_LiteralValue, d) Then
                Return d
            Else
                Return m_LiteralValue
            End If

        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            Dim d As Decimal
            ' An unparsable number yields the Boolean False, not a Decimal.
            If Decimal.TryParse(m_LiteralValue, d) Then

                Return d
            Else
                Return False
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String Then
            ' Placeholder replacement runs only when the text contains "$$". Other strings, and
            ' any type not matched above, fall through to returning the raw text.
            If m_LiteralValue.Contains("$$") Then
                Return Context.Business.StandardStringReplacements(m_LiteralValue,
                                                                        Context.Project,
                                                                        Context.File,
                                                                        Context.Document,
                                                                        Context.Route,
                                                                        Context.RouteStep,
                                                                        Context.RoutedItem,
                                                                        Context.Business.LoggedInUser)
            End If
        End If

        Return m_LiteralValue

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is set to a user-defined unchanging literal."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Fixed Value"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Rejects only null or empty text; whitespace alone passes.
        If String.IsNullOrEmpty(m_LiteralValue) Then
            message = "Please enter a value"
            Return False
        End If
        Return True
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("Fixed Value '{0}'", m_LiteralValue)
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return m_EvalType
    End Function

End Class
End Namespace
