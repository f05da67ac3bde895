' Defines two routing-rule terms that derive from Term, and both call ValidateContext before they
' read Context. The project lookup term returns a value from another project. Its config screen
' fills combos from the project list and the current project's fields, and ConfigSave writes the
' chosen numbers back, using -1 for unused slots. Evaluate turns up to three current-file values
' into a filter on the lookup project's files and returns one field of the first match. For export
' and import, ExportRequest turns ids into names, ImportRequest turns names back into ids and logs
' misses, and ImportResolveRequest applies ids chosen for those misses. The set-variable term
' writes its argument under a name into the context dictionary or into the extended properties of
' a context object chosen by index.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Core.Models
Imports DiagramDesigner.Resources
Imports ErrorLevel = DiagramDesigner.Resources.ImportErrorLevel
Imports Core.Models.Enums
Imports System.Linq
Imports JalneVan.Validations
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports Core.DAL

Namespace Conditions

#Region "ARR Project Lookup"

    ''' <summary>
    ''' Holds the id of the project to search, three pairs that link a current-project field number
    ''' to a lookup-project field number, and the lookup-project field whose value is returned. The
    ''' constructor marks each id and pair as unset with -1.
    ''' </summary>
    Public Class OEM_ProjectLookupTerm
        Inherits Term
        Implements IARR_ExportImport

        ''' <summary>
        ''' Id of the project searched by Evaluate. ConfigScreen reads -1 as never configured and
        ''' clears every selection.
        ''' </summary>
        Private _toProjId As Long
        ''' <summary>
        ''' In each pair, the from number is a field of the current project whose value is matched
        ''' against the to number, a field of the lookup project. Both hold -1 when the slot is
        ''' unused.
        ''' </summary>
        Private _toField1 As Integer
        Private _fromField1 As Integer
        Private _toField2 As Integer
        Private _fromField2 As Integer
        Private _toField3 As Integer
        Private _fromField3 As Integer
        ''' <summary>
        ''' Number of the lookup-project field whose value Evaluate returns. The constructor does
        ''' not set it, so a new term starts with 0.
        ''' </summary>
        Private _varInput As Integer

        Public Property ToProjID() As Long
            Get
                Return _toProjId
            End Get
            Set
                _toProjId = Value
            End Set
        End Property

        Public Property ToField1() As Integer
            Get
                Return _toField1
            End Get
            Set
                _toField1 = Value
            End Set
        End Property

        Public Property FromField1() As Integer
            Get
                Return _fromField1
            End Get
            Set
                _fromField1 = Value
            End Set
        End Property

        Public Property ToField2() As Integer
            Get
                Return _toField2
            End Get
            Set
                _toField2 = Value
            End Set
        End Property

        Public Property FromField2() As Integer
            Get
                Return _fromField2
            End Get
            Set
                _fromField2 = Value
            End Set
        End Property

        Public Property ToField3() As Integer
            Get
                Return _toField3
            End Get
            Set
                _toField3 = Value
            End Set
        End Property

        Public Property FromField3() As Integer
            Get
                Return _fromField3
            End Get
            Set
                _fromField3 = Value
            End Set
        End Property

        Public Property VarInput() As Integer
            Get
                Return _varInput
            End Get
            Set
                _varInput = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True whatever the settings are, so a term with no lookup project still passes
        ''' validation here.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' A slot counts as used only when its from-field combo has a selection and its to-field
        ''' combo a field other than the blank entry (0). Clearing either clears both.
        ''' </summary>
        Public Overrides Function ConfigSave(uc As UserControl) As Boolean
            'Perform base validation
            ValidateContext(ShortDescription)

            '---Perform necessary business logic before saving values in the User Control
            Dim ucControl As OEM_ProjectLookupTermUC = DirectCast(uc, OEM_ProjectLookupTermUC)

            ' With no project selected, SelectedValue is Nothing, and CLng turns that into 0
            ' rather than -1.
            _toProjId = CLng(ucControl.cbSelectProject.SelectedValue)

            'field 1
            If ucControl.cbmpField1.SelectedIndex = -1 OrElse CInt(ucControl.cbotherField1.SelectedValue) = 0 Then
                _fromField1 = -1
                _toField1 = -1
            Else
                _fromField1 = CInt(ucControl.cbmpField1.SelectedValue)
                _toField1 = CInt(ucControl.cbotherField1.SelectedValue)
            End If

            'field 2
            If ucControl.cbmpField2.SelectedIndex = -1 OrElse CInt(ucControl.cbotherField2.SelectedValue) = 0 Then
                _fromField2 = -1
                _toField2 = -1
            Else
                _fromField2 = CInt(ucControl.cbmpField2.SelectedValue)
                _toField2 = CInt(ucControl.cbotherField2.SelectedValue)
            End If

            'field 3
            If ucControl.cbmpField3.SelectedIndex = -1 OrElse CInt(ucControl.cbotherField3.SelectedValue) = 0 Then
                _fromField3 = -1
                _toField3 = -1
            Else
                _fromField3 = CInt(ucControl.cbmpField3.SelectedValue)
                _toField3 = CInt(ucControl.cbotherField3.SelectedValue)
            End If

            ' CInt turns a missing selection into 0, the same number the blank entry would give.
            _varInput = CInt(ucControl.cbVarInput.SelectedValue)

            Return True
        End Function

        ''' <summary>
        ''' Builds the config control. The project combo gets its data source before its value is
        ''' set, because SelectedValue can only pick from a bound list.
        ''' </summary>
        Public Overrides Function ConfigScreen() As UserControl
            'Perform base validation
            ValidateContext(ShortDescription)

            '---Perform necessary business logic for initializing the User Control screen
            Dim returnValue As OEM_ProjectLookupTermUC = New OEM_ProjectLookupTermUC With {.Context = Context}

            returnValue.Label4.Text = $"{LongDescription}"

            ' The blank Field numbered 0 goes in first, so every from combo offers an empty
            ' choice. ConfigSave reads value 0 as an unused slot.
            Dim projsDS As DataSet = Context.Business.Projects.Dataset
            Dim fields As New FieldCollection
            Dim noneField As New Field
            noneField.Name = ""
            noneField.Number = 0
            fields.Add(noneField)

            ' Each current-project field is cloned into the list after the blank entry, so the
            ' combos show the blank entry followed by the project's fields.
            For Each projField As Field In Context.Project.Fields
                Dim f As Field = DirectCast(projField.Clone(), Field)
                fields.Add(f)
            Next

            With returnValue
                'Set "Project#" combo box
                .cbSelectProject.ValueMember = "ProjectID"
                .cbSelectProject.DisplayMember = "Name"
                .cbSelectProject.DataSource = projsDS.Tables(0)

                ' An id of -1 leaves every combo empty. Any other id restores the project, the
                ' three to fields and the returned field by value.
                If _toProjId = -1 Then
                    .cbSelectProject.SelectedIndex = -1
                    .cbotherField1.SelectedIndex = -1
                    .cbotherField2.SelectedIndex = -1
                    .cbotherField3.SelectedIndex = -1
                    .cbVarInput.SelectedIndex = -1
                Else
                    .cbSelectProject.SelectedValue = _toProjId
                    .cbotherField1.SelectedValue = _toField1
                    .cbotherField2.SelectedValue = _toField2
                    .cbotherField3.SelectedValue = _toField3
                    .cbVarInput.SelectedValue = _varInput
                End If

                'Set route step "From Field"
                Dim fieldsDs As DataSet

                ' Each from combo gets its own copy of the dataset. Combos bound to one shared
                ' DataTable share its current position, so choosing in one combo would move the
                ' others.
                fieldsDs = fields.Dataset.Copy
                .cbmpField1.ValueMember = "Number"
                .cbmpField1.DisplayMember = "Name"
                .cbmpField1.DataSource = fieldsDs.Tables(0)

                ' A stored -1 leaves the combo with no selection. Any other number is selected by
                ' its value.
                If _fromField1 <> -1 Then
                    .cbmpField1.SelectedValue = _fromField1
                Else
                    .cbmpField1.SelectedIndex = -1
                End If
                fieldsDs = Nothing


                fieldsDs = fields.Dataset.Copy
                .cbmpField2.ValueMember = "Number"
                .cbmpField2.DisplayMember = "Name"
                .cbmpField2.DataSource = fieldsDs.Tables(0)

                If _fromField2 <> -1 Then
                    .cbmpField2.SelectedValue = _fromField2
                Else
                    .cbmpField2.SelectedIndex = -1
                End If
                fieldsDs = Nothing


                fieldsDs = fields.Dataset.Copy
                .cbmpField3.ValueMember = "Number"
                .cbmpField3.DisplayMember = "Name"
                .cbmpField3.DataSource = fieldsDs.Tables(0)

                If _fromField3 <> -1 Then
                    .cbmpField3.SelectedValue = _fromField3
                Else
                    .cbmpField3.SelectedIndex = -1
                End If
                fieldsDs = Nothing


                ' Shows the current project's name, the source of the from-field values.
                .tb_thisProj.Text = Context.Project.Name.ToString()

            End With

            Return returnValue

        End Function

        ''' <summary>
        ''' Fills the lookup project's file filter from the used slots, fills its files and returns
        ''' the chosen field of the first file found as a string. It returns an empty string when no
        ''' file matches.
        ''' </summary>
        Public Overrides Function Evaluate(argument As Object) As Object

            'Perform base validation
            ValidateContext(ShortDescription)

            'Perform necessary business logic before performing evaluation

            If Context.Dictionary Is Nothing Then
                ' Evaluation needs the context dictionary and the current file, because the
                ' current file supplies every value that is matched.
                Throw New Exception($"{My.Resources.Routing_Rules_String77}-{My.Resources.Routing_Rules_String35}: {My.Resources.Routing_Rules_String16}")
            End If

            If Context.File Is Nothing Then
                Throw New Exception($"{My.Resources.Routing_Rules_String77}-{My.Resources.Routing_Rules_String35}: {My.Resources.Routing_Rules_String15}")
            End If

            ' Loads the lookup project by its stored id and fills its fields, which the type
            ' checks below read.
            Dim project As Project = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
            project.Fields.Fill()

            'First field
            If Not _fromField1 = -1 And _fromField1 <> 0 Then
                ' A slot runs only when its from number is neither -1 nor 0. An empty source value
                ' is matched as "0".
                Dim ff1 As String = Context.File.Field(_fromField1)
                If ff1 = String.Empty Then ff1 = "0"
                ' The target field's type is read at position _toField1 - 1, so field number N is
                ' looked up at index N-1 of the filled collection. Number, date and auto-counter
                ' targets get the value as both Field and FieldTo. Other types get the value with
                ' "~" appended. Example: "42" for numeric field 3 sets Field(3) and FieldTo(3) to
                ' "42", while "Smith" for a text field sets Field to "Smith~".
                If project.Fields(_toField1 - 1).Type = FBEnumerations.FieldType.Number Or project.Fields(_toField1 - 1).Type = FBEnumerations.FieldType.DateField Or project.Fields(_toField1 - 1).Type = FBEnumerations.FieldType.AutoCounter Then
                    project.Files.Filter.Field(_toField1) = ff1
                    project.Files.Filter.FieldTo(_toField1) = ff1
                Else
                    Dim v As String = ff1 & "~"
                    project.Files.Filter.Field(_toField1) = v
                End If
            End If

            'second field
            If Not _fromField2 = -1 And _fromField2 <> 0 Then
                ' Slot 2 follows the same rules as slot 1.
                Dim ff2 As String = Context.File.Field(_fromField2)
                If ff2 = String.Empty Then ff2 = "0"
                If project.Fields(_toField2 - 1).Type = FBEnumerations.FieldType.Number Or project.Fields(_toField2 - 1).Type = FBEnumerations.FieldType.DateField Or project.Fields(_toField2 - 1).Type = FBEnumerations.FieldType.AutoCounter Then
                    project.Files.Filter.Field(_toField2) = ff2
                    project.Files.Filter.FieldTo(_toField2) = ff2
                Else
                    Dim v As String = ff2 & "~"
                    project.Files.Filter.Field(_toField2) = v
                End If
            End If

            'Third Field
            If Not _fromField3 = -1 And _fromField3 <> 0 Then
                ' Slot 3 follows the same rules as slot 1.
                Dim ff3 As String = Context.File.Field(_fromField3)
                If ff3 = String.Empty Then ff3 = "0"
                If project.Fields(_toField3 - 1).Type = FBEnumerations.FieldType.Number Or project.Fields(_toField3 - 1).Type = FBEnumerations.FieldType.DateField Or project.Fields(_toField3 - 1).Type = FBEnumerations.FieldType.AutoCounter Then
                    project.Files.Filter.Field(_toField3) = ff3
                    project.Files.Filter.FieldTo(_toField3) = ff3
                Else
                    Dim v As String = ff3 & "~"
                    project.Files.Filter.Field(_toField3) = v
                End If
            End If
            ' Range begin and range length are both set to 1 before the fill, and only the first
            ' filled file is read below.
            project.Files.Filter.RangeBegin = 1
            project.Files.Filter.RangeLength = 1
            project.Files.Fill()
            Dim ReturnValue As String = ""
            ' With no file found the empty string is returned. Otherwise the value of field
            ' _varInput from the first file is returned.
            If project.Files.Count >= 1 Then
                ReturnValue = project.Files(0).Field(_varInput)
            End If
            Return ReturnValue
        End Function

        Public Overrides ReadOnly Property Image16x16() As Bitmap
            Get
                Return My.Resources.ARR_ProjectLookup
            End Get
        End Property

        ''' <summary>
        ''' Shown in the config screen's Label4.
        ''' </summary>
        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return $"Use this option to lookup and return a value from another JalneVan project.{Environment.NewLine}" _
                    & $"Select a Lookup Project, then select the fields that need to match find the lookup value.{Environment.NewLine}" _
                    & $"Then select the field that will contain the value that will be returned and used for evaluation."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return My.Resources.Routing_Rules_String35
            End Get
        End Property

        ''' <summary>
        ''' Names the lookup project when there is a context and a positive id. If loading that
        ''' project throws, it returns a reset notice instead. Otherwise it returns the short
        ''' description alone.
        ''' </summary>
        Public Overrides Function ToString() As String

            If Context IsNot Nothing And _toProjId > 0 Then
                Dim dst As Project
                Try
                    dst = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
                Catch ex As Exception
                    Return $"{ShortDescription}: Needs to be reset"
                End Try

                dst.Fields.Filter.Sort = "Number"

                Return $"{ShortDescription}: Lookup from Project '{dst.Name}'"
            End If


            Return ShortDescription

        End Function

        ''' <summary>
        ''' Sets every id to -1 except _varInput, so ConfigScreen, Evaluate and ExportRequest treat
        ''' a new term as unconfigured.
        ''' </summary>
        Public Sub New()
            _toProjId = -1
            _fromField1 = -1
            _fromField2 = -1
            _fromField3 = -1
            _toField1 = -1
            _toField2 = -1
            _toField3 = -1
        End Sub

        ''' <summary>
        ''' The returned field's type decides the result: Number and AutoCounter give Numeric,
        ''' DateField gives Date, and any other type, or a field that is not found, gives String.
        ''' This needs a Context and a lookup project that can be loaded.
        ''' </summary>
        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Dim proj As Project = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
            proj.Fields.Fill()
            Dim field As Field = proj.Fields.FindField(_varInput)

            If field Is Nothing Then
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Else
                Select Case field.Type
                    Case FBEnumerations.FieldType.Number, FBEnumerations.FieldType.AutoCounter
                        Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    Case FBEnumerations.FieldType.DateField
                        Return FBEnumerations.RoutingRuleTermEvaluationType.Date
                    Case Else
                        Return FBEnumerations.RoutingRuleTermEvaluationType.String
                End Select
            End If

        End Function

#Region "IExportImport"

        ''' <summary>
        ''' ExportRequest fills these upper-case names and ImportRequest reads them. An empty string
        ''' means there is no name to resolve.
        ''' </summary>
        Private _toProjName As String = ""
        Private _toField1Name As String = ""
        Private _toField2Name As String = ""
        Private _toField3Name As String = ""
        Private _fromField1Name As String = ""
        Private _fromField2Name As String = ""
        Private _fromField3Name As String = ""
        Private _varInputName As String = ""

        ''' <summary>
        ''' Not all property names match their fields: ProjName wraps the lookup project's name, and
        ''' Field1Name wraps the first to field.
        ''' </summary>
        Public Property ProjName() As String
            Get

                Return _toProjName
            End Get
            Set(value As String)
                _toProjName = value
            End Set
        End Property
        Public Property Field1Name() As String
            Get

                Return _toField1Name
            End Get
            Set(value As String)
                _toField1Name = value
            End Set
        End Property
        Public Property ToField2Name() As String
            Get

                Return _toField2Name
            End Get
            Set(value As String)
                _toField2Name = value
            End Set
        End Property
        Public Property ToField3Name() As String
            Get

                Return _toField3Name
            End Get
            Set(value As String)
                _toField3Name = value
            End Set
        End Property
        Public Property FromField1Name() As String
            Get

                Return _fromField1Name
            End Get
            Set(value As String)
                _fromField1Name = value
            End Set
        End Property
        Public Property FromField2Name() As String
            Get

                Return _fromField2Name
            End Get
            Set(value As String)
                _fromField2Name = value
            End Set
        End Property
        Public Property FromField3name() As String
            Get

                Return _fromField3Name
            End Get
            Set(value As String)
                _fromField3Name = value
            End Set
        End Property
        Public Property VarInputName() As String
            Get

                Return _varInputName
            End Get
            Set(value As String)
                _varInputName = value
            End Set
        End Property

        ''' <summary>
        ''' From-field names come from the current project. To-field names and the returned field's
        ''' name come from the lookup project. Only slots not equal to -1 or 0 get a name.
        ''' </summary>
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

            ' Each name is read by field number from the current project and upper-cased.
            If Not _fromField1 = -1 And _fromField1 <> 0 Then _fromField1Name = Context.Project.Fields.FindField(_fromField1).Name.ToUpper
            If Not _fromField2 = -1 And _fromField2 <> 0 Then _fromField2Name = Context.Project.Fields.FindField(_fromField2).Name.ToUpper
            If Not _fromField3 = -1 And _fromField3 <> 0 Then _fromField3Name = Context.Project.Fields.FindField(_fromField3).Name.ToUpper

            ' The lookup project is loaded only when an id is set. Its name is kept as stored,
            ' while its to-field names and the returned field's name are upper-cased.
            If Not _toProjId = -1 Then
                Dim proj As Project = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
                proj.Fields.Fill()
                _toProjName = proj.Name
                If Not _toField1 = -1 And _toField1 <> 0 Then _toField1Name = proj.Fields.FindField(_toField1).Name.ToUpper
                If Not _toField2 = -1 And _toField2 <> 0 Then _toField2Name = proj.Fields.FindField(_toField2).Name.ToUpper
                If Not _toField3 = -1 And _toField3 <> 0 Then _toField3Name = proj.Fields.FindField(_toField3).Name.ToUpper
                If Not _varInput = -1 And _varInput <> 0 Then _varInputName = proj.Fields.FindField(_varInput).Name.ToUpper
            End If

        End Sub

        ''' <summary>
        ''' Turns the exported names back into numbers in the importing system. From names are
        ''' matched in the current project, the project is matched by name, and the to names and the
        ''' returned field's name are matched in that project. Empty names are skipped. Each miss
        ''' adds an ImportErrorLineItem and leaves that id as it was.
        ''' </summary>
        Public Sub ImportRequest(ByVal lineItems As ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
            Dim fld As Field
            If _fromField1Name <> "" Then
                fld = Context.Project.Fields.FindField(_fromField1Name)
                If fld IsNot Nothing Then
                    _fromField1 = fld.Number
                    fld = Nothing
                Else
                    lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_fromField1Name}""", ImportErrorLineItem.ErrorType.field, di_Guid, _fromField1Name, Context.Business.LoggedInUser.Admin))
                End If
            End If
            If _fromField2Name <> "" Then
                fld = Context.Project.Fields.FindField(_fromField2Name)
                If fld IsNot Nothing Then
                    _fromField2 = fld.Number
                    fld = Nothing
                Else
                    lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_fromField2Name}""", ImportErrorLineItem.ErrorType.field, di_Guid, _fromField2Name, Context.Business.LoggedInUser.Admin))
                End If
            End If
            If _fromField3Name <> "" Then
                fld = Context.Project.Fields.FindField(_fromField3Name)
                If fld IsNot Nothing Then
                    _fromField3 = fld.Number
                    fld = Nothing
                Else
                    lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_fromField3Name}""", ImportErrorLineItem.ErrorType.field, di_Guid, _fromField3Name, Context.Business.LoggedInUser.Admin))
                End If
            End If
            ' Filters a ProjectCollection by name. When several projects match, the first one is
            ' used, and its id replaces _toProjId before the field names are matched against it.
            If _toProjName <> "" Then
                Dim proj As New ProjectCollection
                proj.Filter.Name = _toProjName
                Call Context.Business.GetCollection(proj)
                If proj.Count > 0 Then
                    Dim dstprj As Project = proj(0)
                    _toProjId = dstprj.ProjectID
                    dstprj.Fields.Fill()
                    If _toField1Name <> "" Then
                        fld = dstprj.Fields.FindField(_toField1Name)
                        If fld IsNot Nothing Then
                            _toField1 = fld.Number
                            fld = Nothing
                        Else
                            ' Errors for a to field are typed field_Proj and also carry the lookup
                            ' project's id and the paired from-field name.
                            lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_toField1Name}""", ImportErrorLineItem.ErrorType.field_Proj, di_Guid, _toField1Name, CInt(dstprj.ProjectID), _fromField1Name, Context.Business.LoggedInUser.Admin))
                        End If
                    End If
                    If _toField2Name <> "" Then
                        fld = dstprj.Fields.FindField(_toField2Name)
                        If fld IsNot Nothing Then
                            _toField2 = fld.Number
                            fld = Nothing
                        Else
                            lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_toField2Name}""", ImportErrorLineItem.ErrorType.field_Proj, di_Guid, _toField2Name, CInt(dstprj.ProjectID), _fromField2Name, Context.Business.LoggedInUser.Admin))
                        End If
                    Else
                    End If
                    If _toField3Name <> "" Then
                        fld = dstprj.Fields.FindField(_toField3Name)
                        If fld IsNot Nothing Then
                            _toField3 = fld.Number
                            fld = Nothing
                        Else
                            lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_toField3Name}""", ImportErrorLineItem.ErrorType.field_Proj, di_Guid, _toField3Name, CInt(dstprj.ProjectID), _fromField3Name, Context.Business.LoggedInUser.Admin))
                        End If
                    Else
                    End If
                    If _varInputName <> "" Then
                        fld = dstprj.Fields.FindField(_varInputName)
                        If fld IsNot Nothing Then
                            _varInput = fld.Number
                            fld = Nothing
                        Else
                            ' The error for the returned field carries the project id but no
                            ' paired from name.
                            lineItems.Add(New ImportErrorLineItem($"Could not find Field ""{_varInputName}""", ImportErrorLineItem.ErrorType.field_Proj, di_Guid, _varInputName, CInt(dstprj.ProjectID), Context.Business.LoggedInUser.Admin))
                        End If
                    Else
                    End If
                Else
                    ' When no project matches, none of its field names are tried, and only this
                    ' project error is added.
                    lineItems.Add(New ImportErrorLineItem($"Could not find Project ""{_toProjName}""", ImportErrorLineItem.ErrorType.project_To, di_Guid, _toProjName, Context.Business.LoggedInUser.Admin))
                End If
            End If

        End Sub

        ''' <summary>
        ''' Applies the id chosen for one error line. IsMeCheck matches the line's error type
        ''' against this term's stored name. A field line clears the matching name after taking its
        ''' id. Example: if to field 1 and the returned field are both named "AMOUNT", one resolved
        ''' field_Proj line sets both numbers.
        ''' </summary>
        Public Sub ImportResolveRequest(ByVal lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.project_To, _toProjName) Then
                _toProjId = lineItem.ResolvedID
                ' The project name is reloaded from the resolved project only when a resolved id
                ' is given.
                If Not lineItem.ResolvedID = Nothing Then
                    Dim proj As Project = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, _toProjId), Project)
                    _toProjName = proj.Name
                End If
            End If

            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field_Proj, _varInputName) Then
                _varInput = lineItem.ResolvedID
                _varInputName = ""
            End If
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field_Proj, _toField1Name) Then
                _toField1 = lineItem.ResolvedID
                _toField1Name = ""
            End If
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field_Proj, _toField2Name) Then
                _toField2 = lineItem.ResolvedID
                _toField2Name = ""
            End If
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field_Proj, _toField3Name) Then
                _toField3 = lineItem.ResolvedID
                _toField3Name = ""
            End If
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field, _fromField1Name) Then
                _fromField1 = lineItem.ResolvedID
                _fromField1Name = ""
            End If
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field, _fromField2Name) Then
                _fromField2 = lineItem.ResolvedID
                _fromField2Name = ""
            End If
            If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.field, _fromField3Name) Then
                _fromField3 = lineItem.ResolvedID
                _fromField3Name = ""
            End If
        End Sub

#End Region

    End Class

#End Region


#Region "OEM Set Variable"

    ''' <summary>
    ''' Stores a variable name and a target index. Evaluate writes its argument under that name to
    ''' the chosen target.
    ''' </summary>
    Public Class Output_SetVariableTerm
        Inherits Term

        Private m_VariableName As String
        ''' <summary>
        ''' Index picked in cboVarObj. Evaluate reads 0 as the dictionary, 1 as the routed item, 2
        ''' as the document, 3 as the file, 4 as the project, 5 as the route step, 6 as the route
        ''' and 7 as the route path. Any other value writes nothing.
        ''' </summary>
        Private m_ContextIndex As Integer

        Property VariableName() As String
            Get
                Return m_VariableName
            End Get
            Set(Value As String)
                m_VariableName = Value
            End Set
        End Property

        Property ContextIndex() As Integer
            Get
                Return m_ContextIndex
            End Get
            Set(Value As Integer)
                m_ContextIndex = Value
            End Set
        End Property

        Public Overrides Function ConfigSave(UC As UserControl) As Boolean
            'Perform base validation
            ValidateContext(ShortDescription)

            '---Perform necessary business logic before saving values in the User Control
            Dim SVUC = DirectCast(UC, Output_SetVariableUC)
            Me.m_VariableName = SVUC.txtVarName.Text
            ' SelectedIndex is -1 when nothing is chosen, and Evaluate's Case Else then writes
            ' nothing.
            Me.m_ContextIndex = SVUC.cboVarObj.SelectedIndex
            Return True
        End Function

        Public Overrides Function ConfigScreen() As UserControl
            'Perform base validation
            ValidateContext(ShortDescription)

            '---Perform necessary business logic for initializing the User Control screen

            Dim SVUC = New Output_SetVariableUC()
            SVUC.txtVarName.Text = Me.m_VariableName
            ' The stored index is applied directly, so it must be -1 or lie within the combo's
            ' items.
            SVUC.cboVarObj.SelectedIndex = Me.m_ContextIndex
            Return SVUC
        End Function

        ''' <summary>
        ''' Checks the context and the name, writes Argument to the chosen target, then returns
        ''' retVal.
        ''' </summary>
        Public Overrides Function Evaluate(Argument As Object) As Object
            'Perform base validation
            ValidateContext(ShortDescription)

            'Perform necessary business logic before performing evaluation

            If Context.Dictionary Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String16)
            End If

            ' Route, route step, file, document and routed item are checked only when they are the
            ' chosen target. The dictionary above is required for every target.
            If Me.m_ContextIndex = 6 AndAlso Context.Route Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String14)
            End If

            If Me.m_ContextIndex = 5 AndAlso Context.RouteStep Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String18)
            End If

            If Me.m_ContextIndex = 3 AndAlso Context.File Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String15)
            End If

            If Me.m_ContextIndex = 2 AndAlso Context.Document Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String17)
            End If

            If Me.m_ContextIndex = 1 AndAlso Context.RoutedItem Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String19)
            End If


            ' An empty name throws before anything is written.
            If String.IsNullOrEmpty(Me.m_VariableName) Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String40 & ": " & My.Resources.Routing_Rules_String52)
            End If

            Dim obj As New ExtendedProperty
            ' retVal is never changed below, so Evaluate returns "NOTFOUND" for every target.
            Dim retVal As String = "NOTFOUND"
            Select Case Me.m_ContextIndex
                Case 0
                    ' The dictionary entry is set or overwritten with the Argument object itself.
                    ' Every other target stores CStr(Argument).
                    Context.Dictionary.Item(Me.m_VariableName) = Argument
                Case 1
                    ' Each extended-property target follows the same steps: fill, find the name,
                    ' and if it is found mark it Delete and sync, then add the new property and
                    ' sync again. Example: "STATUS" holding "Open" with argument "Closed" ends
                    ' with the "Open" property deleted and a "STATUS" property with value "Closed"
                    ' added.
                    Context.RoutedItem.ExtendedProperties.Fill()
                    obj = Context.RoutedItem.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.RoutedItem.ExtendedProperties.Sync()
                    End If

                    Context.RoutedItem.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.RoutedItem.ExtendedProperties.Sync()
                    Exit Select
                Case 2
                    ' Same replace steps on the document's extended properties.
                    Context.Document.ExtendedProperties.Fill()
                    obj = Context.Document.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.Document.ExtendedProperties.Sync()
                    End If

                    Context.Document.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.Document.ExtendedProperties.Sync()
                    Exit Select
                Case 3
                    ' Same replace steps on the current file's extended properties.
                    Context.File.ExtendedProperties.Fill()
                    obj = Context.File.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.File.ExtendedProperties.Sync()
                    End If

                    Context.File.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.File.ExtendedProperties.Sync()
                    Exit Select
                Case 4
                    ' Same replace steps on the project's extended properties. There is no null
                    ' check for the project before this.
                    Context.Project.ExtendedProperties.Fill()
                    obj = Context.Project.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.Project.ExtendedProperties.Sync()
                    End If

                    Context.Project.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.Project.ExtendedProperties.Sync()
                    Exit Select
                Case 5
                    ' Same replace steps on the route step's extended properties.
                    Context.RouteStep.ExtendedProperties.Fill()
                    obj = Context.RouteStep.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.RouteStep.ExtendedProperties.Sync()
                    End If

                    Context.RouteStep.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.RouteStep.ExtendedProperties.Sync()
                    Exit Select
                Case 6
                    ' Same replace steps on the route's extended properties.
                    Context.Route.ExtendedProperties.Fill()
                    obj = Context.Route.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.Route.ExtendedProperties.Sync()
                    End If

                    Context.Route.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.Route.ExtendedProperties.Sync()
                    Exit Select
                Case 7
                    ' Same replace steps on the route path's extended properties. There is no null
                    ' check for the route path before this.
                    Context.RoutePath.ExtendedProperties.Fill()
                    obj = Context.RoutePath.ExtendedProperties.FindExtendedProperty(Me.m_VariableName)

                    If obj IsNot Nothing Then
                        obj.SyncFlag = ObjectSyncFlag.Delete
                        Context.RoutePath.ExtendedProperties.Sync()
                    End If

                    Context.RoutePath.ExtendedProperties.Add(InitializeExtendedProperty(Argument))
                    Context.RoutePath.ExtendedProperties.Sync()
                    Exit Select
                Case Else
                    Exit Select
            End Select
            Return retVal
        End Function

        ''' <summary>
        ''' The key is the variable name and the value is Argument converted with CStr.
        ''' </summary>
        Private Function InitializeExtendedProperty(Argument As Object) As ExtendedProperty
            Return New ExtendedProperty With {
                        .PropertyKey = Me.m_VariableName,
                        .PropertyValue = CStr(Argument)
                        }
        End Function

        Public Overrides ReadOnly Property Image16x16 As Bitmap
            Get
                Return My.Resources.ARR_SetVariable
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "Set a variable from the Response"
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return "Set Variable"
            End Get
        End Property

        ''' <summary>
        ''' Fails only on an empty variable name. The target index is not checked.
        ''' </summary>
        Public Overrides Function Validate(ByRef [message] As String) As Boolean
            If String.IsNullOrEmpty(Me.m_VariableName) Then
                [message] = "No variable name set"
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Shows the variable name but not the target.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("Set Variable: {0}", Me.m_VariableName)
        End Function

        ''' <summary>
        ''' Reports String for every target.
        ''' </summary>
        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return FBEnumerations.RoutingRuleTermEvaluationType.String
        End Function
    End Class

#End Region

End Namespace
