' Decides whether the current file has a duplicate in its project, and lets the user pick which
' project fields define a match. ConfigScreen builds a grouped checklist of the project's fields
' and ticks the numbers already saved. ConfigSave reads the ticked items back into
' m_SelectedFieldNums, which Evaluate turns into a filter built from the current file's values.
' For export, field numbers are turned into names; on import, the names are turned back into
' numbers for the target project, and names that are not found are reported so
' ImportResolveRequest can map them later.
Imports JalneVan.Error
Imports DiagramDesigner
Imports System.ComponentModel
Imports System.Drawing

Namespace Conditions

    Public Class OEM_DuplicateFileCheckTerm : Inherits Conditions.Term : Implements IARR_ExportImport

        ''' <summary>
        ''' Field numbers chosen in the config screen; Evaluate and ExportRequest read them as
        ''' 1-based positions in the project's field collection.
        ''' </summary>
        Private m_SelectedFieldNums As New List(Of Integer)
        ''' <summary>
        ''' Portable form of the selection, filled by ExportRequest or through the property, and
        ''' read back by ImportRequest.
        ''' </summary>
        Private m_SelectedFieldNames As New List(Of String)
        ''' <summary>
        ''' Kept so the select-all handler can reach the list view of the screen that ConfigScreen
        ''' built last.
        ''' </summary>
        Private m_UC As OEM_DuplicateFileCheckTermUC = Nothing
        ''' <summary>
        ''' Group header used both to build and to recognise the field items; ConfigSave,
        ''' ConfigScreen and the select-all handler all match on this exact text.
        ''' </summary>
        Dim fieldsGroupName As String = "Object Fields"

        Public Property SelectedFieldNums As List(Of Integer)
            Get
                Return Me.m_SelectedFieldNums
            End Get
            Set(value As List(Of Integer))
                Me.m_SelectedFieldNums = value
            End Set
        End Property

        Public Property SelectedFieldNames As List(Of String)
            Get
                Return Me.m_SelectedFieldNames
            End Get
            Set(value As List(Of String))
                Me.m_SelectedFieldNames = value
            End Set
        End Property

        Public Overrides Function Evaluate(ByVal Argument As Object) As Object
            ValidateContext(Me.ShortDescription)

            ' Evaluation needs a current file, because its values seed the search.
            If Context.File Is Nothing Then
                Throw New Exception(My.Resources.Resources.Routing_Rules_String87 & "-" & My.Resources.Resources.Routing_Rules_String88 & ": " & My.Resources.Resources.Routing_Rules_String15)
            End If

            Dim myFileSet As New FileCollection
            For Each fieldNum In Me.m_SelectedFieldNums
                ' Positional lookup: field number 3 is read from index 2, so field numbers must
                ' match 1-based positions in the collection.
                Dim projectField As Field = Context.Project.Fields.Item(fieldNum - 1)
                ' Counter, date and number fields copy the file's value unchanged into the filter;
                ' every other type gets a trailing "~" after the value.
                If projectField.Type = FBEnumerations.FieldType.AutoCounter OrElse projectField.Type = FBEnumerations.FieldType.DateField Then
                    myFileSet.Filter.Field(fieldNum) = Context.File.Field(fieldNum)
                ElseIf projectField.Type = FBEnumerations.FieldType.Number Then
                    myFileSet.Filter.Field(fieldNum) = Context.File.Field(fieldNum)
                Else
                    myFileSet.Filter.Field(fieldNum) = Context.File.Field(fieldNum) & "~"
                End If
            Next
            ' Limits the search to the current project; with no fields selected this is the only
            ' filter, so any project holding two or more files reports a duplicate.
            myFileSet.Filter.ProjectID = Context.Project.ProjectID
            Context.Business.GetCollection(myFileSet)

            ' GetCollection fills TotalCount with the number of matches; for example, with fields
            ' 3 and 5 selected and two files sharing both values, the count is 2 and the result is
            ' True, while a single match gives False.
            If myFileSet.TotalCount > 1 Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
            ValidateContext(Me.ShortDescription)

            Dim myUC As OEM_DuplicateFileCheckTermUC = UC
            ' The selection is rebuilt from scratch, so unticking a field drops it;
            ' SelectedFieldNames is left as it was.
            Me.m_SelectedFieldNums.Clear()
            For Each lvItem As ListViewItem In myUC.lv_FileItems.Items
                ' Only ticked items in the fields group count, and each one's Tag must hold the
                ' Field set by SetItemInfo.
                If lvItem.Group IsNot Nothing AndAlso lvItem.Group.Header.Equals(fieldsGroupName) Then
                    If lvItem.Checked Then
                        Me.m_SelectedFieldNums.Add(CType(lvItem.Tag, Field).Number)
                    End If
                End If
            Next
            Return True
        End Function

        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            ValidateContext(Me.ShortDescription)

            Me.m_UC = New OEM_DuplicateFileCheckTermUC
            Me.m_UC.txtDescription.Text = Me.LongDescription
            ' Fills the list first so the saved numbers below have items to tick.
            Me.SetMyListView(Me.m_UC)

            For Each i As Integer In Me.m_SelectedFieldNums
                For Each lvItem As ListViewItem In Me.m_UC.lv_FileItems.Items
                    If lvItem.Group IsNot Nothing AndAlso lvItem.Group.Header.Equals(fieldsGroupName) Then
                        If i = CType(lvItem.Tag, Field).Number Then
                            Me.m_UC.lv_FileItems.Focus()
                            Me.m_UC.lv_FileItems.Items(lvItem.Index).Checked = True
                            Me.m_UC.lv_FileItems.Items(lvItem.Index).Focused = True
                            ' Stops at the first item with this number and moves on to the next
                            ' saved number; a saved number with no matching item is passed over
                            ' silently.
                            Exit For
                        End If
                    End If
                Next
            Next

            ' Wired to the new control each time a screen is built, after the saved ticks are
            ' applied.
            AddHandler Me.m_UC.cb_SelectAll.CheckedChanged, AddressOf cb_SelectAll_CheckedChanged

            Return Me.m_UC

        End Function

        '-------------------------------------------------------------------------------------------
        'function that sets the project fields into the user control
        '-------------------------------------------------------------------------------------------
        Private Sub SetMyListView(ByRef uc As OEM_DuplicateFileCheckTermUC)
            uc.lv_FileItems.ShowGroups = True
            Dim grdataAttributes As New ListViewGroup(fieldsGroupName)
            uc.lv_FileItems.Groups.Add(grdataAttributes)

            ' Sorts the project's fields by number before listing them, so items appear in number
            ' order.
            Context.Project.Fields.Sort("Number")
            For Each attribute As Field In Context.Project.Fields
                ' Each item shows "(number) name", is keyed by the upper-cased name, and carries
                ' the Field in its Tag for ConfigSave and ConfigScreen.
                Dim lvItem As ListViewItem = SetItemInfo(
                    String.Format("({0}) {1}", attribute.Number, attribute.Name), attribute.Name.ToUpper, 0, grdataAttributes, attribute)
                uc.lv_FileItems.Items.Add(lvItem)
            Next
        End Sub

        ''' <summary>
        ''' Builds one list item from its parts; the Tag holds the Field so callers can read its
        ''' Number back.
        ''' </summary>
        Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup, ByVal fieldItem As Field) As ListViewItem
            Dim currentListItem As New ListViewItem
            currentListItem.Text = text
            currentListItem.Name = name
            currentListItem.ImageIndex = imageindex
            currentListItem.Group = group
            currentListItem.Tag = fieldItem
            Return currentListItem

        End Function

        '----------------------------------------------------------------------------------------------------
        'ALL Checkbox/User Control
        '----------------------------------------------------------------------------------------------------
        Private Sub cb_SelectAll_CheckedChanged(sender As Object, e As EventArgs)
            Dim checkBoxMe As CheckBox
            checkBoxMe = sender
            ' Copies the select-all box's state to every item in the fields group, so unticking it
            ' clears the whole selection.
            For Each grp As ListViewGroup In Me.m_UC.lv_FileItems.Groups
                If grp.Header.Equals(fieldsGroupName) Then
                    For Each itm As ListViewItem In grp.Items
                        itm.Checked = checkBoxMe.Checked
                    Next
                End If
            Next
        End Sub

        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            ' Matches Evaluate, which returns only True or False.
            Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
        End Function

        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.Resources.ARR_TemplateMatchAction_16
            End Get

        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "Select the index fields the workflow process will use to determine if a duplicate Object exists. Selecting multiple fields will help refine the search for a duplicate Object."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "Duplicate Object Check"
            End Get
        End Property

        Public Overrides Function Validate(ByRef message As String) As Boolean
            ' Always succeeds; an empty selection is accepted, and Evaluate then matches on the
            ' project alone.
            Return True
        End Function

