' Provides a routing-rule term that lets a user pick a DocuSign signing group and returns that
' group's ID when evaluated. ConfigScreen fills a list control with the account's signing groups,
' using each group's ID as the item Name, and reselects the stored choice. ConfigSave copies the
' selected item's Name back into m_ItemName. Evaluate later looks up that stored value through
' DocuSignHelper and returns the group's signingGroupId, or Nothing when no group is found.
Imports JalneVan.DocuSign
Namespace Conditions
Public Class DocuSignGroupTerm
    Inherits Term

    ''' <summary>
    ''' Holds the chosen group's ID (the list item Name), or "Not Set" after a save with no
    ''' selection; empty or Nothing means no choice yet.
    ''' </summary>
    Private m_ItemName As String
    Private ReadOnly _fbHelperDocuSign As New JalneVan.DocuSign.Helpers.FBHelper

    Public Property ItemName() As String
        Get
            Return m_ItemName
        End Get
        Set(ByVal value As String)
            m_ItemName = value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim DocuSignGroupTermUC As DocuSignGroupTermUC = UC
        ' Only the first selected item counts; with none selected the value becomes "Not Set",
        ' which Evaluate then passes to GetSigningGroup.
        If DocuSignGroupTermUC.lv_DocItems.SelectedItems.Count > 0 Then
            'O.K.
            m_ItemName = DocuSignGroupTermUC.lv_DocItems.SelectedItems.Item(0).Name
        Else
            m_ItemName = "Not Set"
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim ConfigScreenUC1 As New DocuSignGroupTermUC
        ValidateContext(ShortDescription)

        ' When integration is off, the user sees a warning and gets an empty control, so saving it
        ' stores "Not Set".
        If Not _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
            MessageBox.Show("DocuSign Integration is not enabled.", "DocuSign Signing Groups", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ConfigScreenUC1
        End If

        SetMyListView(ConfigScreenUC1)

        ' Preselects the saved group by matching m_ItemName to item Names; an empty value stops at
        ' the first item, and "Not Set" matches nothing.
        For Each item As ListViewItem In ConfigScreenUC1.lv_DocItems.Items
            If m_ItemName <> "" Then
                If m_ItemName = item.Name Then
                    ConfigScreenUC1.lv_DocItems.Focus()
                    ConfigScreenUC1.lv_DocItems.Items(item.Index).Selected = True
                    ConfigScreenUC1.lv_DocItems.Items(item.Index).Focused = True
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        Return ConfigScreenUC1
    End Function

    Private Sub SetMyListView(ByRef uc As DocuSignGroupTermUC)
        ' Add list of signing groups.
        Try

            Dim fbhelper As New JalneVan.DocuSign.Helpers.FBHelper
            Dim docUsignAcct As JalneVan.DocuSign.AccountInfo = fbhelper.GetDocuSignAccountInfo(Context.Business)
            Dim docuSignHelper As New JalneVan.DocuSign.Helpers.DocuSignHelper(docUsignAcct)
            Dim lg As JalneVan.DocuSign.SigningGroupCollection = docuSignHelper.GetSigningGroups

            ' Each group becomes one item that shows groupName and carries signingGroupId as the
            ' Name that ConfigSave stores.
            For Each usersigninggroup As JalneVan.DocuSign.SigningGroup In lg.groups
                Dim item As System.Windows.Forms.ListViewItem = SetItemInfo(usersigninggroup.groupName, usersigninggroup.signingGroupId, 0, Nothing)
                uc.lv_DocItems.Items.Add(item)
            Next

        Catch ex As Exception
            ' Any failure while fetching account info or groups lands here, leaving the list with
            ' whatever items were added before the error.
            MessageBox.Show("Signing Groups are not available with your DocuSign Account. Please contact DocuSign for more information.", "DocuSign Signing Groups", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup) As ListViewItem
        Dim item As New ListViewItem
        item.Text = text
        item.Name = name
        item.ImageIndex = imageindex
        item.Group = group
        Return item
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        ' Evaluation requires a current document, although only the business and the stored group
        ' ID are used below.
        If Context.Document Is Nothing Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String10 & "-" & ShortDescription & ": " & My.Resources.Resources.Routing_Rules_String17)
        End If
        Dim fbhelper As New JalneVan.DocuSign.Helpers.FBHelper

        Dim docUsignAcct As JalneVan.DocuSign.AccountInfo = fbhelper.GetDocuSignAccountInfo(Context.Business)

        Dim docuSignHelper As New JalneVan.DocuSign.Helpers.DocuSignHelper(docUsignAcct)
        ' A fresh lookup is made on every evaluation; when it returns no group, the term evaluates
        ' to Nothing.
        Dim signinggroup As SigningGroup = docuSignHelper.GetSigningGroup(Me.m_ItemName)

        ' Return Group ID
        If Not (signinggroup Is Nothing) Then
            Return signinggroup.signingGroupId
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' Both branches report String, so the result type does not depend on whether a group is
        ' chosen.
        If Me.m_ItemName IsNot Nothing Then
            Return FBEnumerations.RoutingRuleTermEvaluationType.String
        Else
            Return FBEnumerations.RoutingRuleTermEvaluationType.String
        End If
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a DocuSign Group ID."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "DocuSign Group ID"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return MyBase.ToString + String.Format(": {0}", m_ItemName)
    End Function

    ''' <summary>
    ''' Always accepts, so a term saved as "Not Set" still passes validation.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

End Class
End Namespace
