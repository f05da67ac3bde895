Namespace Actions
''' <summary>
''' Sends an e-mail built from terms (see OEM_SendEmail), set up with SendEmailUC, which adds the
''' attachment settings: the routed document, or the documents of the divider a term names.
''' </summary>
Public Class SendEmail
    Inherits OEM_SendEmail

    ''' <summary>
    ''' These names are added to the included-items list after the project's field names. ConfigSave
    ''' stores the text of each checked row, so these entries are kept by name in the same way as
    ''' fields.
    ''' </summary>
    Private Shared ReadOnly FixedItems As String() = {"Routed Date", "Routed By", "Routed Item Due Date", "Workflow Comment"}

    Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim ctl As SendEmailUC = CType(UC, SendEmailUC)
        Title = ctl.txtTitle.Text
        FromEmail = ctl.TermUCFrom.Term
        ToEmail = ctl.TermUCTo.Term
        Subject = ctl.TermUCSubject.Term
        Body = ctl.TermUCBody.Term
        ' IncludeItems is rebuilt from the checked rows on every save, so unchecking a row removes
        ' it. The stored order follows the list view's row order.
        IncludeItems = New List(Of String)
        For Each lvItem As ListViewItem In ctl.lv_IncludedItems.Items
            If lvItem.Checked Then IncludeItems.Add(lvItem.Text)
        Next
        AttachRoutedDoc = ctl.cbRoutedDoc.Checked
        AttachDivider = ctl.divTermUC.Term
        ' When the combo has no selection (index -1), DocSelectType keeps its previous value.
        If ctl.cboDocument.SelectedIndex >= 0 Then DocSelectType = ctl.cboDocument.SelectedIndex
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim ctl As New SendEmailUC
        ctl.txtTitle.Text = Title
        ctl.Label4.Text = String.Format("Description: {0}", LongDescription)
        ' All five term controls get this action's Context before their terms are assigned below.
        For Each t As Conditions.TermUC In {ctl.TermUCFrom, ctl.TermUCTo, ctl.TermUCSubject, ctl.TermUCBody, ctl.divTermUC}
            t.Context = Context
        Next
        ctl.TermUCFrom.Term = FromEmail
        ctl.TermUCTo.Term = ToEmail
        ctl.TermUCSubject.Term = Subject
        ctl.TermUCBody.Term = Body
        ctl.divTermUC.Term = AttachDivider
        ctl.cbRoutedDoc.Checked = AttachRoutedDoc
        ctl.cboDocument.Items.Clear()
        ' The DocsInDivider values are added in enum order. DocSelectType is saved and restored as
        ' a list position, not as an enum value.
        For Each v As FBEnumerations.DocsInDivider In [Enum].GetValues(GetType(FBEnumerations.DocsInDivider))
            ctl.cboDocument.Items.Add(v)
        Next
        ctl.cboDocument.SelectedIndex = DocSelectType
        ' The project's fields are filled only when the collection is not yet filled.
        If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
        For Each fld As Field In Context.Project.Fields
            ' Fields with an empty name are skipped. Each row keeps its Field in Tag.
            If Not String.IsNullOrEmpty(fld.Name) Then ctl.lv_IncludedItems.Items.Add(New ListViewItem(fld.Name) With {.Tag = fld})
        Next
        For Each s As String In FixedItems
            ctl.lv_IncludedItems.Items.Add(s)
        Next
        ' When IncludeItems is Nothing, every row stays unchecked. A saved name that no longer
        ' matches any row is not shown, and the next save drops it because the list is rebuilt
        ' from the rows.
        If IncludeItems IsNot Nothing Then
            For Each lvItem As ListViewItem In ctl.lv_IncludedItems.Items
                lvItem.Checked = IncludeItems.Contains(lvItem.Text)
            Next
        End If
        Return ctl
    End Function
End Class
End Namespace
