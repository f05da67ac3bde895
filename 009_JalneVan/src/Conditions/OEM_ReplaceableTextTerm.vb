' Defines a term whose value is user-entered text passed through the business layer's standard
' string replacements, using the items in the current routing Context. The text is edited through
' OEM_ReplaceableTextTermUC: ConfigScreen fills txtText from the stored text and ConfigSave copies
' it back. Validate requires non-empty text, and ToString produces a label truncated for long
' text. Evaluate reads Context, so Context must be set before a term is evaluated.
Namespace Conditions
Public Class OEM_ReplaceableTextTerm
    Inherits Term

#Region " Properties "

    Private m_PreReplacedText As String
    Public Property PreReplacedText() As String
        Get
            Return m_PreReplacedText
        End Get
        Set(ByVal value As String)
            m_PreReplacedText = value
        End Set
    End Property

#End Region

#Region " Interface Functions "

    ' Called when the "Save" button is clicked for the terms configuration screen

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean

        ' When the control is not an OEM_ReplaceableTextTermUC, nothing is saved and the function
        ' reaches its end, returning the default False.
        If TypeOf UC Is OEM_ReplaceableTextTermUC Then
            Dim ConfigScreen As OEM_ReplaceableTextTermUC = CType(UC, OEM_ReplaceableTextTermUC)

            ' ************************************************************************************
            '
            ' Obtain values from the passed user control, validate them and save them to properties
            ' on this object. If returning false (meaning there were problems with the config
            ' save), set the "ErrMsg" parameter with an appropriate error message string.
            '
            ' ************************************************************************************

            Me.m_PreReplacedText = ConfigScreen.txtText.Text
            Return True

        End If


    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Dim returnvalue As New OEM_ReplaceableTextTermUC

        If m_PreReplacedText IsNot Nothing Then
            ' CRLF is first reduced to LF and then every LF becomes CRLF, so mixed endings display
            ' as line breaks; "a\r\nb\nc" becomes "a\r\nb\r\nc". Skipping the first step would
            ' turn an existing CRLF into CR CR LF.
            returnvalue.txtText.Text = Me.m_PreReplacedText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End If

        Return returnvalue

    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object

        ' Argument is ignored; the result depends only on the stored text, the Context items and
        ' the logged-in user supplied by Context.Business.
        Return Context.Business.StandardStringReplacements(Me.m_PreReplacedText, Context.Project, Context.File, Context.Document, _
                                                           Context.Route, Context.RouteStep, Context.RoutedItem, Context.Business.LoggedInUser)
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property


    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a user-defined block of text with replacements made for Object $$-style values."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Replaceable Text"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean

        If String.IsNullOrEmpty(Me.m_PreReplacedText) Then
            message = "Please enter a value"
            Return False
        End If

        Return True

    End Function

#End Region

#Region " Object Overrides "

    Public Overrides Function ToString() As String


        ' Text under 15 characters is shown in full; longer text shows its first 12 characters
        ' followed by " ...", so a 20-character text shows 12 of them.
        If String.IsNullOrEmpty(Me.m_PreReplacedText) Then
            Return "Replaceable Text: Unset"
        ElseIf Me.m_PreReplacedText.Length < 15 Then

            Return String.Format("Replaceable Text '{0}'", Me.m_PreReplacedText)
        Else

            Return String.Format("Replaceable Text '{0} ...'", Me.m_PreReplacedText.Substring(0, 12))
        End If

    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

        ' The result is always typed as String, whatever the replacements produce.
        Return FBEnumerations.RoutingRuleTermEvaluationType.String

    End Function

#End Region

End Class
End Namespace
