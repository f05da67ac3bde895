' Decides, during rule evaluation, whether the current file has duplicates in its project. It
' builds a FileCollection filter from the current file's values in a chosen set of fields and
' counts the matches. The chosen fields are kept as field numbers. The configuration screen lists
' every project field as a checkbox, and ConfigSave reads the checked ones back. For export the
' numbers are turned into names, and on import the names are mapped back to numbers in the target
' project, with unknown names reported as error line items that ImportResolveRequest can later
' rename.
Imports DiagramDesigner

Namespace Conditions
Public Class DuplicateFileCheckTerm
    Inherits Term
    Implements IARR_ExportImport

    ''' <summary>
    ''' Field numbers that Evaluate filters on; ConfigSave and ImportRequest both rebuild this list.
    ''' </summary>
    Private m_SelectedFieldNums As New List(Of Integer)
    ''' <summary>
    ''' Names of the selected fields, used only for export and import: ExportRequest writes it and
    ''' ImportRequest reads it.
    ''' </summary>
    Private m_SelectedFieldNames As New List(Of String)
    Private m_UC As DuplicateFileCheckTermUC = Nothing
    ''' <summary>
    ''' Header of the single list group; ConfigSave, ConfigScreen and the select-all handler all
    ''' recognise field items by comparing against this text, so it must stay the same across them.
    ''' </summary>
    Private fieldsGroupName As String = "File Fields"

#Region "properties"

    Public Property SelectedFieldNums As List(Of Integer)
        Get
            Return m_SelectedFieldNums
        End Get
        Set(value As List(Of Integer))
            m_SelectedFieldNums = value
        End Set
    End Property

    Public Property SelectedFieldNames As List(Of String)
        Get
            Return m_SelectedFieldNames
        End Get
        Set(value As List(Of String))
            m_SelectedFieldNames = value
        End Set
    End Property

#End Region

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        Dim coll As FileCollection
        Dim f As Field

        ValidateContext(ShortDescription)

        If Context.File Is Nothing Then _
            Throw New Exception(My.Resources.Resources.Routing_Rules_String87 & "-" & My.Resources.Resources.Routing_Rules_String88 & ": " & My.Resources.Resources.Routing_Rules_String15)

        coll = New FileCollection

        ' Each selected field adds one condition holding the current file's value. With no
        ' selected fields only the project filter applies, so any project holding two or more
        ' files yields True.
        For Each number As Integer In m_SelectedFieldNums
            f = Context.Project.Fields.FindField(number)
            ' Numbers no longer present in the project are skipped rather than failing the check.
            If f Is Nothing Then Continue For
            If f.Type = FBEnumerations.FieldType.AutoCounter OrElse _
               f.Type = FBEnumerations.FieldType.DateField OrElse _
               f.Type = FBEnumerations.FieldType.Number Then
                ' Number, date and auto-counter fields get a range whose lower and upper bounds
                ' are both the file's value, for example 42 to 42, which selects only equal
                ' values.
                coll.Filter.Field(number) = Context.File.Field(number)
                coll.Filter.FieldTo(number) = Context.File.Field(number)
            Else
                ' Other field types get a single value with a tilde appended instead of a range.
                coll.Filter.Field(number) = Context.File.Field(number) & "~"
            End If
        Next

        coll.Filter.ProjectID = Context.Project.ProjectID
        Context.Business.GetCollection(coll)

        ' The current file carries its own values and so is counted as well; a total above one
        ' means at least one other file in the project shares every selected value.
        If coll.TotalCount > 1 Then
            Return True
        Else
            Return False
        End If

    End Function

#Region "Overriden Stuff"

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim uc2 = CType(UC, DuplicateFileCheckTermUC)

        ' Rebuilt from scratch, so an unchecked item drops out; the names list is not touched
        ' here.
        m_SelectedFieldNums.Clear()
        For Each lvi As ListViewItem In uc2.lv_FileItems.Items
            If lvi.Group IsNot Nothing AndAlso lvi.Group.Header.Equals(fieldsGroupName) AndAlso lvi.Checked Then
                ' Tag holds the Field object that SetItemInfo attached to the item.
                m_SelectedFieldNums.Add(CType(lvi.Tag, Field).Number)
            End If
        Next
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        ValidateContext(ShortDescription)
        m_UC = New DuplicateFileCheckTermUC
        m_UC.txtDescription.Text = Me.LongDescription
        SetMyListView(m_UC)

        ' For each saved number, scans the items for the field with that number and checks it; a
        ' number with no listed field leaves nothing checked.
        For Each num As Integer In m_SelectedFieldNums
            For Each lvi As ListViewItem In m_UC.lv_FileItems.Items
                If lvi.Group IsNot Nothing AndAlso lvi.Group.Header.Equals(fieldsGroupName) Then
                    If num = CType(lvi.Tag, Field).Number Then
                        m_UC.lv_FileItems.Focus()
                        m_UC.lv_FileItems.Items.Item(lvi.Index).Checked = True
                        m_UC.lv_FileItems.Items.Item(lvi.Index).Focused = True
                        Exit For
                    End If
                End If
            Next
        Next

        ' The handler works on m_UC, so it must be attached to the same control this method
        ' returns.
        AddHandler m_UC.cb_SelectAll.CheckedChanged, AddressOf cb_SelectAll_CheckedChanged
        Return m_UC

    End Function

    ''' <summary>
    ''' The list shows fields in number order because the shared Context.Project.Fields collection
    ''' itself is sorted, which also changes its order for other users of it.
    ''' </summary>
    Private Sub SetMyListView(ByRef uc As DuplicateFileCheckTermUC)

        uc.lv_FileItems.ShowGroups = True
        Dim lvg_fields As New ListViewGroup(fieldsGroupName)
        uc.lv_FileItems.Groups.Add(lvg_fields)

        'Load project fields
        Context.Project.Fields.Sort("Number")
        For Each afield As Field In Context.Project.Fields
            ' Text shows number and name, and Tag keeps the Field so ConfigSave and ConfigScreen
            ' can read its number.
            Dim lvi As ListViewItem = Me.SetItemInfo(String.Format("({0}) {1}", afield.Number, afield.Name), afield.Name.ToUpper, 0, lvg_fields, afield)
            uc.lv_FileItems.Items.Add(lvi)
        Next

    End Sub

    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup,
                                 ByVal field As Field) As ListViewItem
        Dim lvi As New ListViewItem
        lvi.Text = text
        lvi.Name = name
        lvi.ImageIndex = imageindex
        lvi.Group = group
        lvi.Tag = field
        Return lvi
    End Function

    Private Sub cb_SelectAll_CheckedChanged(sender As Object, e As EventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        ' Sets every item in the field group to the checkbox state, overriding individual choices.
        For Each lvg As ListViewGroup In m_UC.lv_FileItems.Groups
            If lvg.Header.Equals(fieldsGroupName) Then
                For Each lvi As ListViewItem In lvg.Items
                    lvi.Checked = cb.Checked
                Next
            End If
        Next
    End Sub

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
    End Function

    Public Overrides ReadOnly Property Image16x16 As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_TemplateMatchAction_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return My.Resources.Resources.Routing_Rules_String98
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Resources.Routing_Rules_String97
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

#End Region

#Region "IARR_ExportImportable Interface"

    ''' <summary>
    ''' Turns the numbers into names; a number whose field is gone is dropped, so the names list can
    ''' be shorter than the numbers list.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        m_SelectedFieldNames.Clear()
        For Each num As Integer In m_SelectedFieldNums
            ' Looks up by field number, whatever its position in the collection.
            Dim fld As Field = Context.Project.Fields.FindField(num)
            If fld IsNot Nothing Then m_SelectedFieldNames.Add(fld.Name)
        Next
        Return
    End Sub

    Public Sub ImportRequest(lineItems As Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        m_SelectedFieldNums.Clear()
        ' Fields are loaded only when not yet filled, so the lookup by name sees the target
        ' project's fields.
        If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
        For Each s As String In m_SelectedFieldNames
            ' Empty names are skipped without an error.
            If s <> "" Then
                Dim fld As Field = Context.Project.Fields.FindField(s)
                If fld Is Nothing Then
                    ' The name goes into the line item so that ImportResolveRequest can find it
                    ' again in m_SelectedFieldNames once a replacement field is chosen.
                    lineItems.Add(New Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", s), Resources.ImportErrorLineItem.ErrorType.FieldFind, di_Guid, s, Context.Business.LoggedInUser.Admin))
                Else
                    m_SelectedFieldNums.Add(fld.Number)
                End If
            End If
        Next
    End Sub

    Public Sub ImportResolveRequest(lineItem As Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' A ResolvedID of zero means no replacement was chosen, and the list is left as it is.
        If lineItem.ResolvedID <> 0 Then
            If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
            Dim newfld As Field = Context.Project.Fields.FindField(lineItem.ResolvedID)
            Dim index As Integer = m_SelectedFieldNames.IndexOf(lineItem.ItemName)
            ' Only the names list changes here; m_SelectedFieldNums still holds what ImportRequest
            ' found.
            m_SelectedFieldNames.Item(index) = newfld.Name
        End If
    End Sub

#End Region

End Class
End Namespace