#Region "Import/Export"

        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            ' Names are rebuilt from the current numbers using the same positional lookup as
            ' Evaluate, so field 4 exports the name found at index 3.
            Me.m_SelectedFieldNames.Clear()
            For Each i As Integer In Me.m_SelectedFieldNums
                Dim projectField As Field = Context.Project.Fields.Item(i - 1)
                Me.m_SelectedFieldNames.Add(projectField.Name)
            Next
        End Sub

        Public Sub ImportRequest(lineItems As Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
            ' Numbers are rebuilt only from names that exist in the target project; the names list
            ' itself is not changed here.
            Me.m_SelectedFieldNums.Clear()

            ' FindField needs the project's fields loaded.
            If Context.Project.Fields.Filled = False Then
                Context.Project.Fields.Fill()
            End If
            For Each fieldName As String In Me.m_SelectedFieldNames
                ' Blank names are skipped without an error.
                If Not fieldName = "" Then
                    Dim projectField As Field = Context.Project.Fields.FindField(fieldName)
                    If projectField Is Nothing Then
                        ' A missing name is logged as NotFound with the item's GUID and the name,
                        ' so it can be mapped later through ImportResolveRequest.
                        lineItems.Add(New Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", fieldName), Resources.ImportErrorLineItem.ErrorType.NotFound,
                                                                        di_Guid, fieldName, Context.Business.LoggedInUser.Admin))
                    Else
                        Me.m_SelectedFieldNums.Add(projectField.Number)
                    End If
                End If
            Next
        End Sub

        Public Sub ImportResolveRequest(lineItem As Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            ' Acts only when the import error has been given a resolved ID.
            If Not lineItem.ResolvedID = Nothing Then
                If Context.Project.Fields.Filled = False Then
                    Context.Project.Fields.Fill()
                End If

                Dim newField As Field = Context.Project.Fields.FindField(lineItem.ResolvedID)
                ' Swaps the unresolved name in place for the name of the chosen field, keeping the
                ' list order; the numbers list is not touched here.
                Dim fieldIndex = Me.m_SelectedFieldNames.IndexOf(lineItem.ItemName)
                Me.m_SelectedFieldNames.Item(fieldIndex) = newField.Name
            End If
        End Sub

#End Region

    End Class

End Namespace
