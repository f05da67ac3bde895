' Acts as a routing-rule term that writes a value into one property of the context's current
' document and saves that document. ConfigScreen builds the editor control, fills its list with
' six document properties, and restores the stored selection and operation. ConfigSave reads them
' back into m_ItemName and m_Operation. Evaluate then acts on those two fields: operation 0
' replaces the property with the argument's text, 1 appends it and 2 prepends it, except the date,
' which is parsed and always replaced. EvaluatedType reports the kind of value Evaluate returns
' for the stored name.
Imports JalneVan.Core.Models.Services.PropertyValueService
Imports System.Text.RegularExpressions
Imports JalneVan.Core.Models

Namespace Conditions
Public Class Output_DocumentTerm
    Inherits JalneVan.Conditions.Term

    ''' <summary>
    ''' Holds the Name key of the chosen list item, such as "NOTES", or "Not Set" when nothing was
    ''' selected; Evaluate and EvaluatedType both branch on this exact text.
    ''' </summary>
    Private m_ItemName As String
    ''' <summary>
    ''' Holds the combo box index: 0 replaces, 1 appends and 2 prepends; any other value leaves a
    ''' text property unchanged, although Evaluate still saves the document.
    ''' </summary>
    Private m_Operation As Integer

    Public Property ItemName() As String
        Get
            Return Me.m_ItemName
        End Get
        Set(ByVal Value As String)
            Me.m_ItemName = Value
        End Set
    End Property
    Public Property Operation() As Integer
        Get
            Return Me.m_Operation
        End Get
        Set(ByVal Value As Integer)
            Me.m_Operation = Value
        End Set
    End Property


    ''' <summary>
    ''' UC must be an Output_DocumentTermUC, because CType throws for any other control type; only
    ''' the first selected list item is kept.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Me.ValidateContext(Me.ShortDescription)
        With CType(UC, Output_DocumentTermUC)
            If .lv_DocItems.SelectedItems.Count > 0 Then
                Me.m_ItemName = .lv_DocItems.SelectedItems(0).Name
            Else
                ' "Not Set" matches no Case in Evaluate, so such a term returns Nothing and leaves
                ' the document untouched.
                Me.m_ItemName = "Not Set"
            End If
            ' SelectedIndex is -1 when no entry is chosen, which Evaluate treats as an unknown
            ' operation.
            Me.m_Operation = .cboOperation.SelectedIndex
        End With
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New Output_DocumentTermUC
        Me.ValidateContext(Me.ShortDescription)
        Dim item As System.Windows.Forms.ListViewItem
        ' The list must be filled before the loop below searches it for the saved key.
        SetMyListView(uc)

        For Each item In uc.lv_DocItems.Items
            ' An empty saved name, as on a new term, exits at the first item so nothing is
            ' preselected; a "Not Set" name scans every item and also selects nothing.
            If Me.m_ItemName <> "" Then
                If Me.m_ItemName = item.Name Then
                    ' Focusing the list and marking the item both selected and focused makes the
                    ' saved property show as the current choice.
                    uc.lv_DocItems.Focus()
                    uc.lv_DocItems.Items(item.Index).Selected = True
                    uc.lv_DocItems.Items(item.Index).Focused = True
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        ' A new term still has m_Operation 0, so the first operation entry is shown.
        uc.cboOperation.SelectedIndex = Me.m_Operation
        Return uc
    End Function

    ''' <summary>
    ''' Item Name values are the keys Evaluate switches on, while Text is what the user sees;
    ''' Description is placed in the group captioned "Other".
    ''' </summary>
    Private Sub SetMyListView(ByRef uc As Output_DocumentTermUC)
        Dim Common As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Common")
        Dim Dates As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Dates")
        Dim Description As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Other")
        uc.lv_DocItems.Groups.Add(Common)
        uc.lv_DocItems.Groups.Add(Dates)
        uc.lv_DocItems.Groups.Add(Description)
        Dim item As System.Windows.Forms.ListViewItem
        item = SetItemInfo("Divider", "DIVIDER", 0, Common)
        uc.lv_DocItems.Items.Add(item)
        item = SetItemInfo("Separator", "SEPARATOR", 0, Common)
        uc.lv_DocItems.Items.Add(item)
        item = SetItemInfo("Name", "NAME", 0, Common)
        uc.lv_DocItems.Items.Add(item)
        item = SetItemInfo("Notes", "NOTES", 0, Common)
        uc.lv_DocItems.Items.Add(item)
        item = SetItemInfo("Document Date", "DOCUMENTDATE", 0, Dates)
        uc.lv_DocItems.Items.Add(item)
        item = SetItemInfo("Description", "DESCRIPTION", 0, Description)
        uc.lv_DocItems.Items.Add(item)
    End Sub

    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As System.Windows.Forms.ListViewGroup) As ListViewItem
        Dim g As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem()
        g.Text = text
        g.Name = name
        g.ImageIndex = imageindex
        g.Group = group
        Return g
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        Me.ValidateContext(Me.ShortDescription)
        ' A context without a document throws, with a message built from resource strings and this
        ' term's short description.
        If Me.Context.Document Is Nothing Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Resources.Routing_Rules_String17)
        Else
            ' Argument must not be Nothing, because every branch calls ToString on it.
            Select Case Me.m_ItemName
                Case "DIVIDER"
                    If Me.m_Operation = 0 Then
                        ' Example with Divider "A" and argument "B": operation 0 gives "B",
                        ' operation 1 gives "AB" and operation 2 gives "BA"; the same pattern
                        ' holds for the other text properties.
                        Me.Context.Document.Divider = Argument.ToString
                    ElseIf Me.m_Operation = 1 Then
                        Me.Context.Document.Divider = Me.Context.Document.Divider + Argument.ToString
                    ElseIf Me.m_Operation = 2 Then
                        Me.Context.Document.Divider = Argument.ToString + Me.Context.Document.Divider
                    End If

                    ' Save runs after the If block whether or not any operation matched.
                    Me.Context.Document.Save()
                    ' The result is read back from the document after the change, so callers
                    ' receive the new full value rather than the argument.
                    Return Me.Context.Document.Divider
                Case "SEPARATOR"
                    If Me.m_Operation = 0 Then
                        Me.Context.Document.Separator = Argument.ToString
                    ElseIf Me.m_Operation = 1 Then
                        Me.Context.Document.Separator = Me.Context.Document.Separator + Argument.ToString
                    ElseIf Me.m_Operation = 2 Then
                        Me.Context.Document.Separator = Argument.ToString + Me.Context.Document.Separator
                    End If

                    Me.Context.Document.Save()
                    Return Me.Context.Document.Separator
                Case "NAME"
                    If Me.m_Operation = 0 Then
                        Me.Context.Document.Name = Argument.ToString
                    ElseIf Me.m_Operation = 1 Then
                        Me.Context.Document.Name = Me.Context.Document.Name + Argument.ToString
                    ElseIf Me.m_Operation = 2 Then
                        Me.Context.Document.Name = Argument.ToString + Me.Context.Document.Name
                    End If

                    Me.Context.Document.Save()
                    Return Me.Context.Document.Name
                Case "NOTES"
                    If Me.m_Operation = 0 Then
                        Me.Context.Document.Notes = Argument.ToString
                    ElseIf Me.m_Operation = 1 Then
                        Me.Context.Document.Notes = Me.Context.Document.Notes + Argument.ToString
                    ElseIf Me.m_Operation = 2 Then
                        Me.Context.Document.Notes = Argument.ToString + Me.Context.Document.Notes
                    End If

                    Me.Context.Document.Save()
                    Return Me.Context.Document.Notes
                ' The date branch ignores m_Operation and always replaces the value.
                Case "DOCUMENTDATE"
                    Dim value As DateTime
                    ' TryParse follows the current culture's date rules; on failure the document
                    ' is neither changed nor saved, and an FBException is thrown that carries the
                    ' routing error code.
                    If DateTime.TryParse(Argument.ToString(), value) Then
                        Me.Context.Document.DocumentDate = value
                        Me.Context.Document.Save()
                        Return Me.Context.Document.DocumentDate
                    Else
                        Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception($"Output_DocumentTerm: DOCUMENTDATE: Argument did not evaluate as a Date"), Me.Context.Business)
                    End If
                Case "DESCRIPTION"
                    If Me.m_Operation = 0 Then
                        Me.Context.Document.Description = Argument.ToString
                    ElseIf Me.m_Operation = 1 Then
                        Me.Context.Document.Description = Me.Context.Document.Description + Argument.ToString
                    ElseIf Me.m_Operation = 2 Then
                        Me.Context.Document.Description = Argument.ToString + Me.Context.Document.Description
                    End If
                    Me.Context.Document.Save()
                    Return Me.Context.Document.Description
                ' Any unrecognised key, including "Not Set", returns Nothing without saving.
                Case Else
                    Return Nothing
            End Select
        End If

    End Function

    ''' <summary>
    ''' This function returns the type of data that will be returned when the Evaluate() function runs
    ''' </summary>
    ''' <returns>An enumeration of the data type that will be returned</returns>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' More keys are listed here than SetMyListView offers; ConfigSave can only store one of
        ' those six or "Not Set". Unknown keys fall to String, so "Not Set" reports String even
        ' though Evaluate returns Nothing for it.
        Select Case Me.m_ItemName
            Case "DIVIDER"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "SEPARATOR"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "NAME"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "NOTES"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "USERCREATED"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "USERNAMECREATED"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "USERFILED"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "USERNAMEFILED"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "BATCHDATE"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DATECREATED"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Date
            ' Date matches the DateTime value that Evaluate returns for this key.
            Case "DOCUMENTDATE"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DATEFILED"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "LASTVIEW"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "ARCHIVEID"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "DESCRIPTION"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "DOCUMENTID"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "DOCUMENTSIZE"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "EXTENSION"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "SORTORDER"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "LOCKEDBY"
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case Else
                Return JalneVan.FBEnumerations.RoutingRuleTermEvaluationType.String
        End Select
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a Document Property."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Output to Document Property"
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Appends ": " and the stored key, for example ": NOTES", to the base description.
        Return MyBase.ToString & String.Format(": {0}", Me.m_ItemName)
    End Function

    ''' <summary>
    ''' No check is made on the stored key or operation, so a term with "Not Set" still passes
    ''' validation.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

End Class
End Namespace
