Namespace Conditions
''' <summary>
''' A term whose value is fixed text, converted on evaluation according to EvalType.
''' </summary>
Public Class OEM_LiteralTerm
    Inherits Term

#Region " Properties "

    Private m_LiteralValue As String
    Public Property LiteralValue() As String
        Get
            Return m_LiteralValue
        End Get
        Set(ByVal value As String)
            m_LiteralValue = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to String, so a term made with the parameterless constructor returns the raw text.
    ''' </summary>
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String
    Public Property EvalType As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            Return m_EvalType
        End Get
        Set(value As FBEnumerations.RoutingRuleTermEvaluationType)
            m_EvalType = value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal Value As String, ByVal EvalType As FBEnumerations.RoutingRuleTermEvaluationType)

        m_LiteralValue = Value
        m_EvalType = EvalType

    End Sub

    Public Sub New()

    End Sub

#End Region

#Region " Interface Functions "

    ' Called when the "Save" button is clicked for the terms configuration screen

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean

        ' Only the text is copied, and only from an OEM_LiteralTermUC. EvalType is left unchanged.
        If TypeOf UC Is OEM_LiteralTermUC Then
            Dim ConfigScreen As OEM_LiteralTermUC = CType(UC, OEM_LiteralTermUC)

            ' ************************************************************************************
            '
            ' Obtain values from the passed user control, validate them and save them to properties
            ' on this object. If returning false (meaning there were problems with the config
            ' save), set the "ErrMsg" parameter with an appropriate error message string.
            '
            ' ************************************************************************************

            Me.m_LiteralValue = ConfigScreen.txtValue.Text
            Return True

        End If


    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Dim returnvalue As New OEM_LiteralTermUC

        ' ************************************************************************************
        '
        ' Populate the passed user control with values from properties on this object
        '
        ' ************************************************************************************

        returnvalue.txtValue.Text = Me.m_LiteralValue

        ' ************************************************************************************
        '
        ' Ensure that the focus goes to the text box for the literal value
        '
        ' ************************************************************************************

        returnvalue.txtValue.Focus()

        ' ************************************************************************************
        ' 
        ' Return the user control to the calling procedure
        '
        ' ************************************************************************************

        Return returnvalue

    End Function

    ''' <summary>
    ''' Argument is not used. Date and Numeric fall back to the raw string when parsing fails, so
    ''' callers may get a String rather than a DateTime or Decimal.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object

        ' Boolean: "true" or "false" in any case parse directly. Anything else is read as a
        ' number, with 0 giving False and "2.5" giving True. Nothing converts to 0, giving False.
        ' Text that is neither makes Convert.ToSingle throw.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            Dim b As Boolean

            ' Try parsing it as a boolean
            If Boolean.TryParse(m_LiteralValue, b) Then
                Return b
            Else
                ' If that didn't work, try parsing as a number
                ' Zero = False, Everything Else = True
                Return Convert.ToBoolean(Convert.ToSingle(m_LiteralValue))
            End If

        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            ' DateTime.TryParse uses the current culture, so the same text can parse differently
            ' on other machines.
            Dim d As DateTime

            ' Try parsing it as a date 
            If DateTime.TryParse(m_LiteralValue, d) Then
                Return d
            Else
                Return m_LiteralValue
            End If

        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            ' Decimal.TryParse uses the current culture, so "1,5" may read as 1.5 or fail
            ' depending on the machine.
            Dim n As Decimal

            ' Try parsing it as a number 
            If Decimal.TryParse(m_LiteralValue, n) Then
                Return n
            Else
                Return m_LiteralValue
            End If
        Else

            Return m_LiteralValue

        End If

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

        ' Nothing or empty text is invalid. Whitespace passes.
        If String.IsNullOrEmpty(Me.m_LiteralValue) Then
            message = "Please enter a value"
            Return False
        End If

        Return True

    End Function

#End Region

#Region " Object Overrides "

    Public Overrides Function ToString() As String

        Return String.Format("Fixed Value '{0}'", Me.m_LiteralValue)

    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

        Return m_EvalType

    End Function

#End Region

End Class
End Namespace
