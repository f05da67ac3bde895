' Counts the documents attached to the current context's file: either all of them, or only those
' whose name, separator or divider matches a text under a chosen comparison. ConfigSave fills the
' three settings (field, comparison and text) from a DocCountTermUC, and ConfigScreen pushes them
' back into a new one. Evaluate loads the file's documents and then dispatches to one of three
' counting helpers. Each helper loops over the collection with case-insensitive string tests.
' ToString renders the same settings as a readable summary, using the enum Description attributes.
Imports System.ComponentModel
Imports JalneVan.Routing.Rules

Namespace Conditions
Public Class DocCountTerm
    Inherits Term
    ''' <summary>
    ''' Selects which document field is tested; All ignores the evaluator and the text. ConfigScreen
    ''' treats these values as list positions, so they must stay numbered 0 to 3 in declaration
    ''' order.
    ''' </summary>
    Public Enum ARRDocCountCheck
        <Description("Count All Documents")> All = 0
        <Description("Separator")> Sep = 1
        <Description("Divider")> Div = 2
        <Description("Document Name")> Name = 3
    End Enum

    ''' <summary>
    ''' Comparison applied between the chosen field and ValueString. ConfigScreen also matches these
    ''' values to combo box positions, so the members must stay numbered 0 to 4 in order.
    ''' </summary>
    Public Enum ARRDocCountStringEvaluator
        <Description("=")> Equal = 0
        <Description("!=")> NotEqual = 1
        <Description("(Contains)")> Contains = 2
        <Description("(Starts With)")> StartsWith = 3
        <Description("(Ends With)")> EndsWith = 4
    End Enum

    ''' <summary>
    ''' Text compared against each document's field. It must be non-null whenever OperToCheck is not
    ''' All, because every counting helper calls ToUpper on it.
    ''' </summary>
    Private Property m_ValueString As String
    Private m_s_evaluator As ARRDocCountStringEvaluator
    Private m_operToCheck As ARRDocCountCheck

    Public Property ValueString() As String
        Get
            Return m_ValueString
        End Get
        Set(ByVal value As String)
            m_ValueString = value
        End Set
    End Property

    Public Property SEvaluator() As ARRDocCountStringEvaluator
        Get
            Return m_s_evaluator
        End Get

        Set(ByVal value As ARRDocCountStringEvaluator)
            m_s_evaluator = value
        End Set
    End Property

    Public Property OperToCheck() As ARRDocCountCheck
        Get
            Return m_operToCheck
        End Get

        Set(ByVal value As ARRDocCountCheck)
            m_operToCheck = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the two combo selections and the text box into the fields. hasErrors is never
    ''' assigned, so the result is the Boolean default False.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim hasErrors As Boolean
        Dim configUC As DocCountTermUC = CType(UC, DocCountTermUC)
        ' SelectedValue comes from the "Value" column bound in ConfigScreen and is cast straight
        ' to the enum.
        m_s_evaluator = CType(configUC.cbOperString.SelectedValue, ARRDocCountStringEvaluator)
        m_operToCheck = CType(configUC.cbOperandItem.SelectedValue, ARRDocCountCheck)
        m_ValueString = configUC.tbcheck.Text
        Return hasErrors
    End Function

    ''' <summary>
    ''' Builds the configuration control, binds both combo boxes to rows generated from the enums,
    ''' preselects the stored settings and then fills the text box.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim reval As New DocCountTermUC
        reval.dscptLabel.Text = LongDescription
        Dim i As Integer
        Dim val As DataSet = FBFunctions.DatasetFromEnumeration("ARRDocCountStringEvaluator")
        reval.cbOperString.ValueMember = "Value"
        reval.cbOperString.DisplayMember = "Display"
        reval.cbOperString.DataSource = val.Tables(0)
        ' Steps the selection through the items until the index equals the stored enum value; for
        ' StartsWith (3) the loop stops at index 3. This lands on the right row only while each
        ' enum value equals its row position. If nothing matches, the last item stays selected.
        For i = 0 To reval.cbOperString.Items.Count - 1
            reval.cbOperString.SelectedIndex = i
            If (reval.cbOperString.SelectedIndex = m_s_evaluator) Then
                Exit For
            End If
        Next i

        val = FBFunctions.DatasetFromEnumeration("ARRDocCountCheck")
        reval.cbOperandItem.ValueMember = "Value"
        reval.cbOperandItem.DisplayMember = "Display"
        reval.cbOperandItem.DataSource = val.Tables(0)
        For i = 0 To reval.cbOperandItem.Items.Count - 1
            reval.cbOperandItem.SelectedIndex = i
            If (reval.cbOperandItem.SelectedIndex = m_operToCheck) Then
                Exit For
            End If
        Next i
        reval.tbcheck.Text = m_ValueString
        Return reval
    End Function

    ''' <summary>
    ''' Returns an Integer boxed as Object, which matches EvaluatedType reporting Numeric.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        ' A context without a file cannot be counted, so the term throws instead of returning
        ' zero.
        If Context.File Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String77 & "-" & ShortDescription & ": " & My.Resources.Routing_Rules_String15)
        End If
        ' Loads the document collection before any count is taken, so Count and the helper loops
        ' see the file's documents.
        Context.File.Documents.Fill()
        If (m_operToCheck = ARRDocCountCheck.All) Then
            Return Context.File.Documents.Count
        ElseIf (m_operToCheck = ARRDocCountCheck.Div) Then
            Return GetDivCount()
        ElseIf (m_operToCheck = ARRDocCountCheck.Sep) Then
            Return GetSepCount()
        ElseIf (m_operToCheck = ARRDocCountCheck.Name) Then
            Return GetNameCount()
        Else
            ' Reached only by a value outside the four declared members, which counts as zero.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Counts documents whose Name satisfies the evaluator against ValueString. Both sides are
    ''' upper-cased first, so case is ignored. With the name "Invoice.PDF", the text "pdf" and
    ''' EndsWith, "INVOICE.PDF" ends with "PDF" and is counted.
    ''' </summary>
    Private Function GetNameCount() As Integer
        Dim i As Integer = 0
        Select Case m_s_evaluator
            Case ARRDocCountStringEvaluator.Contains
                For Each d As Document In Context.File.Documents
                    If d.Name.ToUpper().Contains(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.EndsWith
                For Each d As Document In Context.File.Documents
                    If d.Name.ToUpper().EndsWith(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.StartsWith
                For Each d As Document In Context.File.Documents
                    If d.Name.ToUpper().StartsWith(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            ' Counts each document whose name differs, so an empty collection, or one where every
            ' name equals the text, gives 0.
            Case ARRDocCountStringEvaluator.NotEqual
                For Each d As Document In Context.File.Documents
                    If Not d.Name.ToUpper().Equals(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.Equal
                For Each d As Document In Context.File.Documents
                    If d.Name.ToUpper().Equals(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            ' An evaluator value outside the five members raises an exception instead of producing
            ' a count.
            Case Else
                Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Routing_Rules_String74)
        End Select
        Return i
    End Function

    ''' <summary>
    ''' Applies the same comparisons as GetNameCount to each document's Divider.
    ''' </summary>
    Private Function GetDivCount() As Integer
        Dim i As Integer = 0
        Select Case m_s_evaluator
            Case ARRDocCountStringEvaluator.Contains
                For Each d As Document In Context.File.Documents
                    If d.Divider.ToUpper().Contains(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.EndsWith
                For Each d As Document In Context.File.Documents
                    If d.Divider.ToUpper().EndsWith(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.StartsWith
                For Each d As Document In Context.File.Documents
                    If d.Divider.ToUpper().StartsWith(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.NotEqual
                For Each d As Document In Context.File.Documents
                    If Not d.Divider.ToUpper().Equals(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.Equal
                For Each d As Document In Context.File.Documents
                    If d.Divider.ToUpper().Equals(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case Else
                Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Routing_Rules_String74)
        End Select
        Return i
    End Function

    ''' <summary>
    ''' Applies the same comparisons as GetNameCount to each document's Separator.
    ''' </summary>
    Private Function GetSepCount() As Integer
        Dim i As Integer = 0
        Select Case m_s_evaluator
            Case ARRDocCountStringEvaluator.Contains
                For Each d As Document In Context.File.Documents
                    If d.Separator.ToUpper().Contains(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.EndsWith
                For Each d As Document In Context.File.Documents
                    If d.Separator.ToUpper().EndsWith(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.StartsWith
                For Each d As Document In Context.File.Documents
                    If d.Separator.ToUpper().StartsWith(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.NotEqual
                For Each d As Document In Context.File.Documents
                    If Not d.Separator.ToUpper().Equals(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case ARRDocCountStringEvaluator.Equal
                For Each d As Document In Context.File.Documents
                    If d.Separator.ToUpper().Equals(m_ValueString.ToUpper()) Then
                        i += 1
                    End If
                Next
            Case Else
                Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Routing_Rules_String74)
        End Select
        Return i
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_DocCount
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return String.Format("This option will return the amount of documents that are associated with a file.{0}Results can be filtered by the document name, separator, and divider.", Environment.NewLine)
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String24
        End Get
    End Property

    ''' <summary>
    ''' Accepts every configuration; an empty ValueString is not rejected here.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' For All only the field description is shown, e.g. "Document Count: (Count All Documents)".
    ''' Otherwise the field, operator and text are shown, e.g. "Document Count: (Document Name
    ''' (Starts With) INV)".
    ''' </summary>
    Public Overrides Function ToString() As String
        If (m_operToCheck = ARRDocCountCheck.All) Then
            Return String.Format("Document Count: ({0})", GetDescription(m_operToCheck))
        Else
            Return String.Format("Document Count: ({0} {1} {2})", GetDescription(m_operToCheck), GetDescription(m_s_evaluator), m_ValueString)
        End If
    End Function

    ''' <summary>
    ''' Reads the DescriptionAttribute from the enum field whose name matches the constant. For a
    ''' member without one, the member name is returned instead.
    ''' </summary>
    Private Function GetDescription(ByVal EnumConstant As [Enum]) As String
        Dim fi As Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        Dim attr As DescriptionAttribute() = CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        If attr.Length > 0 Then
            Return attr(0).Description
        Else
            Return EnumConstant.ToString()
        End If
    End Function

End Class
End Namespace
