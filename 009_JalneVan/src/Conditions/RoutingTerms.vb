' Defines three routing-rule terms. Each is edited through its own user control (ConfigScreen
' fills the control from the fields, ConfigSave copies the user's choices back), checked by
' Validate, and run by Evaluate, which returns the value whose kind EvaluatedType reports.
' ProjectLookupTerm uses up to three field pairs to find a record in another project and returns
' one of that record's fields; for export and import it turns its field and project numbers into
' names and back again. RangeTerm returns whether the argument falls between two bounds, comparing
' as a number, a date or a string depending on the argument's runtime type. ReplaceableTextTerm
' returns user text with the business layer's standard $$ replacements applied.
Namespace Conditions
    ''' <summary>
    ''' Looks up a value in another project. The record is found by matching up to three fields of
    ''' the current file (the "from" fields) against fields of the lookup project (the "to" fields),
    ''' and the field numbered VarInput is read from the first match. A field number of -1 means the
    ''' pair is unset, and 0 means the blank entry offered in ConfigScreen.
    ''' </summary>
    Public Class ProjectLookupTerm
        Inherits Term
        Implements IARR_ExportImport

        ''' <summary>
        ''' ProjectID of the lookup project, or -1 when none has been chosen; ConfigScreen relies on
        ''' -1 to clear the project selection.
        ''' </summary>
        Private _toProjId As Long
        ''' <summary>
        ''' Field number in the lookup project that is filtered by the current file's value of
        ''' _fromField1.
        ''' </summary>
        Private _toField1 As Integer
        ''' <summary>
        ''' Field number in the current project whose value in Context.File feeds the first pair; -1
        ''' when unset, 0 when the blank entry was picked.
        ''' </summary>
        Private _fromField1 As Integer
        Private _toField2 As Integer
        Private _fromField2 As Integer
        Private _toField3 As Integer
        Private _fromField3 As Integer
        ''' <summary>
        ''' Field number in the lookup project whose value Evaluate returns from the matched record;
        ''' unlike the other numbers, the constructor leaves it at 0 rather than -1.
        ''' </summary>
        Private _varInput As Integer

        Public Property ToProjID As Long
            Get
                Return _toProjId
            End Get
            Set(ByVal value As Long)
                _toProjId = value
            End Set
        End Property
        Public Property ToField1 As Integer
            Get
                Return _toField1
            End Get
            Set(ByVal value As Integer)
                _toField1 = value
            End Set
        End Property
        Public Property FromField1 As Integer
            Get
                Return _fromField1
            End Get
            Set(ByVal value As Integer)
                _fromField1 = value
            End Set
        End Property
        Public Property ToField2 As Integer
            Get
                Return _toField2
            End Get
            Set(ByVal value As Integer)
                _toField2 = value
            End Set
        End Property
        Public Property FromField2 As Integer
            Get
                Return _fromField2
            End Get
            Set(ByVal value As Integer)
                _fromField2 = value
            End Set
        End Property
        Public Property ToField3 As Integer
            Get
                Return _toField3
            End Get
            Set(ByVal value As Integer)
                _toField3 = value
            End Set
        End Property
        Public Property FromField3 As Integer
            Get
                Return _fromField3
            End Get
            Set(ByVal value As Integer)
                _fromField3 = value
            End Set
        End Property
        Public Property VarInput As Integer
            Get
                Return _varInput
            End Get
            Set(ByVal value As Integer)
                _varInput = value
            End Set
        End Property
        ''' <summary>
        ''' Always reports the term as valid and leaves message untouched, so an incomplete
        ''' configuration only shows up when Evaluate runs.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function
        Public Overrides Function ConfigSave(ByVal uc As UserControl) As Boolean
            ValidateContext(ShortDescription)

            ' DirectCast throws if a different control type is passed, so the caller must hand
            ' back the control that ConfigScreen created.
            Dim myUc = DirectCast(uc, ProjectLookupTermUC)

            ' CLng of an unselected SelectedValue (Nothing) gives 0, not -1, so saving without a
            ' chosen project stores 0.
            _toProjId = CLng(myUc.cbSelectProject.SelectedValue)
            ' No selection at all marks both sides of the pair as -1. Choosing the blank first
            ' entry instead stores from = 0, which Evaluate also skips.
            If myUc.cbmpField1.SelectedIndex = -1 Then
                _fromField1 = -1
                _toField1 = -1
            Else
                _fromField1 = CInt(myUc.cbmpField1.SelectedValue)
                _toField1 = CInt(myUc.cbotherField1.SelectedValue)
            End If
            If myUc.cbmpField2.SelectedIndex = -1 Then
                _fromField2 = -1
                _toField2 = -1
            Else
                _fromField2 = CInt(myUc.cbmpField2.SelectedValue)
                _toField2 = CInt(myUc.cbotherField2.SelectedValue)
            End If
            If myUc.cbmpField3.SelectedIndex = -1 Then
                _fromField3 = -1
                _toField3 = -1
            Else
                _fromField3 = CInt(myUc.cbmpField3.SelectedValue)
                _toField3 = CInt(myUc.cbotherField3.SelectedValue)
            End If
            ' CInt of Nothing gives 0, so an unselected return field is stored as field number 0.
            _varInput = CInt(myUc.cbVarInput.SelectedValue)
            Return True

        End Function
        ''' <summary>
        ''' Builds the editor. The project combo lists every project, and each of the three
        ''' current-project field combos is bound to the current project's fields with a blank entry
        ''' first. Saved selections are restored, and -1 values clear the matching selection.
        ''' </summary>
        Public Overrides Function ConfigScreen() As UserControl
            ValidateContext(ShortDescription)
            Dim uc As New ProjectLookupTermUC

            uc.Context = Me.Context
            ' The long description is shown in the control as help text.
            uc.Label4.Text = String.Format("{0}", LongDescription)

            Dim ds As DataSet = Context.Business.Projects.Dataset

            Dim ds1 As DataSet
            Dim ds2 As DataSet
            Dim ds3 As DataSet
            ' The field list is built from clones, so adding the blank entry and binding the list
            ' never touches Context.Project.Fields.
            Dim fields As FieldCollection = New FieldCollection
            ' A blank entry with Number 0 lets the user leave a pair empty. Evaluate treats a
            ' from-field of 0 as unused.
            Dim f As Field = New Field
            f.Name = ""
            f.Number = 0
            fields.Add(f)

            For Each projectField As Field In Context.Project.Fields
                Dim fieldClone As Field = projectField.Clone
                fields.Add(fieldClone)
            Next

            uc.cbSelectProject.ValueMember = "ProjectID"
            uc.cbSelectProject.DisplayMember = "Name"
            uc.cbSelectProject.DataSource = ds.Tables(0)
            ' -1 is the constructor's "nothing chosen" marker. Any other value, including 0 from
            ' an empty save, is pushed into SelectedValue.
            If Me._toProjId = -1 Then
                uc.cbSelectProject.SelectedIndex = -1
                uc.cbotherField1.SelectedIndex = -1
                uc.cbotherField2.SelectedIndex = -1
                uc.cbotherField3.SelectedIndex = -1
                uc.cbVarInput.SelectedIndex = -1
            Else
                ' The lookup-side combos and cbVarInput get their saved values here, but this
                ' method does not set their data sources.
                uc.cbSelectProject.SelectedValue = Me._toProjId
                uc.cbotherField1.SelectedValue = Me._toField1
                uc.cbotherField2.SelectedValue = Me._toField2
                uc.cbotherField3.SelectedValue = Me._toField3
                uc.cbVarInput.SelectedValue = Me._varInput
            End If

            ' Each field combo is bound to its own copy of the dataset. WinForms combos bound to
            ' the same table share one current position, so without separate copies, picking a
            ' field in one combo would change the other two.
            ds1 = fields.Dataset.Copy
            uc.cbmpField1.ValueMember = "Number"
            uc.cbmpField1.DisplayMember = "Name"
            uc.cbmpField1.DataSource = ds1.Tables(0)
            ' A saved from-field is selected by its Number. -1 forces no selection, so ConfigSave
            ' writes -1 again unless the user picks something.
            If Not Me._fromField1 = -1 Then
                uc.cbmpField1.SelectedValue = Me._fromField1
            Else
                uc.cbmpField1.SelectedIndex = -1

            End If

            ds2 = fields.Dataset.Copy
            uc.cbmpField2.ValueMember = "Number"
            uc.cbmpField2.DisplayMember = "Name"
            uc.cbmpField2.DataSource = ds2.Tables(0)
            If Not Me._fromField2 = -1 Then
                uc.cbmpField2.SelectedValue = Me._fromField2
            Else
                uc.cbmpField2.SelectedIndex = -1

            End If

            ds3 = fields.Dataset.Copy
            uc.cbmpField3.ValueMember = "Number"
            uc.cbmpField3.DisplayMember = "Name"
            uc.cbmpField3.DataSource = ds3.Tables(0)
            If Not Me._fromField3 = -1 Then
                uc.cbmpField3.SelectedValue = Me._fromField3
            Else
                uc.cbmpField3.SelectedIndex = -1

            End If

            ' Shows the current project's name so the user can tell the source side from the
            ' lookup side.
            uc.tb_thisProj.Text = Context.Project.Name.ToString
            Return uc
        End Function
        ''' <summary>
        ''' Applies each usable pair as a filter on the lookup project's files, fetches at most one
        ''' record, and returns its VarInput field as a string. Returns "NOTFOUND" when no pair
        ''' produced a filter, and "" when filters were set but no record matched.
        ''' </summary>
        Public Overrides Function Evaluate(ByVal argument As Object) As Object

            ValidateContext(ShortDescription)

            ' A missing dictionary or file stops evaluation with a message built from the term's
            ' resource strings. The file check matters because each pair reads its source value
            ' from Context.File.
            If Context.Dictionary Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String77 + "-" + My.Resources.Routing_Rules_String35 + ": " + My.Resources.Routing_Rules_String16)
            End If

            If Context.File Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String77 + "-" + My.Resources.Routing_Rules_String35 + ": " + My.Resources.Routing_Rules_String15)
            End If


            ' The lookup project is fetched fresh by ID. DirectCast fails if the business layer
            ' returns something other than a Project.
            Dim proj As Project = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)

            ' Fields must be filled before FindField can report each target field's type, which
            ' decides how the filter value is applied.
            proj.Fields.Fill()
            ' Stays True only while no pair has added a filter criterion. Any pair that sets a
            ' filter turns it False.
            Dim valueFound As Boolean = True
            ' A pair is used only when its from-field is neither unset (-1) nor the blank entry
            ' (0). Both tests are always evaluated here because the operator is And rather than
            ' AndAlso.
            If Not _fromField1 = -1 And _fromField1 <> 0 Then
                Dim mpValue As String = Context.File.Field(_fromField1)
                ' A blank or whitespace source value adds no criterion, so that pair does not
                ' constrain the search.
                If Not String.IsNullOrWhiteSpace(mpValue) Then
                    Dim TempField As Field = proj.Fields.FindField(_toField1)

                    ' Number, date and auto-counter targets get the same value as both the lower
                    ' (Field) and upper (FieldTo) limit, which is an exact range match. Any other
                    ' type, or a target field that cannot be found, takes the else branch.
                    If TempField IsNot Nothing AndAlso (TempField.Type = FBEnumerations.FieldType.Number Or
                      TempField.Type = FBEnumerations.FieldType.DateField Or
                      TempField.Type = FBEnumerations.FieldType.AutoCounter) Then
                        proj.Files.Filter.Field(_toField1) = mpValue
                        proj.Files.Filter.FieldTo(_toField1) = mpValue
                    Else
                        ' Non-range fields get the value with "~" appended and no FieldTo. For
                        ' example, source "ABC" against a text target 12 sets Filter.Field(12) =
                        ' "ABC~".
                        Dim val2 = mpValue & "~"
                        proj.Files.Filter.Field(_toField1) = val2
                    End If
                    valueFound = False
                End If
            End If
            ' The same rules as the first pair apply. Criteria from all active pairs go onto the
            ' same filter, so every active pair must match.
            If Not _fromField2 = -1 And _fromField2 <> 0 Then
                Dim mpValue As String = Context.File.Field(_fromField2)
                If Not String.IsNullOrWhiteSpace(mpValue) Then
                    Dim TempField As Field = proj.Fields.FindField(_toField2)

                    If TempField IsNot Nothing AndAlso (TempField.Type = FBEnumerations.FieldType.Number Or
                      TempField.Type = FBEnumerations.FieldType.DateField Or
                      TempField.Type = FBEnumerations.FieldType.AutoCounter) Then
                        proj.Files.Filter.Field(_toField2) = mpValue
                        proj.Files.Filter.FieldTo(_toField2) = mpValue
                    Else
                        Dim val2 = mpValue & "~"
                        proj.Files.Filter.Field(_toField2) = val2
                    End If
                    valueFound = False
                End If
            End If
            ' The third pair follows the same rules as the first two.
            If Not _fromField3 = -1 And _fromField3 <> 0 Then
                Dim mpValue As String = Context.File.Field(_fromField3)
                If Not String.IsNullOrWhiteSpace(mpValue) Then
                    Dim TempField As Field = proj.Fields.FindField(_toField3)
                    If TempField IsNot Nothing AndAlso (TempField.Type = FBEnumerations.FieldType.Number Or
                        TempField.Type = FBEnumerations.FieldType.DateField Or
                        TempField.Type = FBEnumerations.FieldType.AutoCounter) Then
                        proj.Files.Filter.Field(_toField3) = mpValue
                        proj.Files.Filter.FieldTo(_toField3) = mpValue
                    Else
                        Dim val2 = mpValue & "~"
                        proj.Files.Filter.Field(_toField3) = val2
                    End If
                    valueFound = False
                End If
            End If
            ' Reached with valueFound still True when no pair contributed a filter; the sentinel
            ' string is returned instead of searching the whole project.
            If valueFound Then
                Return "NOTFOUND"
            End If
            ' The fetch is limited to one record starting at position 1. Only the first match is
            ' ever read, so any further matches are ignored.
            proj.Files.Filter.RangeBegin = 1
            proj.Files.Filter.RangeLength = 1
            proj.Files.Fill()

            Dim val = ""

            ' With no match, val stays "". Otherwise VarInput (0 if never chosen) picks the field
            ' to read.
            If proj.Files.Count >= 1 Then
                val = proj.Files(0).Field(Me.VarInput)
            End If


            Return val

        End Function

        Public Overrides ReadOnly Property Image16x16 As Bitmap
            Get
                Return My.Resources.ARR_ProjectLookup
            End Get
        End Property
        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return String.Format("Use this option to lookup and return a value from another JalneVan project.{0}" +
                                 "Select a Lookup Project, then select the fields that need to match find the lookup value.{0}" +
                                 "Then select the field that will contain the value that will be returned and used for evaluation.", Environment.NewLine)
            End Get
        End Property
        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return My.Resources.Routing_Rules_String35
            End Get
        End Property
        ''' <summary>
        ''' Names the lookup project when a context exists and a positive project ID is stored. If
        ''' fetching the project throws, the text asks for the term to be reset rather than letting
        ''' the exception escape.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Me.Context IsNot Nothing And _toProjId > 0 Then
                Dim proj As Project
                Try
                    proj = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
                Catch ex As Exception
                    Return String.Format("{0}: Needs to be reset", ShortDescription)
                End Try
                proj.Fields.Filter.Sort = "Number"

                Return String.Format("{0}: Lookup from Project '{1}'", ShortDescription, proj.Name)
            End If
            Return ShortDescription
        End Function
        ''' <summary>
        ''' Starts every name empty and every project or field number at -1, the unset marker used
        ''' by ConfigScreen, ConfigSave, Evaluate and ExportRequest. _varInput is not set here and
        ''' keeps its default of 0.
        ''' </summary>
        Public Sub New()
            _toProjName = ""
            _toField1Name = ""
            _toField2Name = ""
            _toField3Name = ""
            _fromField1Name = ""
            _fromField2Name = ""
            _fromField3Name = ""
            _varInputName = ""

            _toProjId = -1
            _fromField1 = -1
            _fromField2 = -1
            _fromField3 = -1
            _toField1 = -1
            _toField2 = -1
            _toField3 = -1

        End Sub
        ''' <summary>
        ''' Reports the kind of value Evaluate returns, based on the lookup project's VarInput
        ''' field. Number and AutoCounter map to Numeric, DateField maps to Date, and any other
        ''' type, or a field that cannot be found, maps to String. It reads Context and the project
        ''' without the ValidateContext call the other members make.
        ''' </summary>
        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Dim proj As Project = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
            proj.Fields.Fill()
            Dim varField = proj.Fields.FindField(VarInput)

            If varField IsNot Nothing Then
                Select Case varField.Type
                    Case FBEnumerations.FieldType.Number, FBEnumerations.FieldType.AutoCounter
                        Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    Case FBEnumerations.FieldType.DateField
                        Return FBEnumerations.RoutingRuleTermEvaluationType.Date
                    Case Else
                        Return FBEnumerations.RoutingRuleTermEvaluationType.String
                End Select
            Else
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            End If
        End Function
        ''' <summary>
        ''' The name properties carry the export form of the field and project numbers;
        ''' ExportRequest fills them and ImportRequest reads them.
        ''' </summary>
        Public Property ProjName As String
            Get
                Return _toProjName
            End Get
            Set(ByVal value As String)
                _toProjName = value
            End Set
        End Property
        ''' <summary>
        ''' Field1Name reads and writes _toField1Name, the lookup-side name of the first pair.
        ''' </summary>
        Public Property Field1Name As String
            Get
                Return _toField1Name
            End Get
            Set(ByVal value As String)
                _toField1Name = value
            End Set
        End Property
        Public Property ToField2Name As String
            Get
                Return _toField2Name
            End Get
            Set(ByVal value As String)
                _toField2Name = value
            End Set
        End Property
        Public Property ToField3Name As String
            Get
                Return _toField3Name
            End Get
            Set(ByVal value As String)
                _toField3Name = value
            End Set
        End Property
        Public Property FromField1Name As String
            Get
                Return _fromField1Name
            End Get
            Set(ByVal value As String)
                _fromField1Name = value
            End Set
        End Property
        Public Property FromField2Name As String
            Get
                Return _fromField2Name
            End Get
            Set(ByVal value As String)
                _fromField2Name = value
            End Set
        End Property
        Public Property FromField3name As String
            Get
                Return _fromField3Name
            End Get
            Set(ByVal value As String)
                _fromField3Name = value
            End Set
        End Property
        Public Property VarInputName As String
            Get
                Return _varInputName
            End Get
            Set(ByVal value As String)
                _varInputName = value
            End Set
        End Property
        ''' <summary>
        ''' Uppercase field names and the lookup project's name, written by ExportRequest and turned
        ''' back into numbers by ImportRequest. Empty means "nothing to resolve".
        ''' </summary>
        Private _toProjName As String
        Private _toField1Name As String
        Private _toField2Name As String
        Private _toField3Name As String
        Private _fromField1Name As String
        Private _fromField2Name As String
        Private _fromField3Name As String
        Private _varInputName As String


        ''' <summary>
        ''' Converts each stored number that is not -1 into a name: from-fields are looked up in the
        ''' current project and to-fields and VarInput in the lookup project. A number with no
        ''' matching field leaves that name as it was, empty by default.
        ''' </summary>
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            Dim foundField As Field

            ' From-fields belong to Context.Project, so they are resolved without loading the
            ' lookup project. A from-field of 0 is still looked up, and the blank entry has no
            ' real field behind it.
            If Not _fromField1 = -1 Then
                foundField = Context.Project.Fields.FindField(_fromField1)
                If Not foundField Is Nothing Then
                    _fromField1Name = foundField.Name.ToUpper
                    foundField = Nothing
                End If
            End If
            If Not _fromField2 = -1 Then
                foundField = Context.Project.Fields.FindField(_fromField2)
                If Not foundField Is Nothing Then
                    _fromField2Name = foundField.Name.ToUpper
                    foundField = Nothing
                End If
            End If
            If Not _fromField3 = -1 Then
                foundField = Context.Project.Fields.FindField(_fromField3)
                If Not foundField Is Nothing Then
                    _fromField3Name = foundField.Name.ToUpper
                    foundField = Nothing
                End If
            End If

            ' Lookup-side names are exported only when a project is stored. Its fields must be
            ' filled before FindField can resolve the to-fields and VarInput.
            If Not _toProjId = -1 Then
                Dim lookupProject As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId)
                lookupProject.Fields.Fill()
                _toProjName = lookupProject.Name
                If Not _toField1 = -1 Then
                    foundField = lookupProject.Fields.FindField(_toField1)
                    If Not foundField Is Nothing Then
                        _toField1Name = foundField.Name.ToUpper
                        foundField = Nothing
                    End If
                End If
                If Not _toField2 = -1 Then
                    foundField = lookupProject.Fields.FindField(_toField2)
                    If Not foundField Is Nothing Then
                        _toField2Name = foundField.Name.ToUpper
                        foundField = Nothing
                    End If
                End If
                If Not _toField3 = -1 Then
                    foundField = lookupProject.Fields.FindField(_toField3)
                    If Not foundField Is Nothing Then
                        _toField3Name = foundField.Name.ToUpper
                        foundField = Nothing
                    End If
                End If
                ' _varInput defaults to 0 rather than -1, so this test passes even when no return
                ' field was chosen, and FindField(0) is tried.
                If Not _varInput = -1 Then
                    foundField = lookupProject.Fields.FindField(_varInput)
                    If Not foundField Is Nothing Then
                        _varInputName = foundField.Name.ToUpper
                    End If
                End If

            End If
            foundField = Nothing

        End Sub
        ''' <summary>
        ''' Rebuilds field and project numbers from the exported names. From-fields are matched in
        ''' the current project and the lookup project by its name. Every name that cannot be
        ''' matched adds an ImportErrorLineItem tagged with di_Guid, which ImportResolveRequest
        ''' later uses to apply the user's choice.
        ''' </summary>
        Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            Dim foundField As Field

            ' An empty name means the slot was unset at export and is skipped. The numeric value
            ' then stays whatever it already was.
            If _fromField1Name <> "" Then
                foundField = Context.Project.Fields.FindField(_fromField1Name)
                If Not foundField Is Nothing Then
                    _fromField1 = foundField.Number
                    foundField = Nothing
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _fromField1Name),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_MpField,
                                                                    di_Guid, _fromField1Name, Context.Business.LoggedInUser.Admin))
                End If
            End If
            If _fromField2Name <> "" Then
                foundField = Context.Project.Fields.FindField(_fromField2Name)
                If Not foundField Is Nothing Then
                    _fromField2 = foundField.Number
                    foundField = Nothing
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _fromField2Name),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_MpField,
                                                                    di_Guid, _fromField2Name, Context.Business.LoggedInUser.Admin))
                End If
            End If
            If _fromField3Name <> "" Then
                foundField = Context.Project.Fields.FindField(_fromField3Name)
                If Not foundField Is Nothing Then
                    _fromField3 = foundField.Number
                    foundField = Nothing
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _fromField3Name),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_MpField,
                                                                    di_Guid, _fromField3Name, Context.Business.LoggedInUser.Admin))
                End If
            End If
            ' The lookup project is found with a name filter and the first result is taken. When
            ' two projects share a name, the collection's order decides which one is used.
            If Not _toProjName = "" Then

                Dim projectCol = New ProjectCollection
                projectCol.Filter.Name = _toProjName
                Context.Business.GetCollection(projectCol)
                ' To-fields and VarInput can only be resolved once the project is found. If it is
                ' not, a single ProjectID error is added and those lookup-side names stay
                ' unresolved.
                If projectCol.Count > 0 Then
                    Dim lookupProject As Project = projectCol.Item(0)
                    _toProjId = lookupProject.ProjectID
                    lookupProject.Fields.Fill()

                    ' Unmatched lookup-side names report the lookup project's ID and the paired
                    ' from-field name alongside the missing name.
                    If Not _toField1Name = "" Then
                        foundField = lookupProject.Fields.FindField(_toField1Name)
                        If Not foundField Is Nothing Then
                            _toField1 = foundField.Number
                            foundField = Nothing
                        Else
                            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _toField1Name),
                                                                            DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField,
                                                                            di_Guid, _toField1Name, lookupProject.ProjectID, _fromField1Name, Context.Business.LoggedInUser.Admin))
                        End If
                    End If

                    If Not _toField2Name = "" Then
                        foundField = lookupProject.Fields.FindField(_toField2Name)
                        If Not foundField Is Nothing Then
                            _toField2 = foundField.Number
                            foundField = Nothing
                        Else
                            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _toField2Name),
                                                                            DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField,
                                                                            di_Guid, _toField2Name, lookupProject.ProjectID, _fromField2Name, Context.Business.LoggedInUser.Admin))
                        End If
                    End If

                    If Not _toField3Name = "" Then
                        foundField = lookupProject.Fields.FindField(_toField3Name)
                        If Not foundField Is Nothing Then
                            _toField3 = foundField.Number
                            foundField = Nothing
                        Else
                            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _toField3Name),
                                                                            DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField,
                                                                            di_Guid, _toField3Name, lookupProject.ProjectID, _fromField3Name, Context.Business.LoggedInUser.Admin))
                        End If
                    End If

                    ' The return-field error carries no paired from-field name, because VarInput
                    ' has no partner in the current project.
                    If Not _varInputName = "" Then
                        foundField = lookupProject.Fields.FindField(_varInputName)
                        If Not foundField Is Nothing Then
                            _varInput = foundField.Number
                            foundField = Nothing
                        Else
                            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", _varInputName),
                                                                            DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField,
                                                                            di_Guid, _varInputName, lookupProject.ProjectID, Context.Business.LoggedInUser.Admin))
                        End If
                    End If

                Else
                    ' Only the project is reported here. The lookup-side field names are not
                    ' checked without a project.
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Project ""{0}""", _toProjName),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectID,
                                                                    di_Guid, _toProjName, Context.Business.LoggedInUser.Admin))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Applies one resolved import error to every slot whose type and name the line item
        ''' accepts through IsMeCheck. Resolved field slots take the chosen number and have their
        ''' name cleared, so a later ImportRequest skips them.
        ''' </summary>
        Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            ' A resolved project takes the chosen ID. A nonzero ID also refreshes _toProjName from
            ' the project, while an ID of 0 keeps the old name.
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectID, _toProjName) Then
                _toProjId = lineItem.ResolvedID
                If lineItem.ResolvedID <> 0 Then
                    Dim lookupProject As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId)
                    _toProjName = lookupProject.Name
                End If
            End If
            ' Lookup-side slots are matched by the OtherField error type plus their stored names,
            ' and VarInput is checked first.
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField, _varInputName) Then
                _varInput = lineItem.ResolvedID
                _varInputName = ""
            End If
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField, _toField1Name) Then
                _toField1 = lineItem.ResolvedID
                _toField1Name = ""
            End If
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField, _toField2Name) Then
                _toField2 = lineItem.ResolvedID
                _toField2Name = ""
            End If
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_OtherField, _toField3Name) Then
                _toField3 = lineItem.ResolvedID
                _toField3Name = ""
            End If
            ' Current-project slots use the MpField error type, so a name can only resolve the
            ' side it was reported for.
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_MpField, _fromField1Name) Then
                _fromField1 = lineItem.ResolvedID
                _fromField1Name = ""
            End If
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_MpField, _fromField2Name) Then
                _fromField2 = lineItem.ResolvedID
                _fromField2Name = ""
            End If
            If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ProjectLookUps_MpField, _fromField3Name) Then
                _fromField3 = lineItem.ResolvedID
                _fromField3Name = ""
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Tests whether the argument lies between LowerBound and UpperBound. The inequality settings
    ''' choose strict (0, "&lt;") or inclusive (1, "&lt;=") on each side, matching the combo indexes
    ''' of the editor.
    ''' </summary>
    Public Class RangeTerm
        Inherits Term
        ''' <summary>
        ''' Bounds are kept as text and parsed on every evaluation, so one term can compare numbers,
        ''' dates or strings.
        ''' </summary>
        Private m_LowerBound As String = ""
        Private m_UpperBound As String = ""
        ''' <summary>
        ''' 0 means strict and 1 means inclusive. Any other value, such as -1 from an unselected
        ''' combo, leaves that side unmet, so Evaluate returns False.
        ''' </summary>
        Private m_LowerBoundInequality As Integer = 0
        Private m_UpperBoundInequality As Integer = 0

        Public Property LowerBound As String
            Get
                Return m_LowerBound
            End Get
            Set(value As String)
                m_LowerBound = value
            End Set
        End Property
        Public Property UpperBound As String
            Get
                Return m_UpperBound
            End Get
            Set(value As String)
                m_UpperBound = value
            End Set
        End Property
        Public Property LowerBoundInequality As Integer
            Get
                Return m_LowerBoundInequality
            End Get
            Set(value As Integer)
                m_LowerBoundInequality = value
            End Set
        End Property
        Public Property UpperBoundInequality As Integer
            Get
                Return m_UpperBoundInequality
            End Get
            Set(value As Integer)
                m_UpperBoundInequality = value
            End Set
        End Property

        ''' <summary>
        ''' Copies the bounds and the combo indexes straight across. An unselected combo saves -1.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
            ValidateContext(ShortDescription)
            Dim WorkingUC As RangeTermUC = UC
            m_LowerBound = WorkingUC.txtLowerBound.Text
            m_UpperBound = WorkingUC.txtUpperBound.Text
            ' The index is stored as the inequality code, so the combo's first item must be the
            ' strict form and the second the inclusive form.
            m_LowerBoundInequality = WorkingUC.cboLowerBoundInEquality.SelectedIndex
            m_UpperBoundInequality = WorkingUC.cboUpperBoundInEquality.SelectedIndex
            Return True
        End Function
        ''' <summary>
        ''' Restoring SelectedIndex from the stored codes assumes the combos hold at least two items
        ''' and the codes are -1, 0 or 1.
        ''' </summary>
        Public Overrides Function ConfigScreen() As UserControl
            ValidateContext(ShortDescription)
            Dim UC As New RangeTermUC
            UC.txtLowerBound.Text = m_LowerBound
            UC.txtUpperBound.Text = m_UpperBound
            UC.cboLowerBoundInEquality.SelectedIndex = m_LowerBoundInequality
            UC.cboUpperBoundInEquality.SelectedIndex = m_UpperBoundInequality
            Return UC
        End Function
        ''' <summary>
        ''' Picks the comparison from the argument's runtime type. Numeric types compare as Decimal
        ''' and dates compare as Date; everything else compares as strings. Returns a boxed Boolean,
        ''' and a value that cannot be parsed gives False rather than an error.
        ''' </summary>
        Public Overrides Function Evaluate(ByVal argument As Object) As Object
            ValidateContext(ShortDescription)
            Dim LowerBoundNumeric As Decimal
            Dim UpperBoundNumeric As Decimal
            Dim MeasuredValue As Decimal

            Dim Success As Boolean

            ' Only these five numeric types take the numeric branch. A numeric string such as "15"
            ' falls through to the string comparison.
            If TypeOf argument Is Integer Or TypeOf argument Is Long Or TypeOf argument Is Decimal Or TypeOf argument Is Single Or TypeOf argument Is Double Then 'Numeric Comparision
                ' The argument goes to text and back to Decimal. A Double outside Decimal's range
                ' fails to parse and makes the term False.
                Success = Decimal.TryParse(argument, MeasuredValue) 'Insure argument can be compared
                If Success = False Then Return False
                Success = Decimal.TryParse(m_LowerBound, LowerBoundNumeric) 'Insure Lower bound can be compared
                If Success = False Then Return False
                Success = Decimal.TryParse(m_UpperBound, UpperBoundNumeric) 'Insure Upper bound can be compared
                If Success = False Then Return False

                Dim LowerBoundMet As Boolean
                Dim UpperBoundMet As Boolean
                ' Example: lower "10" with code 0 and upper "20" with code 1. An argument of 20
                ' gives 10 < 20 and 20 <= 20, so True; an argument of 10 fails 10 < 10, so False.
                Select Case m_LowerBoundInequality
                    Case 0
                        LowerBoundMet = Decimal.Compare(LowerBoundNumeric, MeasuredValue) < 0
                    Case 1
                        LowerBoundMet = Decimal.Compare(LowerBoundNumeric, MeasuredValue) <= 0
                End Select
                Select Case m_UpperBoundInequality
                    Case 0
                        UpperBoundMet = Decimal.Compare(MeasuredValue, UpperBoundNumeric) < 0
                    Case 1
                        UpperBoundMet = Decimal.Compare(MeasuredValue, UpperBoundNumeric) <= 0
                End Select
                ' And on two Booleans gives their logical AND; both sides must hold.
                Return LowerBoundMet And UpperBoundMet

            ElseIf TypeOf argument Is Date Or TypeOf argument Is DateTime Then 'Date/Time comparision
                Dim LowerBoundDate As Date
                Dim UpperBoundDate As Date
                Dim ArgumentDate As Date

                ' The date is turned into text and parsed back, and the bounds are parsed the same
                ' way, so all three depend on the current culture's date format.
                Success = Date.TryParse(argument, ArgumentDate) 'Insure argument can be compared
                If Success = False Then Return False
                Success = Date.TryParse(m_LowerBound, LowerBoundDate) 'Insure Lower bound can be compared
                If Success = False Then Return False
                Success = Date.TryParse(m_UpperBound, UpperBoundDate) 'Insure Upper bound can be compared
                If Success = False Then Return False

                Dim LowerBoundMet As Boolean
                Dim UpperBoundMet As Boolean

                ' The same strict and inclusive rules apply as in the numeric branch, using
                ' Date.Compare.
                Select Case m_LowerBoundInequality
                    Case 0
                        LowerBoundMet = Date.Compare(LowerBoundDate, ArgumentDate) < 0
                    Case 1
                        LowerBoundMet = Date.Compare(LowerBoundDate, ArgumentDate) <= 0
                End Select
                Select Case m_UpperBoundInequality
                    Case 0
                        UpperBoundMet = Date.Compare(ArgumentDate, UpperBoundDate) < 0
                    Case 1
                        UpperBoundMet = Date.Compare(ArgumentDate, UpperBoundDate) <= 0
                End Select
                Return LowerBoundMet And UpperBoundMet
            Else 'String comparision
                Dim LowerBoundMet As Boolean
                Dim UpperBoundMet As Boolean
                Select Case m_LowerBoundInequality
                    Case 0
                        LowerBoundMet = (m_LowerBound < argument.ToString)
                    Case 1
                        LowerBoundMet = (m_LowerBound <= argument.ToString)
                End Select
                Select Case m_UpperBoundInequality
                    Case 0
                        UpperBoundMet = (argument.ToString < m_UpperBound)
                    Case 1
                        UpperBoundMet = (argument.ToString <= m_UpperBound)
                End Select
                Return LowerBoundMet And UpperBoundMet
            End If

        End Function
        Public Overrides ReadOnly Property Image16x16 As Bitmap
            Get
                Return My.Resources.ARR_Range
            End Get
        End Property
        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "Value returned is Yes/No.  The result evaluates if the passed-in Value falls in the defined range."
            End Get
        End Property
        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return "Range"
            End Get
        End Property
        ''' <summary>
        ''' The placeholders run {0}{1}, then "Value", then {3}{2}, so the text reads as a chain.
        ''' For example, codes 0 and 1 with bounds 1 and 9 give "Range: '1' &lt; Value &lt;= '9'".
        ''' Any code other than 0 is shown as "&lt;=".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("Range: '{0}' {1} Value {3} '{2}'", m_LowerBound, IIf(m_LowerBoundInequality = 0, "<", "<="), m_UpperBound, IIf(m_UpperBoundInequality = 0, "<", "<="))
        End Function
        ''' <summary>
        ''' Both bounds must be non-empty. It does not check that they parse, and it never sets
        ''' message.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return m_LowerBound <> "" And m_UpperBound <> ""
        End Function
        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
        End Function
    End Class

    ''' <summary>
    ''' Returns user-defined text with the business layer's $$ replacements applied against the
    ''' current context.
    ''' </summary>
    Public Class ReplaceableTextTerm
        Inherits Term

        Public Property PreReplacedText As String
            Get
                Return m_PreReplacedText
            End Get
            Set(value As String)
                m_PreReplacedText = value
            End Set
        End Property
        Private m_PreReplacedText As String

        ''' <summary>
        ''' A control of another type is ignored but still reported as saved, so the stored text
        ''' stays unchanged.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
            If TypeOf UC Is ReplaceableTextTermUC Then
                Dim readItem As ReplaceableTextTermUC = UC
                PreReplacedText = readItem.txtText.Text
            End If
            Return True
        End Function
        Public Overrides Function ConfigScreen() As UserControl
            Dim UC As New ReplaceableTextTermUC
            If Not PreReplacedText Is Nothing Then
                ' Normalises line endings for the text box. Turning CRLF into LF first and then
                ' every LF into CRLF gives single CRLFs: "a\r\nb\nc" becomes "a\nb\nc" and then
                ' "a\r\nb\r\nc", so existing CRLFs are not doubled.
                UC.txtText.Text = PreReplacedText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            End If
            Return UC
        End Function
        ''' <summary>
        ''' Passes the text with the project, file, document, route, route step, routed item and
        ''' logged-in user from Context. Unlike the other terms, it does not call ValidateContext
        ''' first.
        ''' </summary>
        Public Overrides Function Evaluate(ByVal Argument As Object) As Object
            Return Context.Business.StandardStringReplacements(Me.PreReplacedText, Context.Project, Context.File, Context.Document, Context.Route, Context.RouteStep, Context.RoutedItem, Context.Business.LoggedInUser)
        End Function
        Public Overrides ReadOnly Property Image16x16 As Bitmap
            Get
                Return My.Resources.ARR_AlwaysTrue
            End Get
        End Property
        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "Value returned is a user-defined block of text with replacements made for JalneVan Object $$-style values."
            End Get
        End Property
        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return "Replaceable Text"
            End Get
        End Property
        ''' <summary>
        ''' Null or empty text fails with a prompt. Whitespace-only text passes.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            If String.IsNullOrEmpty(Me.PreReplacedText) Then
                message = "Please enter a value"
                Return False
            End If
            Return True
        End Function
        ''' <summary>
        ''' Texts shorter than 15 characters are shown whole. Longer ones show their first 12
        ''' characters and " ...", so a 14-character text appears in full but a 15-character one is
        ''' cut to 12.
        ''' </summary>
        Public Overrides Function ToString() As String
            If String.IsNullOrEmpty(Me.PreReplacedText) Then
                Return "Replaceable Text: Unset"
            Else
                If Me.PreReplacedText.Length < 15 Then
                    Return String.Format("Replaceable Text '{0}'", Me.PreReplacedText)
                Else
                    Return String.Format("Replaceable Text '{0} ...'", Me.PreReplacedText.Substring(0, 12))
                End If
            End If
        End Function

        ''' <summary>
        ''' The result is always text, whatever replacements produce.
        ''' </summary>
        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return FBEnumerations.RoutingRuleTermEvaluationType.String
        End Function
    End Class

End Namespace
