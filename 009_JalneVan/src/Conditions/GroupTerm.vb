' Makes a chosen group the value of a routing-rule term. ConfigScreen lists the groups linked to
' the current project and preselects the stored one, and ConfigSave stores the selected group.
' Evaluate returns that object unchanged. On import, the group is checked by name, and a resolved
' error line replaces it with the group fetched by the resolved id.
Imports JalneVan.Core.BusinessObjects
Imports JalneVan.Core.CoreModels
Imports JalneVan.Globals
Imports JalneVan.Routing_Rules.Interface
Imports ProjectLink.Common

Namespace Conditions
Public Class GroupTerm
    Inherits Term
    Implements IARR_ExportImport

    Private m_Group As Group

#Region "Properties"

    Public Property Group() As Group
        Get
            Return m_Group
        End Get
        Set(value As Group)
            m_Group = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the Group from the first selected item's Tag. With no selection, or a Tag that is not
    ''' a Group, the stored group is kept.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean

        ValidateContext(ShortDescription)

        Dim groupUC As GroupTermUC = CType(UC, GroupTermUC)
        If groupUC.lsvGroups.SelectedItems.Count > 0 Then
            If TypeOf groupUC.lsvGroups.SelectedItems(0).Tag Is Group Then
                m_Group = CType(groupUC.lsvGroups.SelectedItems(0).Tag, Group)
            End If
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As UserControl

        'See if Initialized
        ValidateContext(ShortDescription)

        Dim tempUC As New GroupTermUC

        If Not Context.Business.Groups.Filled Then Context.Business.Groups.Fill()

        ' A group is listed only when one of its projects has the current ProjectID; the group's
        ' projects are filled on demand.
        For Each group As Group In Context.Business.Groups

            If Not group.Projects.Filled Then group.Projects.Fill()
            For Each project As Project In group.Projects
                If project.ProjectID = Context.Project.ProjectID Then
                    Dim tempListViewItem As New ListViewItem(group.Name)
                    tempListViewItem.SubItems.Add(CStr(group.GroupID))
                    tempListViewItem.Tag = group
                    tempUC.lsvGroups.Items.Add(tempListViewItem)
                End If
            Next

        Next

        If m_Group IsNot Nothing Then
            'Find Selected Item in ListView
            Dim li As ListViewItem
            For Each li In tempUC.lsvGroups.Items
                If li.Tag IsNot Nothing Then
                    If TypeOf li.Tag Is Group Then
                        Dim tagGroup As Group = CType(li.Tag, Group)
                        ' Matching is by ID, not by reference, because the stored group may be a
                        ' different object from the freshly loaded ones.
                        If tagGroup.ID = m_Group.ID Then
                            tempUC.lsvGroups.Focus()
                            li.Selected = True
                            li.Focused = True
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        Return tempUC

    End Function

#End Region

#Region "Methods"
    Public Overrides Function Evaluate(ByVal argument As Object) As Object
        'Validate context exists
        ValidateContext(ShortDescription)

        Return m_Group

    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Value returned is a Group."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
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

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' The term is valid only once a group is stored; message is not set.
        Return m_Group IsNot Nothing
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' The value is the Group object itself, not a number or string.
        Return FBEnumerations.RoutingRuleTermEvaluationType.Object
    End Function

#End Region

#Region "IARR_ExportImport"

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub

    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest

        'See if group exists
        If Not Me.Group.Name = "" Then
            ' A group missing from the project yields either a Group error (it does not exist) or
            ' a GroupNotInProject error (it exists elsewhere).
            If Not StencilFunctions.CheckGroupIsInProject(Me.Group.Name, Context) Then
                If Not StencilFunctions.CheckGroupExists(Me.Group.Name, Context) Then
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Group ""{0}""", Me.Group.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Group, di_Guid, Me.Group.Name, Context.Business.LoggedInUser.Admin))
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Group ""{0}"" is not in this project", Me.Group.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GroupNotInProject, di_Guid, Me.Group.Name, Context.Business.LoggedInUser.Admin))
                End If
            Else
                ' A group found in the project is looked up by name, and the first match's GroupID
                ' is copied onto the imported group, so the term refers to the local id.
                Dim gc As New GroupCollection
                gc.Filter.Name = Me.Group.Name
                Context.Business.GetCollection(gc)
                If gc.Count > 0 Then
                    Dim group As Group = gc(0)
                    If group IsNot Nothing Then
                        Me.Group.GroupID = group.GroupID
                    End If
                End If
            End If
        Else
            ' An empty group name is reported as a Group error.
            lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Group ""{0}""", Me.Group.Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Group, di_Guid, Me.Group.Name, Context.Business.LoggedInUser.Admin))
        End If

    End Sub

    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' Only the two group error kinds, raised for this group's name, replace the group with the
        ' object fetched by ResolvedID.
        If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Group Or lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.GroupNotInProject Then
            If lineItem.IsMeCheck(lineItem.ErrType, Me.Group.Name) Then
                Me.Group = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, lineItem.ResolvedID), Group)
            End If
        End If
    End Sub


#End Region

End Class
End Namespace
