Imports System.Web
Namespace Conditions
Public Class EformDataTerm
    Inherits Term


    ''' <summary>
    ''' Holds the form field name. ConfigSave sets it from the panel's text box, and ConfigScreen
    ''' shows it back. Evaluate uses it as the filter field name, and ToString displays it.
    ''' </summary>
    Private m_Variable As String
    Public Property Variable() As String
        Get
            Return m_Variable
        End Get
        Set(ByVal value As String)
            m_Variable = value
        End Set
    End Property


    ''' <summary>
    ''' The UserControl must be the EformDataTermUC made by ConfigScreen, or DirectCast throws. The
    ''' text is copied without checks, and the result is always True.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        Dim ctl As EformDataTermUC = DirectCast(UC, EformDataTermUC)
        m_Variable = ctl.tbVariableName.Text
        Return True
    End Function


    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim ctl As EformDataTermUC = New EformDataTermUC
        ctl.tbVariableName.Text = m_Variable
        Return ctl
    End Function


    Public Overrides Function Evaluate(Argument As Object) As Object

        Me.ValidateContext(ShortDescription)

        ' A missing document throws, unlike the lookup failures below, which return NOTFOUND.
        If Context.Document Is Nothing Then
            ' The message joins two resource strings around the short description, giving
            ' "<String77>-Form Data: <String15>".
            Throw New Exception(My.Resources.Resources.Routing_Rules_String77 & "-" & ShortDescription & ": " & My.Resources.Resources.Routing_Rules_String15)
        End If

        Try
            ' Entry 0 is read after filtering on m_Variable. Any exception from the filter, the
            ' fill or the index read returns NOTFOUND.
            Context.Document.EformData.Filter.FieldName = m_Variable
            ' The filter is assigned before Fill, so the fill runs with m_Variable as its field
            ' name.
            Context.Document.EformData.Items.Fill()
            If Context.Document.EformData(0) IsNot Nothing Then
                ' Only the first entry's FieldValue is returned. Any later entries after filtering
                ' are ignored.
                Return Context.Document.EformData(0).FieldValue
            Else
                Return "NOTFOUND"
            End If
        Catch ex As Exception
            Return "NOTFOUND"
        End Try

    End Function


    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

        ' The term declares a string result, which fits the "NOTFOUND" text that Evaluate can
        ' return.
        Return FBEnumerations.RoutingRuleTermEvaluationType.String

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.Resources.ARR_EForm
        End Get
    End Property


    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is set from a form data variable, otherwise it will return NOTFOUND."
        End Get
    End Property


    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Form Data"
        End Get
    End Property


    Public Overrides Function ToString() As String
        ' For a variable named "Amount", this gives "Form Data: Amount".
        Return String.Format("Form Data: {0}", m_Variable)
    End Function


    ''' <summary>
    ''' An empty variable name is not rejected here. EformDataTermUC.DataValidate rejects it in the
    ''' panel instead.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean

        ' Always succeeds and leaves message unchanged.
        Return True

    End Function


End Class
End Namespace
