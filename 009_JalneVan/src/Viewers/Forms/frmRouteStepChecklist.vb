' A dialog lists the checklist items of a route step, followed by those of an optional route step
' task, as checkable entries, and saves which ones the user ticked back onto the routed item. The
' caller sets RoutedItemToProcess, RouteStep, and optionally RouteStepTask, Prompt and RequiredOK
' before showing the form, because Load builds the list from them. On OK, each entry is matched to
' the routed item's checklist by RouteStepChecklistID. It is flagged as kept, added or removed,
' then Sync is called and the dialog returns OK.
Imports JalneVan.Business
Imports Core.Models.Enums

Namespace Viewers.Forms
Friend Class frmRouteStepChecklist

    ''' <summary>
    ''' Filled only as a side effect of assigning RoutedItemToProcess, and SetChecklist refuses to
    ''' proceed quietly when it is still Nothing.
    ''' </summary>
    Private m_Business As JalneVan.Business.Standard = Nothing

    Private m_RoutedItem As RoutedItem = Nothing
    Private m_RouteStep As RouteStep = Nothing
    Private m_RouteStepTask As RouteStepTask = Nothing
    Private m_Prompt As String = Nothing
    Private m_Checklist_Checked As New RouteStepChecklistCollection
    ''' <summary>
    ''' Defaults to False, so the required-item check in OK_Button_Click is skipped unless the
    ''' caller turns it on.
    ''' </summary>
    Private m_RequiredOK As Boolean = False

    'we need routed item set here, so that we have access to all of our
    'standard properties for saving - otherwise, resorting to some scary stuff!
    Public Property RoutedItemToProcess() As RoutedItem
        Get
            Return m_RoutedItem
        End Get
        Set(ByVal Value As RoutedItem)
            m_RoutedItem = Value
            ' Assigning also resolves the business ancestor through FindParent, so the value must
            ' not be Nothing or this call throws.
            m_Business = CType(m_RoutedItem.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
        End Set
    End Property

    Public Property RouteStep() As RouteStep
        Get
            Return m_RouteStep
        End Get
        Set(ByVal Value As RouteStep)
            m_RouteStep = Value
        End Set
    End Property

    Public Property RouteStepTask() As RouteStepTask
        Get
            Return m_RouteStepTask
        End Get
        Set(ByVal Value As RouteStepTask)
            m_RouteStepTask = Value
        End Set
    End Property

    Public Property Prompt() As String
        Get
            Return m_Prompt
        End Get
        Set(ByVal Value As String)
            m_Prompt = Value
        End Set
    End Property

    Public Property RequiredOK As Boolean
        Get
            Return Me.m_RequiredOK
        End Get
        Set(ByVal value As Boolean)
            Me.m_RequiredOK = value
        End Set
    End Property

    Private Sub frmRouteStepChecklist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not String.IsNullOrWhiteSpace(m_Prompt) Then
            lblPrompt.Text = m_Prompt
            ' The form grows by the label height plus 20 pixels only for a non-blank prompt, e.g.
            ' a 40-pixel label on a 200-pixel form gives 260.
            Height = lblPrompt.Height + Height + 20
        End If

        ' The list is built at Load time, so every property must already be set when the form is
        ' shown.
        SetChecklist()

    End Sub

    Private Sub SetChecklist()

        If m_Business Is Nothing OrElse m_RouteStep Is Nothing OrElse m_RoutedItem Is Nothing Then
            FBFunctions.HandleError("Could not set checklist.  The RoutedItem was either empty or not wired correctly.")
        End If

        Try
            ' Sorting on ChecklistOrder before Fill fixes the order in which the items appear in
            ' the list view.
            m_RouteStep.Checklist.Sort("ChecklistOrder")
            m_RouteStep.Checklist.Fill()

            If Not m_RouteStepTask Is Nothing Then
                m_RouteStepTask.Checklist.Sort("ChecklistOrder")
                m_RouteStepTask.Checklist.Fill()
            End If

            'Default position for the checklist
            If m_RouteStep.Checklist.Count >= 0 Then
                ' The routed item's checklist holds the entries saved earlier, and it is loaded so
                ' each row can be pre-checked against it.
                m_RoutedItem.Checklist.Fill()
                For Each checklistitem As RouteStepChecklist In m_RouteStep.Checklist
                    Dim lvi As New ListViewItem
                    ' Required items get a leading asterisk, e.g. a required item named "Sign
                    ' form" shows as "*Sign form".
                    lvi.Text = IIf(checklistitem.Required, "*", String.Empty) & checklistitem.Name
                    lvi.ToolTipText = checklistitem.Description
                    ' The Tag keeps the checklist object itself, which OK_Button_Click reads back
                    ' to match and save.
                    lvi.Tag = checklistitem

                    'we need to set the checkbox if this item is checked
                    For Each routeditemchecklistitem As RouteStepChecklist In m_RoutedItem.Checklist
                        ' Checked is reassigned on every pass and the loop stops at the first
                        ' match, so a row ends up checked only if some saved entry has the same
                        ' ID; an empty saved checklist leaves it unchecked.
                        lvi.Checked = (routeditemchecklistitem.RouteStepChecklistID = checklistitem.RouteStepChecklistID)
                        If lvi.Checked Then Exit For
                    Next
                    lvRSChecklist.Items.Add(lvi)
                Next
            End If
            ' Task items are appended after the step items in the same list view, and saving
            ' treats both kinds alike.
            If Not m_RouteStepTask Is Nothing Then
                If m_RouteStepTask.Checklist.Count >= 0 Then
                    m_RoutedItem.Checklist.Fill()
                    For Each checklistitem As RouteStepChecklist In m_RouteStepTask.Checklist
                        Dim lvi As New ListViewItem
                        lvi.Text = IIf(checklistitem.Required, "*", String.Empty) & checklistitem.Name
                        lvi.ToolTipText = checklistitem.Description
                        lvi.Tag = checklistitem

                        'we need to set the checkbox if this item is checked
                        For Each routeditemchecklistitem As RouteStepChecklist In m_RoutedItem.Checklist
                            lvi.Checked = (routeditemchecklistitem.RouteStepChecklistID = checklistitem.RouteStepChecklistID)
                            If lvi.Checked Then Exit For
                        Next
                        lvRSChecklist.Items.Add(lvi)
                    Next
                End If
            End If

        Catch ex As Exception
            'Report the failure and block saving from an incomplete checklist.
            FBFunctions.HandleError("Could not set checklist.  " & ex.Message)
            OK_Button.Enabled = False
        End Try

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'before saving, we need to make sure that required items have been checked
        If Me.m_RequiredOK Then
            For Each lvi As ListViewItem In lvRSChecklist.Items
                If Not lvi.Tag Is Nothing AndAlso TypeOf lvi.Tag Is RouteStepChecklist Then
                    'get the routeitem checklist object
                    Dim thischecklistitem As RouteStepChecklist = CType(lvi.Tag, RouteStepChecklist)
                    'If it is required, we need it checked
                    If thischecklistitem.Required And Not lvi.Checked Then
                        MessageBox.Show(My.Resources.Document_Viewer_String126)
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Reconciliation: checked and already saved resets the flag to None; checked and not saved
        ' adds the item with Added; unchecked and saved marks it Removed; unchecked and not saved
        ' changes nothing.
        For Each lvi As ListViewItem In lvRSChecklist.Items
            If Not lvi.Tag Is Nothing AndAlso TypeOf lvi.Tag Is RouteStepChecklist Then
                'get the routeitem checklist object
                Dim thischecklistitem As RouteStepChecklist = CType(lvi.Tag, RouteStepChecklist)
                Dim thisrichecklistitem As RouteStepChecklist = m_RoutedItem.Checklist.FindRouteStepChecklist(thischecklistitem.RouteStepChecklistID)
                If lvi.Checked Then
                    If Not thisrichecklistitem Is Nothing Then
                        thisrichecklistitem.SyncFlag = ObjectSyncFlag.None
                    Else
                        m_RoutedItem.Checklist.Add(thischecklistitem)
                        ' The flag is set on the same object that was just added to the routed
                        ' item's checklist.
                        thischecklistitem.SyncFlag = ObjectSyncFlag.Added
                    End If
                Else
                    If Not thisrichecklistitem Is Nothing Then
                        'Remove the item
                        thisrichecklistitem.SyncFlag = ObjectSyncFlag.Removed
                    Else
                        'do nothing..
                    End If
                End If
            End If
        Next

        ' Sync runs once, after every row has set its flag.
        m_RoutedItem.Checklist.Sync()

        ' Setting DialogResult closes a form shown with ShowDialog and reports OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub lvRSChecklist_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvRSChecklist.ItemChecked

    End Sub

End Class
End Namespace
