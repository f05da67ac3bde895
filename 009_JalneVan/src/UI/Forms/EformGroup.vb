' Dialog for editing an eform group. InitData takes the object being edited, or a new one, and
' finds its owning business, project and eform. The two fill routines read these to load the eform
' and group combo boxes with name/ID pairs. Each combo shows the Key as its text and uses the
' Value as the selected ID. Saving passes straight to the base update.
Imports System.Drawing.Printing
Namespace UI.Forms
Public Class EformGroup

#Region " Private Variables"

    Private MyControl As JalneVan.EformGroup
    Private _FBProject As JalneVan.Project = Nothing
    Private _EFormTypeList As ArrayList = Nothing
    Private _GroupTypeList As ArrayList = Nothing
    Private _FBEForm As JalneVan.Eform = Nothing
#End Region

    ''' <summary>
    ''' Lists every eform in the project except the one that owns this group, matching by name. For
    ''' example, eforms A, B and C with owner B give A and C. If no other eform exists, the combo
    ''' keeps whatever data source it had before.
    ''' </summary>
    Private Sub fillEFormType()
        Dim fbEFormBinder As JalneVan.Eform

        Dim fbEFormList As JalneVan.Eform
        _EFormTypeList = New ArrayList

        ' Loads the project's eforms on first use so the loop below has them to read.
        If _FBProject.Eforms.Filled = False Then _FBProject.Eforms.Fill()

        fbEFormBinder = _FBEForm

        If Not _FBProject Is Nothing AndAlso _FBProject.Eforms.Count > 0 Then
            For Each fbEFormList In _FBProject.Eforms()
                If fbEFormBinder.Name <> fbEFormList.Name Then
                    _EFormTypeList.Add(New KeyValuePair(Of String, Long)(fbEFormList.Name, fbEFormList.EformID))
                End If
            Next
        End If

        With Me.cboEforms
            If _EFormTypeList.Count > 0 Then
                .DataSource = _EFormTypeList
                .DisplayMember = "Key"
                .ValueMember = "Value"
            End If
        End With

        fbEFormBinder = Nothing

    End Sub
    Private Sub fillGroupType()
        Dim fbGroup As JalneVan.Group

        ' Groups come from the business found in InitData, not from the project, and are loaded on
        ' first use.
        If m_FBBusiness.Groups.Filled = False Then m_FBBusiness.Groups.Fill()

        _GroupTypeList = New ArrayList
        If m_FBBusiness.Groups.Count > 0 Then
            For Each fbGroup In m_FBBusiness.Groups
                _GroupTypeList.Add(New KeyValuePair(Of String, Long)(fbGroup.Name, fbGroup.GroupID))
            Next

            ' The combo is bound only when at least one group was found.
            With Me.cboGroups
                If _GroupTypeList.Count > 0 Then
                    .DataSource = _GroupTypeList
                    .DisplayMember = "Key"
                    .ValueMember = "Value"
                End If
            End With
        End If

    End Sub
    Private Sub EformGroup_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = cboEForms
        cboEForms.Focus()
    End Sub
    Protected Overrides Sub InitData()

        If m_FBObject Is Nothing Then
            ' No object was passed in, so a new eform group is edited.
            MyControl = New JalneVan.EformGroup
        Else
            MyControl = CType(m_FBObject, JalneVan.EformGroup)
        End If
        m_CaptionTitle = My.Resources.Eform_Group_String1

        ' The business, project and owning eform are found from the edited object; the fill
        ' routines read these fields.
        m_FBBusiness = MyControl.FindParent(FBEnumerations.ObjectType.Business)
        _FBProject = CType(MyControl.FindParent(FBEnumerations.ObjectType.Project), JalneVan.Project)
        _FBEForm = CType(MyControl.FindParent(FBEnumerations.ObjectType.Eform), JalneVan.Eform)


    End Sub
    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()

        Catch ex As Exception
            ' A failure while reading properties is reported with a resource message and does not
            ' propagate.
            FBFunctions.HandleError(My.Resources.Eform_Group_String2)
        End Try
    End Sub
    ''' <summary>
    ''' The base update's result is discarded, so the dialog reports OK once the base call returns.
    ''' An exception from that call is not caught here.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        MyBase.FBObjectUpdate()
        Return windows.forms.DialogResult.OK
    End Function

End Class
End Namespace
