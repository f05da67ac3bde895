' Writes a value into a property of the current file during rule evaluation and returns the stored
' result. The target is either the file's notes or one project field, kept as an uppercase name in
' m_ItemName. m_Operation chooses replace, append or prepend for text targets. ConfigScreen builds
' a grouped list of notes and project fields, and ConfigSave stores the chosen item and operation;
' Evaluate and EvaluatedType match that name case-insensitively against the project fields. On
' import the name is checked against the fixed property names and the project fields, and unknown
' names are reported for later resolution.
Imports DiagramDesigner

Namespace Conditions

Public Class Output_FileTerm
    Inherits Term

    Implements IARR_ExportImport

    ''' <summary>
    ''' Uppercase item name taken from the list item's Name, for example NOTES or a field name in
    ''' capitals.
    ''' </summary>
    Private m_ItemName As String
    ''' <summary>
    ''' Index from the operation combo box: 0 replaces, 1 appends the argument, 2 prepends it; any
    ''' other value leaves text targets unchanged, though the file is still saved.
    ''' </summary>
    Private m_Operation As Integer

    Public Sub New()
    End Sub

    Public Property ItemName() As String
        Get
            Return m_ItemName
        End Get
        Set(ByVal value As String)
            m_ItemName = value
        End Set
    End Property

    Public Property Operation() As Integer
        Get
            Return m_Operation
        End Get
        Set(ByVal value As Integer)
            m_Operation = value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim uc2 As Output_FileTermUC = UC

        If uc2.lv_FileItems.SelectedItems.Count > 0 Then
            m_ItemName = uc2.lv_FileItems.SelectedItems.Item(0).Name
        Else
            ' With nothing selected the name becomes Not Set; unless a field has that name,
            ' Evaluate then writes nothing and returns Nothing.
            m_ItemName = "Not Set"
        End If

        ' SelectedIndex is -1 when nothing is picked, and Evaluate then applies none of the three
        ' operations to text targets.
        m_Operation = uc2.cboOperation.SelectedIndex

        Return True

    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New Output_FileTermUC

        ValidateContext(ShortDescription)
        SetMyListView(uc)
        ' With a saved name, selects the item whose Name equals it; with an empty name, selects
        ' the first item, which is Notes because SetMyListView adds it before any field.
        For Each lvi As ListViewItem In uc.lv_FileItems.Items
            If m_ItemName <> "" Then
                If m_ItemName = lvi.Name Then
                    uc.lv_FileItems.Focus()
                    uc.lv_FileItems.Items.Item(lvi.Index).Selected = True
                    uc.lv_FileItems.Items.Item(lvi.Index).Focused = True
                    Exit For
                End If
            Else
                uc.lv_FileItems.Focus()
                uc.lv_FileItems.Items.Item(lvi.Index).Selected = True
                uc.lv_FileItems.Items.Item(lvi.Index).Focused = True
                Exit For
            End If
        Next

        ' Restores the operation; a new term holds 0, the replace option.
        uc.cboOperation.SelectedIndex = m_Operation

        Return uc

    End Function

    Private Sub SetMyListView(ByRef uc As Output_FileTermUC)

        uc.lv_FileItems.ShowGroups = True
        Dim lvg_fields As New ListViewGroup("Fields")
        Dim lvg_other As New ListViewGroup("Other")
        uc.lv_FileItems.Groups.Add(lvg_fields)
        uc.lv_FileItems.Groups.Add(lvg_other)

        'Load Global Variables
        Dim lvi As ListViewItem = Me.SetItemInfo("Notes", "NOTES", 0, lvg_other)
        uc.lv_FileItems.Items.Add(lvi)

        'Load project fields
        Context.Project.Fields.Sort("Number")
        For Each afield As Field In Context.Project.Fields
            ' Name is uppercased to match the form that Evaluate and EvaluatedType compare
            ' against.
            lvi = Me.SetItemInfo(String.Format("({0}) {1}", afield.Number, afield.Name), afield.Name.ToUpper, 0, lvg_fields)
            uc.lv_FileItems.Items.Add(lvi)
        Next

    End Sub

    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup) As ListViewItem
        Dim lvi As New ListViewItem
        lvi.Text = text
        lvi.Name = name
        lvi.ImageIndex = imageindex
        lvi.Group = group
        Return lvi
    End Function

    Public Overrides Function Evaluate(ByVal argument As Object) As Object
        ValidateContext(ShortDescription)

        If Context.File Is Nothing Then _
        Throw New Exception(My.Resources.Resources.Routing_Rules_String87 & "-" & My.Resources.Resources.Routing_Rules_String88 & ": " & My.Resources.Resources.Routing_Rules_String15)

        ' Select Case on a string is case-sensitive, so only the exact uppercase NOTES reaches the
        ' notes branch; any other name is looked up among the fields.
        Select Case m_ItemName
            Case "NOTES"
                ' Notes "A" with argument "B" become "B", "AB" or "BA" for operations 0, 1 and 2.
                If m_Operation = 0 Then
                    Context.File.Notes = argument.ToString()
                ElseIf m_Operation = 1 Then
                    Context.File.Notes = Context.File.Notes & argument.ToString()
                ElseIf m_Operation = 2 Then
                    Context.File.Notes = argument.ToString() & Context.File.Notes
                End If

                ' Every writing branch saves the file before returning, so the change persists as
                ' soon as the term is evaluated.
                Context.File.Save()
                Return Context.File.Notes

            Case Else
                ' Fields are reloaded on every evaluation, unlike EvaluatedType, which fills them
                ' only when empty.
                Context.Project.Fields.Fill()
                For Each f As Field In Context.Project.Fields

                    ' Stops at the first field whose name matches; with no match the loop ends and
                    ' Nothing is returned.
                    If f.Name.ToUpper = m_ItemName.ToUpper Then
                        ' Number and date fields ignore m_Operation and always replace the value;
                        ' an argument of "12.5" is stored as the decimal 12.5 and returned as a
                        ' Decimal.
                        If f.Type = FBEnumerations.FieldType.Number Then
                            Dim num As Decimal
                            ' Decimal.TryParse follows the current culture's number format.
                            If Decimal.TryParse(argument.ToString(), num) Then
                                Context.File.Field(f.Number) = num
                                Context.File.Save()
                                Return Convert.ToDecimal(Context.File.Field(f.Number))
                            Else
                                ' An argument that does not parse stops routing with an
                                ' FBException instead of storing text in a numeric field.
                                Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception(String.Format("Output_FileTerm: Field {0}: Argument did not evaluate as a Number", f.Name)), Context.Business)
                            End If
                        ElseIf f.Type = FBEnumerations.FieldType.AutoCounter Then
                            ' Auto-counter fields are never written; the term always fails for
                            ' them.
                            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception(String.Format("Output_FileTerm: Field {0}: Cannot set an Auto-Counter", f.Name)), Context.Business)
                        ElseIf f.Type = FBEnumerations.FieldType.DateField Then
                            Dim dt As Date
                            ' Date.TryParse uses the current culture, so the same text can parse
                            ' differently under another culture.
                            If Date.TryParse(argument.ToString(), dt) Then
                                Context.File.Field(f.Number) = dt
                                Context.File.Save()
                                Return Convert.ToDateTime(Context.File.Field(f.Number))
                            Else
                                Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception(String.Format("Output_FileTerm: Field {0}: Argument did not evaluate as a Date", f.Name)), Context.Business)
                            End If
                        Else
                            ' Text fields follow m_Operation in the same way as the notes branch.
                            If m_Operation = 0 Then
                                Context.File.Field(f.Number) = argument.ToString()
                            ElseIf m_Operation = 1 Then
                                Context.File.Field(f.Number) = Context.File.Field(f.Number) & argument.ToString()
                            ElseIf m_Operation = 2 Then
                                Context.File.Field(f.Number) = argument.ToString() & Context.File.Field(f.Number)
                            End If

                            Context.File.Save()
                            Return Context.File.Field(f.Number)
                        End If
                    End If
                Next

        End Select

        Return Nothing
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a File Property."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Output to File Property"
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Appends the chosen item name to the base text, for example ": NOTES".
        Return MyBase.ToString + String.Format(": {0}", m_ItemName)
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' An empty name throws here, while Not Set goes on to the field lookup.
        If m_ItemName = "" Then Throw New Exception("File Term Error: Unable to load File Property.")

        Select Case m_ItemName
            ' These names are fixed file properties with known types and need no field lookup.
            Case "DATESTARTED" : Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DATECHANGED" : Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "CHANGEDBYID" : Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "CHANGEDBYNAME" : Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "NOTES" : Return FBEnumerations.RoutingRuleTermEvaluationType.String

            Case Else
                If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
                For Each f As Field In Context.Project.Fields

                    If f.Name.ToUpper = m_ItemName.ToUpper Then
                        ' Auto-counter counts as numeric here even though Evaluate will not write
                        ' it.
                        If f.Type = FBEnumerations.FieldType.Number Or f.Type = FBEnumerations.FieldType.AutoCounter Then
                            Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                        ElseIf f.Type = FBEnumerations.FieldType.DateField Then
                            Return FBEnumerations.RoutingRuleTermEvaluationType.Date
                        Else
                            Return FBEnumerations.RoutingRuleTermEvaluationType.String
                        End If
                    End If
                Next

        End Select

    End Function

    ''' <summary>
    ''' Nothing to convert: the term already stores a field name rather than a number.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
    End Sub

    Public Sub ImportRequest(lineItems As Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        ' An empty name is neither checked nor reported.
        If m_ItemName <> "" Then
            Dim r As Boolean = False
            Const dateStarted As String = "DATESTARTED"
            Const dateChanged As String = "DATECHANGED"
            Const changedById As String = "CHANGEDBYID"
            Const changedByName As String = "CHANGEDBYNAME"
            Const notes As String = "NOTES"
            Select Case m_ItemName
                ' Fixed property names are accepted without looking at the target project's
                ' fields.
                Case dateStarted, dateChanged, changedById, changedByName, notes : r = True
                Case Else
                    If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
                    For Each f As Field In Context.Project.Fields

                        If f.Name.ToUpper = m_ItemName.ToUpper Then
                            r = True
                            Exit For
                        End If
                    Next
            End Select
            ' The name goes into the line item so that ImportResolveRequest can match it through
            ' IsMeCheck.
            If Not r Then lineItems.Add(New Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_ItemName), Resources.ImportErrorLineItem.ErrorType.FieldFind, di_Guid, m_ItemName, Context.Business.LoggedInUser.Admin))
        End If
    End Sub

    Public Sub ImportResolveRequest(lineItem As Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' Acts only on line items of the field-find type that carry this term's current name.
        If lineItem.IsMeCheck(Resources.ImportErrorLineItem.ErrorType.FieldFind, m_ItemName) Then
            If lineItem.ResolvedID <> 0 Then
                Dim fld As Field = Context.Project.Fields.FindField(lineItem.ResolvedID)
                ' Uppercased to match the form ConfigSave stores; a ResolvedID with no field
                ' leaves the name as it was.
                If fld IsNot Nothing Then m_ItemName = fld.Name.ToUpper
            End If
        End If
    End Sub

End Class
End Namespace
