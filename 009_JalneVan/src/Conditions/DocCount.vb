' Counts the documents in the context's file and compares that count with a stored number, giving
' a true or false routing result. The count is either the total, or only the documents whose
' separator, divider or name matches ValueString under a chosen string test. ConfigScreen builds a
' DocCountUC filled from the current fields, ConfigSave copies the user's choices back into the
' same fields, and Evaluate reads them. ConfigScreen, ConfigSave and Evaluate each call
' ValidateContext(ShortDescription) first. ToString and GetDescription turn the stored settings
' into a readable summary, using each enum constant's Description text.
Imports System.ComponentModel
Imports JalneVan.ProjectLink
Imports JalneVan.Core.Models

Namespace Conditions

#Region "Conditions"

''' <summary>
''' Every setting lives in five private members, shared by the config screen round trip, Evaluate
''' and ToString; the public properties read and write those same members.
''' </summary>
Public Class DocCount
    Inherits Condition

#Region "Private Members"

    ''' <summary>
    ''' Chooses which document field Evaluate filters on; All counts every document and ignores
    ''' ValueString and SEvaluator. ToString shows the Description texts here, and ConfigScreen
    ''' selects a combo row by comparing its index with the numeric value of the constant, so the
    ''' constants' order matters.
    ''' </summary>
    Public Enum ARRDocCountCheck
        <Description("Count All Documents")> _
        All
        <Description("Separator")> _
        Sep
        <Description("Divider")> _
        Div
        <Description("Document Name")> _
        Name
    End Enum
    ''' <summary>
    ''' Test applied to the chosen field in Evaluate after both sides are upper-cased. NotEqual
    ''' counts documents whose field differs from ValueString, so for one field the Equal count plus
    ''' the NotEqual count always equals the total.
    ''' </summary>
    Public Enum ARRDocCountStringEvaluator
        <Description("=")> _
        Equal
        <Description("!=")> _
        NotEqual
        <Description("(Contains)")> _
        Contains
        <Description("(Starts With)")> _
        StartsWith
        <Description("(Ends With)")> _
        EndsWith
    End Enum
    ''' <summary>
    ''' Comparison applied between the count (total or filtered) on the left and CountCompare on the
    ''' right, so GreaterThan means count &gt; CountCompare.
    ''' </summary>
    Public Enum ARRDocCountNumberEvaluator
        <Description("=")> _
        Equal
        <Description("!=")> _
        NotEqual
        <Description(">")> _
        GreaterThan
        <Description(">=")> _
        GreaterThanOrEqual
        <Description("<")> _
        LessThan
        <Description("<=")> _
        LessThanOrEqual
    End Enum
    ''' <summary>
    ''' Text matched against the chosen field; Evaluate throws when it is empty and OperToCheck is
    ''' not All.
    ''' </summary>
    Private Property m_ValueString As String
    ''' <summary>
    ''' Number the count is compared with; ConfigSave fills it from the tbcount text box.
    ''' </summary>
    Private Property m_CountCompare As Integer
    ''' <summary>
    ''' String test for the Sep, Div and Name branches; unused when OperToCheck is All.
    ''' </summary>
    Private m_s_evaluator As ARRDocCountStringEvaluator
    ''' <summary>
    ''' Number test used by every branch of Evaluate, including All.
    ''' </summary>
    Private m_n_evaluator As ARRDocCountNumberEvaluator
    ''' <summary>
    ''' Selects the branch of Evaluate and the format ToString uses.
    ''' </summary>
    Private m_operToCheck As ARRDocCountCheck

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Setting these properties directly changes the same members the config screen edits, so a
    ''' later ConfigScreen shows the new values.
    ''' </summary>
    Public Property ValueString As String
        Get
            Return m_ValueString
        End Get
        Set(value As String)
            m_ValueString = value
        End Set
    End Property

    Public Property CountCompare As Integer
        Get
            Return m_CountCompare
        End Get
        Set(value As Integer)
            m_CountCompare = value
        End Set
    End Property

    Public Property SEvaluator As ARRDocCountStringEvaluator
        Get
            Return m_s_evaluator
        End Get
        Set(value As ARRDocCountStringEvaluator)
            m_s_evaluator = value
        End Set
    End Property

    Public Property NEvaluator As ARRDocCountNumberEvaluator
        Get
            Return m_n_evaluator
        End Get
        Set(value As ARRDocCountNumberEvaluator)
            m_n_evaluator = value
        End Set
    End Property

    Public Property OperToCheck As ARRDocCountCheck
        Get
            Return m_operToCheck
        End Get
        Set(value As ARRDocCountCheck)
            m_operToCheck = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Reads the dialog back into the members; the UserControl passed in must be the DocCountUC
    ''' that ConfigScreen returned, or the conversion below fails. Always returns True, since
    ''' nothing here rejects any input.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean

        ValidateContext(ShortDescription)

        Dim isComplete As Boolean

        Dim o As DocCountUC = UC   'cast generic UserControl object as specific config screen

        'index = ARRDocCountNumberEvaluator index
        Me.m_n_evaluator = o.cbOperCount.SelectedValue
        ' SelectedValue comes from the "Value" column set in ConfigScreen and is converted to the
        ' enum; the same holds for the next line.
        Me.m_s_evaluator = o.cbOperString.SelectedValue
        Me.m_operToCheck = o.cbOperandItem.SelectedValue
        Me.m_ValueString = o.tbcheck.Text
        ' The text is converted implicitly to Integer, so text that is not a whole number makes
        ' this line throw, before the True below is returned.
        Me.m_CountCompare = o.tbcount.Text
        isComplete = True

        Return isComplete

    End Function

    ''' <summary>
    ''' Builds a new DocCountUC each call, fills three combo boxes from the enums and selects the
    ''' rows that match the stored settings, then copies the text values; ConfigSave is the matching
    ''' reader.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        ValidateContext(ShortDescription)

        'create new config UserControl
        Dim ScreenToReturn As New DocCountUC

        'populate configuration screen with base class description
        ScreenToReturn.dscptLabel.Text = Me.LongDescription

        'populate dropdowns
        Dim i As Integer

        'Number Evaluator
        Dim e As DataSet = FBFunctions.DatasetFromEnumeration("ARRDocCountNumberEvaluator")
        ' ValueMember and DisplayMember are set before DataSource, so the bound rows take "Value"
        ' as SelectedValue and "Display" as shown text from the start.
        ScreenToReturn.cbOperCount.ValueMember = "Value"
        ScreenToReturn.cbOperCount.DisplayMember = "Display"
        ScreenToReturn.cbOperCount.DataSource = e.Tables(0)
        ' Steps SelectedIndex forward until it equals the stored enum value; this assumes row i
        ' holds the constant whose value is i. For GreaterThan (value 2) the loop stops at index
        ' 2; if no index matches, the last row is left selected.
        For i = 0 To ScreenToReturn.cbOperCount.Items.Count - 1
            ScreenToReturn.cbOperCount.SelectedIndex = i
            If ScreenToReturn.cbOperCount.SelectedIndex = Me.m_n_evaluator Then
                Exit For
            End If
        Next

        'String Evaluator
        Dim u As DataSet = FBFunctions.DatasetFromEnumeration("ARRDocCountStringEvaluator")
        ScreenToReturn.cbOperString.ValueMember = "Value"
        ScreenToReturn.cbOperString.DisplayMember = "Display"
        ScreenToReturn.cbOperString.DataSource = u.Tables(0)
        ' Same search as above for the string test; Contains has value 2, so it stops at the third
        ' row.
        For i = 0 To ScreenToReturn.cbOperString.Items.Count - 1
            ScreenToReturn.cbOperString.SelectedIndex = i
            If ScreenToReturn.cbOperString.SelectedIndex = Me.m_s_evaluator Then
                Exit For
            End If
        Next

        'Check Enum
        Dim p As DataSet = FBFunctions.DatasetFromEnumeration("ARRDocCountCheck")
        ScreenToReturn.cbOperandItem.ValueMember = "Value"
        ScreenToReturn.cbOperandItem.DisplayMember = "Display"
        ScreenToReturn.cbOperandItem.DataSource = p.Tables(0)
        ' Same search for the field to check; Name (value 3) stops at the fourth row.
        For i = 0 To ScreenToReturn.cbOperandItem.Items.Count - 1
            ScreenToReturn.cbOperandItem.SelectedIndex = i
            If ScreenToReturn.cbOperandItem.SelectedIndex = Me.m_operToCheck Then
                Exit For
            End If
        Next

        'populate value textbox
        ScreenToReturn.tbcheck.Text = Me.m_ValueString
        'populate to use for checking doc count textbox
        ScreenToReturn.tbcount.Text = Me.m_CountCompare.ToString

        ' The caller receives the filled control and later passes it back to ConfigSave.
        Return ScreenToReturn

    End Function

    ''' <summary>
    ''' Returns the result of one count comparison. Every inner case either returns or throws, so
    ''' control never reaches the end of the function; settings outside the enums throw with the
    ''' matching resource message instead of returning False.
    ''' </summary>
    Public Overrides Function Evaluate() As Boolean

        ValidateContext(ShortDescription)

        ' Without a file there are no documents to count, so this throws rather than treating the
        ' count as zero.
        If Me.Context.File Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String15)
        End If

        ' Documents.Fill is called on every evaluation, before Count or any loop reads the
        ' collection.
        Me.Context.File.Documents.Fill()
        Select Case Me.m_operToCheck

            ' Uses the total Count and no text test. Example: 3 documents, GreaterThanOrEqual and
            ' CountCompare 3 give 3 >= 3, so True; LessThan gives False.
            Case ARRDocCountCheck.All
                Select Case Me.m_n_evaluator
                    Case ARRDocCountNumberEvaluator.Equal
                        If Me.Context.File.Documents.Count = Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.NotEqual
                        If Me.Context.File.Documents.Count <> Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThan
                        If Me.Context.File.Documents.Count > Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThanOrEqual
                        If Me.Context.File.Documents.Count >= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThan
                        If Me.Context.File.Documents.Count < Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThanOrEqual
                        If Me.Context.File.Documents.Count <= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    ' Reached only if m_n_evaluator holds a value outside
                    ' ARRDocCountNumberEvaluator; the same check closes each branch below.
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String72)
                End Select

            ' Counts documents by Separator. An empty ValueString throws before counting, because
            ' the empty string is contained in, starts and ends every field and would match every
            ' document.
            Case ARRDocCountCheck.Sep
                If Me.m_ValueString = "" Then
                    Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String73)
                End If
                ' c starts at zero for each evaluation and gains one for each document that passes
                ' the chosen test.
                Dim c As Integer = 0
                Select Case Me.m_s_evaluator
                    ' Example: separators "Invoice", "INV-2" and "Letter" with ValueString "inv"
                    ' give c = 2, because upper-casing makes both "INVOICE" and "INV-2" contain
                    ' "INV".
                    Case ARRDocCountStringEvaluator.Contains
                        For Each doc As Document In Me.Context.File.Documents
                            ' Both the document text and ValueString are upper-cased, so
                            ' matching ignores case. The same holds in the Divider and Name branches.
                            If doc.Separator.ToUpper.Contains(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.EndsWith
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Separator.ToUpper.EndsWith(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.StartsWith
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Separator.ToUpper.StartsWith(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    ' Counts the documents whose separator differs; with the three separators
                    ' above and ValueString "letter", c = 2.
                    Case ARRDocCountStringEvaluator.NotEqual
                        For Each doc As Document In Me.Context.File.Documents
                            If Not doc.Separator.ToUpper.Equals(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.Equal
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Separator.ToUpper.Equals(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String74)
                End Select
                ' Same number comparison as the All branch, but on the filtered count c. Example:
                ' c = 2, GreaterThan and CountCompare 1 give 2 > 1, so True.
                Select Case Me.m_n_evaluator
                    Case ARRDocCountNumberEvaluator.Equal
                        If c = Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.NotEqual
                        If c <> Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThan
                        If c > Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThanOrEqual
                        If c >= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThan
                        If c < Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThanOrEqual
                        If c <= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String72)
                End Select

            ' Same flow as the Separator branch, testing each document's Divider instead.
            Case ARRDocCountCheck.Div
                If Me.m_ValueString = "" Then
                    Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String73)
                End If
                ' Separate counter for this branch, filled the same way as in the Separator
                ' branch.
                Dim c As Integer = 0
                Select Case Me.m_s_evaluator
                    Case ARRDocCountStringEvaluator.Contains
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Divider.ToUpper.Contains(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.EndsWith
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Divider.ToUpper.EndsWith(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.StartsWith
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Divider.ToUpper.StartsWith(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.NotEqual
                        For Each doc As Document In Me.Context.File.Documents
                            If Not doc.Divider.ToUpper.Equals(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.Equal
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Divider.ToUpper.Equals(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String74)
                End Select
                ' Filtered divider count c against CountCompare, with the same six comparisons.
                Select Case Me.m_n_evaluator
                    Case ARRDocCountNumberEvaluator.Equal
                        If c = Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.NotEqual
                        If c <> Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThan
                        If c > Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThanOrEqual
                        If c >= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThan
                        If c < Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThanOrEqual
                        If c <= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String72)
                End Select

            ' Same flow again, testing each document's Name.
            Case ARRDocCountCheck.Name
                If Me.m_ValueString = "" Then
                    Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String73)
                End If
                Dim c As Integer = 0
                Select Case Me.m_s_evaluator
                    Case ARRDocCountStringEvaluator.Contains
                        For Each doc As Document In Me.Context.File.Documents
                            ' Example: names "Report.pdf", "REPORT-final" and "Notes" with
                            ' ValueString "report" give c = 2.
                            If doc.Name.ToUpper.Contains(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.EndsWith
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Name.ToUpper.EndsWith(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.StartsWith
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Name.ToUpper.StartsWith(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.NotEqual
                        For Each doc As Document In Me.Context.File.Documents
                            If Not doc.Name.ToUpper.Equals(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case ARRDocCountStringEvaluator.Equal
                        For Each doc As Document In Me.Context.File.Documents
                            If doc.Name.ToUpper.Equals(Me.m_ValueString.ToUpper) Then
                                c += 1
                            End If
                        Next
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String74)
                End Select
                ' Filtered name count c against CountCompare; with c = 2, LessThanOrEqual and
                ' CountCompare 2 the result is True.
                Select Case Me.m_n_evaluator
                    Case ARRDocCountNumberEvaluator.Equal
                        If c = Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.NotEqual
                        If c <> Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThan
                        If c > Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.GreaterThanOrEqual
                        If c >= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThan
                        If c < Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case ARRDocCountNumberEvaluator.LessThanOrEqual
                        If c <= Me.m_CountCompare Then
                            Return True
                        Else
                            Return False
                        End If
                    Case Else
                        Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String72)
                End Select

            ' Reached only if m_operToCheck holds a value outside ARRDocCountCheck.
            Case Else
                Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String75)
        End Select

    End Function

    ''' <summary>
    ''' Always reports the condition as valid and leaves message unchanged; the checks on empty text
    ''' and the file happen in Evaluate instead.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_DocCount
        End Get
    End Property

    ''' <summary>
    ''' Shown to the user in dscptLabel when ConfigScreen builds the dialog.
    ''' </summary>
    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Use this condition to check the amount of documents inside the File, you can filter results by document name, separator, and divider.  Also you can check if the count is greater than or equal to, equal to, or less than or equal to."
        End Get
    End Property

    ''' <summary>
    ''' Passed to ValidateContext and used in every exception message that Evaluate raises.
    ''' </summary>
    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Routing_Rules_String24
        End Get
    End Property

    ''' <summary>
    ''' For All, the summary leaves out the string test and ValueString, since Evaluate ignores
    ''' them. Example: All, GreaterThan, 5 gives "Document Count: (Count All Documents) &gt; 5";
    ''' Name, Contains, "inv", GreaterThanOrEqual, 2 gives "Document Count: (Document Name
    ''' (Contains) inv) &gt;= 2".
    ''' </summary>
    Public Overrides Function ToString() As String
        If Me.m_operToCheck = ARRDocCountCheck.All Then
            Return String.Format("Document Count: ({0}) {1} {2}", Me.GetDescription(Me.m_operToCheck), Me.GetDescription(Me.m_n_evaluator), Me.m_CountCompare)
        Else
            Return String.Format("Document Count: ({0} {1} {2}) {3} {4}", Me.GetDescription(Me.m_operToCheck), Me.GetDescription(Me.m_s_evaluator), Me.m_ValueString, Me.GetDescription(Me.m_n_evaluator), Me.m_CountCompare)
        End If
    End Function
    ''' <summary>
    ''' Looks up the enum field named by the constant and returns the text of its first
    ''' DescriptionAttribute, falling back to the constant's name when none is present. Example:
    ''' NotEqual of the number enum returns "!=".
    ''' </summary>
    Private Function GetDescription(ByVal EnumConstant As [Enum]) As String
        Dim fi As Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())

        Dim attr() As DescriptionAttribute = _
         DirectCast(fi.GetCustomAttributes( _
         GetType(DescriptionAttribute), False) _
         , DescriptionAttribute())

        ' Every constant in the three enums carries a Description, so the fallback is used only
        ' for enums without one.
        If attr.Length > 0 Then
            Return attr(0).Description
        Else
            Return EnumConstant.ToString()
        End If
    End Function

#End Region

End Class

#End Region

End Namespace
