' Validates a separator entered in the dialog, then hands it to the base form to save.
' FBObjectUpdate runs its checks in order and returns Cancel at the first failure: the name must
' not be blank, no other separator in the project may use it, there can be only one default, and
' there can be only one $$DATE$$ separator. InitData picks the separator being edited.
' SetRequiredOptions runs on load and on every name change, and locks the Required box for the
' date marker.
Imports JalneVan.BizObj
Imports JalneVan.Core.Business
Imports JalneVan.Core.BizObj

Namespace UI.Forms
Public Class Separator
    Private MyControl As JalneVan.Separator
    Public Overrides Function FBObjectUpdate() As DialogResult

        If SeparatorName.Text.Trim.Length = 0 Then
            HandleError(SeparatorName, My.Resources.Separator_String1)
            Return DialogResult.Cancel
        Else
            ErrorProvider1.SetError(SeparatorName, String.Empty)
        End If
        Dim objProject As JalneVan.Project = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, MyControl.ProjectID), JalneVan.Project)

        ' Reuses the project's own separator collection with a name filter. If the first match has
        ' a different separator ID, the name counts as taken.
        objProject.Separators.Filter.Name = SeparatorName.Text
        objProject.Separators.Fill()

        If objProject.Separators.TotalCount > 0 Then
            If Not objProject.Separators(0).SeparatorID = MyControl.SeparatorID Then
                HandleError(SeparatorName, My.Resources.Separator_String3)
                Return DialogResult.Cancel
            End If
        End If

        ' A fresh collection filtered by project ID supplies the default and date separators for
        ' the checks below.
        Dim objSeparators As SeparatorCollection = New SeparatorCollection
        FBBusiness.WireCollection(objSeparators)

        objSeparators.Filter.ProjectID = MyControl.ProjectID
        objSeparators.Fill()

        Dim objDefaultSeparator As JalneVan.Separator = objSeparators.FindDefaultSeparator()

        If objDefaultSeparator IsNot Nothing Then

            ' Ticking Default is refused only when a default already exists and it belongs to a
            ' different separator.
            If Not MyControl.SeparatorID = objDefaultSeparator.SeparatorID Then
                If FBChkDefault.Checked Then
                    HandleError(FBChkDefault, My.Resources.Separator_Default_ValidationMsg)
                    Return DialogResult.Cancel
                End If
            End If
        End If
        Dim objDateSeparator As JalneVan.Separator = objSeparators.FindDateSeparator
        If objDateSeparator IsNot Nothing Then
            ' ToUpper makes the $$DATE$$ match ignore case, the same test SetRequiredOptions uses.
            If SeparatorName.Text.ToUpper.Equals("$$DATE$$") Then
                If Not MyControl.SeparatorID = objDateSeparator.SeparatorID Then
                    HandleError(SeparatorName, My.Resources.Separator_Date_DuplicationMsg)
                    Return DialogResult.Cancel
                End If
            End If
        End If

        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Separator_String2)
            Return DialogResult.Cancel
        End Try

        Return DialogResult.OK
    End Function

    Private Sub Separator_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = Order
        Order.Select(Order.TextLength, Order.TextLength)
        SetRequiredOptions()
    End Sub
    Private Sub SeparatorName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeparatorName.TextChanged
        SetRequiredOptions()
    End Sub

    ''' <summary>
    ''' The date marker is never required, so its box is cleared and disabled. Any other name
    ''' re-enables the box and reloads the stored Required value.
    ''' </summary>
    Private Sub SetRequiredOptions()
        If SeparatorName.Text.ToUpper.Equals("$$DATE$$") Then
            Required.Checked = False
            Required.Enabled = False
        Else
            Required.Checked = MyControl.Required
            Required.Enabled = True
        End If
    End Sub

    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.Separator
        Else
            MyControl = CType(m_FBObject, JalneVan.Separator)
        End If
        m_CaptionTitle = My.Resources.Separator_String2
    End Sub
    Protected Overrides Sub GetProperties()
        Try
            With MyControl
                MyBase.GetProperties()
            End With
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Separator_String2)
        End Try
    End Sub
End Class
End Namespace
