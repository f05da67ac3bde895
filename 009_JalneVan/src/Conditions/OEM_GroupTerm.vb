' A routing-rule term that yields one Group object. ConfigScreen fills the editor list with the
' business's groups that contain the context project and preselects the stored group. ConfigSave
' reads the first selected row back into m_Group. Evaluate returns that group, and Validate passes
' only once it is set. During import, ImportRequest checks the group's name against the project
' and the business and logs a line item when the name is missing, and ImportResolveRequest later
' swaps in the object the user resolved.
Imports JalneVan.Core.Models

Namespace Conditions
    Public Class OEM_GroupTerm
        Inherits Term
        Implements IARR_ExportImport

        ''' <summary>
        ''' The chosen group. It stays Nothing until it is saved from the screen or imported, and
        ''' ToString and Validate treat Nothing as unselected.
        ''' </summary>
        Private m_Group As Group
        Public Property Group() As Group
            Get
                Return m_Group
            End Get
            Set(ByVal value As Group)
                m_Group = value
            End Set
        End Property

        Public Sub New()
        End Sub


        ''' <summary>
        ''' The control is converted without a type check, so UC must be the OEM_GroupTermUC built
        ''' by ConfigScreen. With no selection, or a tag that is not a Group, the previous group is
        ''' kept and True is still returned.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
            Me.ValidateContext(Me.ShortDescription)
            Dim GroupTermUC As OEM_GroupTermUC = UC
            If GroupTermUC.lsvGroups.SelectedItems.Count > 0 Then
                If TypeOf GroupTermUC.lsvGroups.SelectedItems(0).Tag Is Group Then
                    m_Group = CType(GroupTermUC.lsvGroups.SelectedItems(0).Tag, Group)
                End If
            End If
            Return True
        End Function

        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            Me.ValidateContext(Me.ShortDescription)
            Dim UC As New OEM_GroupTermUC

            ' Groups are loaded lazily, so the business collection is filled only when it has not
            ' been filled yet.
            If Me.Context.Business.Groups.Filled = False Then
                Me.Context.Business.Groups.Fill()
            End If

            ' A group is listed only if one of its projects has the context project's ProjectID,
            ' after that group's own project list is filled on demand.
            For Each Group As Group In Me.Context.Business.Groups
                If Group.Projects.Filled = False Then Group.Projects.Fill()
                For Each grpProject As Project In Group.Projects
                    If grpProject.ProjectID = Me.Context.Project.ProjectID Then
                        Dim lsvi As New ListViewItem(Group.Name)
                        ' The second column shows the group ID, and the Tag holds the Group object
                        ' that ConfigSave reads back.
                        lsvi.SubItems.Add(Group.GroupID)
                        lsvi.Tag = Group
                        UC.lsvGroups.Items.Add(lsvi)
                    End If
                Next
            Next

            ' Matching is by ID, not by reference, so a stored group that came from an earlier
            ' load or from an import still finds its row.
            If Not m_Group Is Nothing Then
                For Each lsi As ListViewItem In UC.lsvGroups.Items
                    If lsi.Tag IsNot Nothing Then
                        If TypeOf lsi.Tag Is Group Then
                            Dim g As Group = lsi.Tag
                            If g.ID = m_Group.ID Then
                                ' The list is focused before the row is selected so the
                                ' preselection shows when the screen opens, and only the first
                                ' match is selected.
                                UC.lsvGroups.Focus()
                                lsi.Selected = True
                                lsi.Focused = True
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
            Return UC
        End Function

        ''' <summary>
        ''' The argument is ignored, and the result is the stored group, which can be Nothing.
        ''' </summary>
        Public Overrides Function Evaluate(ByVal argument As Object) As Object
            Me.ValidateContext(Me.ShortDescription)
            Return m_Group
        End Function

        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.ARR_ReassignToUser
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "Value returned is a Group."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "Group"
            End Get
        End Property

        Public Overrides Function ToString() As String
            If m_Group Is Nothing Then
                Return "Group: Unselected"
            Else
                Return String.Format("Group '{0}'", m_Group.Name)
            End If
        End Function

        ''' <summary>
        ''' message is never set, so a caller gets no text when no group is chosen.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return (Not m_Group Is Nothing)
        End Function

        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return FBEnumerations.RoutingRuleTermEvaluationType.Object
        End Function

#Region " Export Import ARR "
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

        End Sub

        ''' <summary>
        ''' There are three outcomes. A name unknown to the business logs MissingObject. A name that
        ''' exists but is outside the project logs MissingObjectInProject. A name in the project has
        ''' its GroupID refreshed. Me.Group must not be Nothing, because its Name is read first.
        ''' </summary>
        Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As Guid) Implements IARR_ExportImport.ImportRequest

            ' In VB a Nothing string equals "", so an empty or missing name also falls to the
            ' MissingObject branch at the end.
            If Not Me.Group.Name = "" Then
                If Not StencilFunctions.CheckGroupIsInProject(Me.Group.Name, Me.Context) Then
                    If Not StencilFunctions.CheckGroupExists(Me.Group.Name, Me.Context) Then
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Group ""{0}""", Me.Group.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingObject, di_Guid, Me.Group.Name, Me.Context.Business.LoggedInUser.Admin))
                    Else
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Group ""{0}"" is not in this project", Me.Group.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingObjectInProject, di_Guid, Me.Group.Name, Me.Context.Business.LoggedInUser.Admin))
                    End If
                Else    'Get Group Object ID
                    ' The lookup filters by name only. If several groups share the name, the first
                    ' one returned supplies the ID, and if none is returned the GroupID stays as
                    ' imported.
                    Dim sgCol As New JalneVan.GroupCollection
                    sgCol.Filter.Name = Me.Group.Name
                    Me.Context.Business.GetCollection(sgCol)

                    If sgCol.Count > 0 Then
                        Dim gr As JalneVan.Group = sgCol(0)
                        If gr IsNot Nothing Then Me.Group.GroupID = gr.GroupID
                    End If
                End If
            Else
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Group ""{0}""", Me.Group.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingObject, di_Guid, Me.Group.Name, Me.Context.Business.LoggedInUser.Admin))
            End If
        End Sub

        Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            ' Only the two missing-object kinds apply, and IsMeCheck ties the item to this group's
            ' name, so resolutions meant for other terms are ignored. A match replaces the whole
            ' group with the object fetched by the resolved ID.
            If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingObject Or lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingObjectInProject Then
                If lineItem.IsMeCheck(lineItem.ErrType, Me.Group.Name) Then
                    Me.Group = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, lineItem.ResolvedID)
                End If
            End If
        End Sub

#End Region


    End Class
End Namespace
