' Implements a routing-rule condition that compares one value from the current context with a
' right-hand value and reports true or false. The left side is a project field (F1 to F20), the
' file notes, one of four document values, the routed item's comment, or a script result. The
' right side is ValueString, taken literally or run as a script. ConfigScreen loads the stored
' settings into a ValueCheckUC editor, ConfigSave copies the edited controls back into the private
' fields, and Evaluate and ToString read those same fields. Number, auto-counter and date fields
' use the numeric evaluator and every other case uses the string evaluator, so both evaluators are
' stored side by side.
Imports Core.Models.Objects
Imports Core.Models.Enumerations
Imports System.Linq
Imports Core.Extensions.Linq
Imports System.Reflection
Imports System.ComponentModel

Namespace Conditions
Public Class ValueCheck
    Inherits Condition
#Region "Compare Object Enumeration"
    ''' <summary>
    ''' Names F1 to F20 line up with field numbers: value n stands for the field whose Number is n,
    ''' and ConfigSave finds the member by building "F" plus that number. Evaluate and ToString
    ''' treat any value up to 20 as a field, None included. The Description text is what
    ''' GetDescription returns for ToString.
    ''' </summary>
    Enum ARRValueCheckCompareObject
        <Description("")> None = 0
        <Description("F1")> F1 = 1
        <Description("F2")> F2 = 2
        <Description("F3")> F3 = 3
        <Description("F4")> F4 = 4
        <Description("F5")> F5 = 5
        <Description("F6")> F6 = 6
        <Description("F7")> F7 = 7
        <Description("F8")> F8 = 8
        <Description("F9")> F9 = 9
        <Description("F10")> F10 = 10
        <Description("F11")> F11 = 11
        <Description("F12")> F12 = 12
        <Description("F13")> F13 = 13
        <Description("F14")> F14 = 14
        <Description("F15")> F15 = 15
        <Description("F16")> F16 = 16
        <Description("F17")> F17 = 17
        <Description("F18")> F18 = 18
        <Description("F19")> F19 = 19
        <Description("F20")> F20 = 20
        <Description("File Notes")> FileNotes = 21
        <Description("Document Separator")> DocumentSeparator = 22
        <Description("Document Divider")> DocumentDivider = 23
        <Description("Document Name")> DocumentName = 24
        <Description("Document Notes")> DocumentNotes = 25
        <Description("Routed Item Comment")> RoutedItemComment = 26
        ''' <summary>
        ''' Scripted and ProjectLookup sit above 20, so they skip the field path, and neither has a
        ''' case in the Select blocks of Evaluate, which then leaves the left side as an empty
        ''' string unless ScriptedLeft is set.
        ''' </summary>
        <Description("Scripted")> Scripted = 100
        <Description("Project Lookup")> ProjectLookup = 101
    End Enum
    ''' <summary>
    ''' Comparisons for number, auto-counter and date fields, stored in m_n_evaluator; the
    ''' Description symbol is what ToString prints.
    ''' </summary>
    Enum ARRValueCheckNumberEvaluator
        <Description("=")> Equal = 0
        <Description("!=")> NotEqual = 1
        <Description(">")> GreaterThan = 2
        <Description(">=")> GreaterThanOrEqual = 3
        <Description("<")> LessThan = 4
        <Description("<=")> LessThanOrEqual = 5
    End Enum
    ''' <summary>
    ''' Values jump from 1 to 6, so Equal and NotEqual share 0 and 1 with the number enum, while
    ''' Contains, StartsWith and EndsWith use codes the number enum does not have.
    ''' </summary>
    Enum ARRValueCheckStringEvaluator
        <Description("=")> Equal = 0
        <Description("!=")> NotEqual = 1
        <Description("(Contains)")> Contains = 6
        <Description("(Starts With)")> StartsWith = 7
        <Description("(Ends With)")> EndsWith = 8
    End Enum
#End Region
    Private Property m_CompareString As String
    ''' <summary>
    ''' Script text for the left side, run through Scripting_Evaluate only when ScriptedLeft is set;
    ''' ToString shows it verbatim in that case.
    ''' </summary>
    Public Property CompareString As String
        Get
            Return m_CompareString
        End Get
        Set(value As String)
            m_CompareString = value
        End Set
    End Property
    Private Property m_ValueString As String
    ''' <summary>
    ''' Right side of the comparison: used as typed when ScriptedRight is off, otherwise run as a
    ''' script against Context.Dictionary first.
    ''' </summary>
    Public Property ValueString As String
        Get
            Return m_ValueString
        End Get
        Set(value As String)
            m_ValueString = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses what the left side reads; the editor changes it only through ConfigSave's name
    ''' match, and ConfigSave leaves it untouched while ScriptedLeft is on.
    ''' </summary>
    Private m_Item As ARRValueCheckCompareObject
    ''' <summary>
    ''' When set, the left side is the script result of m_CompareString and m_Item is ignored, which
    ''' also forces the string evaluator.
    ''' </summary>
    Private m_ScriptedLeft As Boolean
    Private m_ScriptedRight As Boolean
    ''' <summary>
    ''' Both evaluators are kept because the one used depends on the field type at evaluation time;
    ''' saving one leaves the other as it was.
    ''' </summary>
    Private m_s_evaluator As ARRValueCheckStringEvaluator
    Private m_n_evaluator As ARRValueCheckNumberEvaluator
#Region "Properties"
    Public Property CompareItem As ARRValueCheckCompareObject
        Get
            Return m_Item
        End Get
        Set(value As ARRValueCheckCompareObject)
            m_Item = value
        End Set
    End Property
    Public Property ScriptedLeft As Boolean
        Get
            Return m_ScriptedLeft
        End Get
        Set(value As Boolean)
            m_ScriptedLeft = value
        End Set
    End Property
    Public Property ScriptedRight As Boolean
        Get
            Return m_ScriptedRight
        End Get
        Set(value As Boolean)
            m_ScriptedRight = value
        End Set
    End Property
    Public Property SEvaluator As ARRValueCheckStringEvaluator
        Get
            Return m_s_evaluator
        End Get
        Set(value As ARRValueCheckStringEvaluator)
            m_s_evaluator = value
        End Set
    End Property
    Public Property NEvaluator As ARRValueCheckNumberEvaluator
        Get
            Return m_n_evaluator
        End Get
        Set(value As ARRValueCheckNumberEvaluator)
            m_n_evaluator = value
        End Set
    End Property
#End Region
#Region "Config Screen Implementation"
    ''' <summary>
    ''' Builds the editor and restores the saved choices. The item list holds Field objects first,
    ''' then six fixed strings whose text must equal an enum name with spaces added, because
    ''' ConfigSave removes the spaces to find the member again. The evaluator combo is bound only
    ''' when the stored item is found; with no match, as for None, it has no items and nothing is
    ''' selected.
    ''' </summary>
    Overrides Function ConfigScreen() As UserControl
        ValidateContext(ShortDescription)

        ' Records whether the matched item is a numeric or date field, so the evaluator restore
        ' below compares against m_n_evaluator rather than m_s_evaluator.
        Dim number_supressor As Boolean = False
        Dim UC As New ValueCheckUC
        UC.Context = Me.Context
        UC.Label4.Text = String.Format("{0}", LongDescription)
        For Each item As Field In Context.Project.Fields
            UC.cboItem.Items.Add(item)
        Next
        UC.cboItem.Items.Add("File Notes")
        UC.cboItem.Items.Add("Document Separator")
        UC.cboItem.Items.Add("Document Divider")
        UC.cboItem.Items.Add("Document Name")
        UC.cboItem.Items.Add("Document Notes")
        UC.cboItem.Items.Add("Routed Item Comment")
        Dim i As Integer
        ' Walks the list to select the entry matching m_Item and to bind the evaluator combo to
        ' the number or string evaluator table for that entry.
        For i = 0 To UC.cboItem.Items.Count - 1
            If TypeOf (UC.cboItem.Items(i)) Is Field Then
                Dim f As Field = CType(UC.cboItem.Items(i), Field)
                ' A field with Number 7 gives "F7", which equals the name of member F7; fields
                ' numbered above 20 have no member and never match.
                If String.Format("F{0}", f.Number) = m_Item.ToString Then
                    UC.cboItem.SelectedIndex = i
                    If f.Type = FBEnumerations.FieldType.Number Or f.Type = FBEnumerations.FieldType.AutoCounter Or f.Type = FBEnumerations.FieldType.DateField Then
                        number_supressor = True
                        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckNumberEvaluator")
                        UC.cboEvaluator.ValueMember = "Value"
                        UC.cboEvaluator.DisplayMember = "Display"
                        UC.cboEvaluator.DataSource = ds.Tables(0)
                    Else
                        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                        UC.cboEvaluator.ValueMember = "Value"
                        UC.cboEvaluator.DisplayMember = "Display"
                        UC.cboEvaluator.DataSource = ds.Tables(0)
                    End If
                    ' The loop stops at the matched field; the fixed-string branch has no exit,
                    ' but only one of its entries can match a single m_Item.
                    Exit For
                End If
            Else
                If m_Item = ARRValueCheckCompareObject.FileNotes And UC.cboItem.Items(i).ToString = "File Notes" Then
                    UC.cboItem.SelectedIndex = i
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                    UC.cboEvaluator.ValueMember = "Value"
                    UC.cboEvaluator.DisplayMember = "Display"
                    UC.cboEvaluator.DataSource = ds.Tables(0)
                ElseIf m_Item = ARRValueCheckCompareObject.DocumentSeparator And UC.cboItem.Items(i).ToString = "Document Separator" Then
                    UC.cboItem.SelectedIndex = i
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                    UC.cboEvaluator.ValueMember = "Value"
                    UC.cboEvaluator.DisplayMember = "Display"
                    UC.cboEvaluator.DataSource = ds.Tables(0)
                ElseIf m_Item = ARRValueCheckCompareObject.DocumentDivider And UC.cboItem.Items(i).ToString = "Document Divider" Then
                    UC.cboItem.SelectedIndex = i
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                    UC.cboEvaluator.ValueMember = "Value"
                    UC.cboEvaluator.DisplayMember = "Display"
                    UC.cboEvaluator.DataSource = ds.Tables(0)
                ElseIf m_Item = ARRValueCheckCompareObject.DocumentName And UC.cboItem.Items(i).ToString = "Document Name" Then
                    UC.cboItem.SelectedIndex = i
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                    UC.cboEvaluator.ValueMember = "Value"
                    UC.cboEvaluator.DisplayMember = "Display"
                    UC.cboEvaluator.DataSource = ds.Tables(0)
                ElseIf m_Item = ARRValueCheckCompareObject.DocumentNotes And UC.cboItem.Items(i).ToString = "Document Notes" Then
                    UC.cboItem.SelectedIndex = i
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                    UC.cboEvaluator.ValueMember = "Value"
                    UC.cboEvaluator.DisplayMember = "Display"
                    UC.cboEvaluator.DataSource = ds.Tables(0)
                ElseIf m_Item = ARRValueCheckCompareObject.RoutedItemComment And UC.cboItem.Items(i).ToString = "Routed Item Comment" Then
                    UC.cboItem.SelectedIndex = i
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("ARRValueCheckStringEvaluator")
                    UC.cboEvaluator.ValueMember = "Value"
                    UC.cboEvaluator.DisplayMember = "Display"
                    UC.cboEvaluator.DataSource = ds.Tables(0)
                End If
            End If
        Next
        ' The text boxes are filled whatever item matched, so both scripts are shown even when no
        ' item was selected.
        UC.txtCompareString.Text = m_CompareString
        UC.txtValueString.Text = m_ValueString
        If number_supressor Then
            ' Steps SelectedIndex through each row and compares the row's bound value with the
            ' stored evaluator, stopping on a match; with no match the last row stays selected.
            For i = 0 To UC.cboEvaluator.Items.Count - 1
                UC.cboEvaluator.SelectedIndex = i
                If m_n_evaluator = UC.cboEvaluator.SelectedValue Then
                    UC.cboEvaluator.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
            For i = 0 To UC.cboEvaluator.Items.Count - 1
                UC.cboEvaluator.SelectedIndex = i
                If m_s_evaluator = UC.cboEvaluator.SelectedValue Then
                    UC.cboEvaluator.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        UC.chkScriptedLeft.Checked = m_ScriptedLeft
        UC.chkScriptedRight.Checked = m_ScriptedRight
        Return UC
    End Function
    ''' <summary>
    ''' Reads the DescriptionAttribute of an enum member through reflection on the field named by
    ''' the member's text, e.g. GreaterThanOrEqual gives "&gt;=" and DocumentName gives "Document
    ''' Name"; a member without the attribute falls back to its own name.
    ''' </summary>
    Private Function GetDescription(EnumConstant As [Enum]) As String
        Dim fi As FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        Dim attributes() As System.ComponentModel.DescriptionAttribute = _
           DirectCast(fi.GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False),  _
           System.ComponentModel.DescriptionAttribute())

        If attributes.Length > 0 Then
            Return attributes(0).Description
        Else
            Return EnumConstant.ToString
        End If
    End Function
    ''' <summary>
    ''' Copies the editor state back into the fields and always returns True. The checkboxes are
    ''' read first because ScriptedLeft decides whether the selected item and its field type are
    ''' looked at at all.
    ''' </summary>
    Overrides Function ConfigSave(UC As UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim uc2 As ValueCheckUC
        uc2 = CType(UC, ValueCheckUC)
        m_ScriptedLeft = uc2.chkScriptedLeft.Checked
        m_ScriptedRight = uc2.chkScriptedRight.Checked
        Dim attribute As String
        ' With a scripted left side only the string evaluator is stored, matching Evaluate, which
        ' never takes the numeric path while ScriptedLeft is set. CInt of an empty selection gives
        ' 0, which is Equal.
        If m_ScriptedLeft Then
            m_s_evaluator = CInt(uc2.cboEvaluator.SelectedValue)
        Else
            If TypeOf (uc2.cboItem.SelectedItem) Is Field Then
                Dim f As Field = CType(uc2.cboItem.SelectedItem, Field)
                attribute = String.Format("F{0}", f.Number)
                ' These are the same three types that pick the numeric table in ConfigScreen and
                ' the numeric branch in Evaluate and ToString; a type added to one place has to be
                ' added to all of them, or the value is saved into the evaluator that is not read.
                If f.Type = FBEnumerations.FieldType.Number Or f.Type = FBEnumerations.FieldType.AutoCounter Or f.Type = FBEnumerations.FieldType.DateField Then
                    m_n_evaluator = CInt(uc2.cboEvaluator.SelectedValue)
                Else
                    m_s_evaluator = CInt(uc2.cboEvaluator.SelectedValue)
                End If
            Else
                ' With no selected item the text is empty, so no member matches and m_Item is kept.
                Dim item As String = Convert.ToString(uc2.cboItem.SelectedItem)
                ' Turns the display text back into a member name, e.g. "Routed Item Comment"
                ' becomes "RoutedItemComment".
                attribute = item.Replace(" ", "")
                m_s_evaluator = CInt(uc2.cboEvaluator.SelectedValue)
            End If
            ' Linear search by member name; text such as "F25" with no matching member leaves
            ' m_Item as it was.
            For Each value As Integer In [Enum].GetValues(GetType(ARRValueCheckCompareObject))
                Dim compare As ARRValueCheckCompareObject = value
                If compare.ToString = attribute Then
                    m_Item = value
                    Exit For
                End If
            Next
        End If
        ' Both text boxes are saved in every mode, so toggling a checkbox later reuses the stored
        ' text.
        m_CompareString = uc2.txtCompareString.Text
        m_ValueString = uc2.txtValueString.Text
        Return True
    End Function
#End Region
#Region "Evaluate implementation"
    ''' <summary>
    ''' Returns whether the configured comparison holds for the current file and document, and
    ''' throws before reading anything if Dictionary, File or Document is missing. The outer branch
    ''' separates a scripted right side from a literal one. In each branch, a non-scripted field of
    ''' numeric or date type is parsed and compared directly, and every other case falls through to
    ''' the string comparison.
    ''' </summary>
    Overrides Function Evaluate() As Boolean
        ValidateContext(ShortDescription)
        If Context.Dictionary Is Nothing Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Resources.Routing_Rules_String16)
        End If

        If Context.File Is Nothing Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Resources.Routing_Rules_String15)
        End If

        If Context.Document Is Nothing Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Resources.Routing_Rules_String17)
        End If

        ' Left-side text for the string comparison; it stays empty when m_Item has no case below
        ' and ScriptedLeft is off.
        Dim compare As String = ""
        'Evaluate LEFT and RIGHT sides
        If m_ScriptedRight Then
            ' This script result is the parsed right side for numeric and date fields; in the
            ' other cases it is overwritten, and the script runs a second time further down.
            compare = Context.Business.Scripting_Evaluate(m_ValueString, Context.Dictionary)
            ' None (0) also passes this test, so it enters the field search too.
            If m_Item <= 20 And m_ScriptedLeft = False Then
                Dim rfield As New Field
                ' Fields are loaded only if not yet filled; the loop has no exit, so if two fields
                ' share a number the last one wins, and with no match rfield stays the new Field.
                If Context.Project.Fields.Filled = False Then Context.Project.Fields.Fill()
                For Each f As Field In Context.Project.Fields
                    If f.Number = m_Item Then
                        rfield = f
                    End If
                Next
                ' Both sides are parsed as Single, and TryParse leaves 0 on failure: an empty
                ' field against script result "5" under LessThan gives 0 < 5, True. Single keeps
                ' about seven significant digits, so "16777217" and "16777216" parse to the same
                ' value and compare Equal.
                If rfield.Type = FBEnumerations.FieldType.Number Or rfield.Type = FBEnumerations.FieldType.AutoCounter Then
                    Dim single_compare As Single
                    Single.TryParse(compare, single_compare)
                    Dim single_value As Single
                    Single.TryParse(Context.File.Field(m_Item), single_value)
                    compare = ""
                    Select Case m_n_evaluator
                        Case ARRValueCheckNumberEvaluator.Equal
                            If single_value = single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThan
                            If single_value > single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThanOrEqual
                            If single_value >= single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThan
                            If single_value < single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThanOrEqual
                            If single_value <= single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.NotEqual
                            If single_value <> single_compare Then Return True
                    End Select
                    ' Reached when the chosen comparison is false or the evaluator has no case;
                    ' numeric fields never fall through to the string comparison.
                    Return False
                ElseIf rfield.Type = FBEnumerations.FieldType.DateField Then
                    Dim date_compare As Date
                    ' Text that fails to parse becomes Date.MinValue, and Date.Compare also weighs
                    ' the time of day, so a value with a time is not Equal to the same day at
                    ' midnight.
                    Date.TryParse(compare, date_compare)
                    Dim date_value As Date
                    Date.TryParse(Context.File.Field(m_Item), date_value)
                    compare = ""
                    Select Case m_n_evaluator
                        Case ARRValueCheckNumberEvaluator.Equal
                            If Date.Compare(date_value, date_compare) = 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThan
                            If Date.Compare(date_value, date_compare) > 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThanOrEqual
                            If Date.Compare(date_value, date_compare) >= 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThan
                            If Date.Compare(date_value, date_compare) < 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThanOrEqual
                            If Date.Compare(date_value, date_compare) <= 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.NotEqual
                            If Date.Compare(date_value, date_compare) <> 0 Then Return True
                    End Select
                    Return False
                Else
                    ' Text fields fall through to the string comparison with the raw field value
                    ' as the left side.
                    compare = Context.File.Field(m_Item)
                End If
            Else
                ' Each case reads a different object: File for the notes, Document for the four
                ' document values, RoutedItem for the comment.
                If Not m_ScriptedLeft Then
                    Select Case m_Item
                        Case ARRValueCheckCompareObject.FileNotes
                            compare = Context.File.Notes.ToString
                        Case ARRValueCheckCompareObject.DocumentName
                            compare = Context.Document.Name.ToString
                        Case ARRValueCheckCompareObject.DocumentDivider
                            compare = Context.Document.Divider.ToString
                        Case ARRValueCheckCompareObject.DocumentSeparator
                            compare = Context.Document.Separator.ToString
                        Case ARRValueCheckCompareObject.DocumentNotes
                            compare = Context.Document.Notes.ToString
                        Case ARRValueCheckCompareObject.RoutedItemComment
                            compare = Context.RoutedItem.Comment.ToString
                    End Select
                Else
                    ' The scripted left side runs m_CompareString with the same dictionary as the
                    ' right side.
                    compare = Context.Business.Scripting_Evaluate(m_CompareString, Context.Dictionary)
                End If
            End If
            ' The right side is evaluated here for every string case, text fields included.
            Dim value As String = Context.Business.Scripting_Evaluate(m_ValueString, Context.Dictionary)
            ' Contains, StartsWith and EndsWith are case-sensitive, and an empty value makes all
            ' three return True.
            Select Case m_s_evaluator
                Case ARRValueCheckStringEvaluator.Equal
                    If compare = value Then Return True
                Case ARRValueCheckStringEvaluator.NotEqual
                    If Not compare = value Then Return True
                Case ARRValueCheckStringEvaluator.Contains
                    If compare.Contains(value) Then Return True
                Case ARRValueCheckStringEvaluator.StartsWith
                    If compare.StartsWith(value) Then Return True
                Case ARRValueCheckStringEvaluator.EndsWith
                    If compare.EndsWith(value) Then Return True
            End Select
        Else
            ' Literal right side: the same field test as above, but the field list is refilled on
            ' every call and the first matching field is taken.
            If m_Item <= 20 And m_ScriptedLeft = False Then
                Dim rfield As New Field
                Context.Project.Fields.Fill()
                For Each f As Field In Context.Project.Fields
                    If f.Number = m_Item Then
                        rfield = f
                        Exit For
                    End If
                Next
                If rfield.Type = FBEnumerations.FieldType.Number Or rfield.Type = FBEnumerations.FieldType.AutoCounter Then
                    Dim single_compare As Single
                    ' ValueString is parsed as typed, e.g. "10" against field value "9.5" under
                    ' GreaterThan gives 9.5 > 10, so False.
                    Single.TryParse(m_ValueString, single_compare)
                    Dim single_value As Single
                    Single.TryParse(Context.File.Field(m_Item), single_value)
                    Select Case m_n_evaluator
                        Case ARRValueCheckNumberEvaluator.Equal
                            If single_value = single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThan
                            If single_value > single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThanOrEqual
                            If single_value >= single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThan
                            If single_value < single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThanOrEqual
                            If single_value <= single_compare Then Return True
                        Case ARRValueCheckNumberEvaluator.NotEqual
                            If single_value <> single_compare Then Return True
                    End Select
                    Return False
                ElseIf rfield.Type = FBEnumerations.FieldType.DateField Then
                    Dim date_compare As Date
                    Date.TryParse(m_ValueString, date_compare)
                    Dim date_value As Date
                    Date.TryParse(Context.File.Field(m_Item), date_value)
                    Select Case m_n_evaluator
                        Case ARRValueCheckNumberEvaluator.Equal
                            If Date.Compare(date_value, date_compare) = 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThan
                            If Date.Compare(date_value, date_compare) > 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.GreaterThanOrEqual
                            If Date.Compare(date_value, date_compare) >= 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThan
                            If Date.Compare(date_value, date_compare) < 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.LessThanOrEqual
                            If Date.Compare(date_value, date_compare) <= 0 Then Return True
                        Case ARRValueCheckNumberEvaluator.NotEqual
                            If Date.Compare(date_value, date_compare) <> 0 Then Return True
                    End Select
                    Return False
                Else
                    compare = Context.File.Field(m_Item)
                End If
            Else
                If Not m_ScriptedLeft Then
                    Select Case m_Item
                        Case ARRValueCheckCompareObject.FileNotes
                            compare = Context.File.Notes.ToString
                        Case ARRValueCheckCompareObject.DocumentName
                            compare = Context.Document.Name.ToString
                        Case ARRValueCheckCompareObject.DocumentDivider
                            compare = Context.Document.Divider.ToString
                        Case ARRValueCheckCompareObject.DocumentSeparator
                            compare = Context.Document.Separator.ToString
                        Case ARRValueCheckCompareObject.DocumentNotes
                            compare = Context.Document.Notes.ToString
                        Case ARRValueCheckCompareObject.RoutedItemComment
                            compare = Context.RoutedItem.Comment.ToString
                    End Select
                Else
                    compare = Context.Business.Scripting_Evaluate(m_CompareString, Context.Dictionary)
                End If
            End If
            ' The literal ValueString is compared as typed, so spaces count: "abc " does not Equal
            ' "abc".
            Select Case m_s_evaluator
                Case ARRValueCheckStringEvaluator.Equal
                    If compare = m_ValueString Then Return True
                Case ARRValueCheckStringEvaluator.NotEqual
                    If Not compare = m_ValueString Then Return True
                Case ARRValueCheckStringEvaluator.Contains
                    If compare.Contains(m_ValueString) Then Return True
                Case ARRValueCheckStringEvaluator.StartsWith
                    If compare.StartsWith(m_ValueString) Then Return True
                Case ARRValueCheckStringEvaluator.EndsWith
                    If compare.EndsWith(m_ValueString) Then Return True
            End Select
        End If
        ' Reached when the string comparison is false or m_s_evaluator holds a value that has no
        ' case.
        Return False
    End Function
#End Region
#Region "Validate Implementation"
    ''' <summary>
    ''' Accepts every configuration and leaves message unchanged.
    ''' </summary>
    Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function
#End Region
#Region "Descriptions"
    ''' <summary>
    ''' Fixed English text, unlike ShortDescription, which comes from resources; ConfigScreen shows
    ''' it in Label4.
    ''' </summary>
    Overrides ReadOnly Property LongDescription As String
        Get
            Return "Check the Value of a File Field, File Note, Document Separator, Document Divider, Document Name, Document Note, or Document Comment."
        End Get
    End Property
    Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Resources.Routing_Rules_String20
        End Get
    End Property
    ''' <summary>
    ''' Builds the rule summary with the same field test as Evaluate, so it may fill
    ''' Context.Project.Fields and needs Context set. A number field named Amount with GreaterThan
    ''' and ValueString 100 gives: Value Check: Amount &gt; '100'. When no field matches, the name
    ''' comes from a new Field.
    ''' </summary>
    Overrides Function ToString() As String
        If m_Item <= 20 And m_ScriptedLeft = False Then
            Dim rfield As New Field
            If Context.Project.Fields.Filled = False Then Context.Project.Fields.Fill()
            For Each f As Field In Context.Project.Fields
                If f.Number = m_Item Then
                    rfield = f
                End If
            Next
            If rfield.Type = FBEnumerations.FieldType.Number Or rfield.Type = FBEnumerations.FieldType.AutoCounter Then
                Return String.Format("Value Check: {0} {1} '{2}'", rfield.Name, GetDescription(m_n_evaluator), m_ValueString)
            ElseIf rfield.Type = FBEnumerations.FieldType.DateField Then
                Return String.Format("Value Check: {0} {1} '{2}'", rfield.Name, GetDescription(m_n_evaluator), m_ValueString)
            Else
                Return String.Format("Value Check: {0} {1} '{2}'", rfield.Name, GetDescription(m_s_evaluator), m_ValueString)
            End If
        Else
            If Not m_ScriptedLeft Then
                ' GetDescription of m_Item gives the spaced display name, e.g. "Document Notes".
                Return String.Format("Value Check: {0} {1} '{2}'", GetDescription(m_Item), GetDescription(m_s_evaluator), m_ValueString)
            Else
                ' A scripted left side shows the raw script text, not its result.
                Return String.Format("Value Check: {0} {1} '{2}'", m_CompareString, GetDescription(m_s_evaluator), m_ValueString)
            End If
        End If
    End Function
    ''' <summary>
    ''' Formats a field label, e.g. 3 and "Amount" give "F3: Amount".
    ''' </summary>
    Private Function FieldStringFormat(i As Integer, fieldName As String) As String
        Return String.Format("F{0}: {1}", i, fieldName)
    End Function
#End Region
#Region "Properties"
    ''' <summary>
    ''' Icon for this condition, read from the project resources.
    ''' </summary>
    Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.Resources.ARR_ValueCheck
        End Get
    End Property
#End Region
End Class
End Namespace
