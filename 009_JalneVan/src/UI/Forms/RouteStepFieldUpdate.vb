' Edits one route step field update through a form: InitData picks the object being edited,
' GetProperties copies its trigger condition into the radio buttons, and FBObjectUpdate validates
' the inputs and writes them back. Before the field list binds, fields already used by other live
' updates in the same parent collection are removed from the list. This stops one collection from
' updating the same field twice.
Namespace UI.Forms
Public Class RouteStepFieldUpdate
    ''' <summary>
    ''' The object being edited is set in InitData, and every other method reads it.
    ''' </summary>
    Private MyControl As JalneVan.RouteStepFieldUpdate

    ''' <summary>
    ''' The parent collection is cached on the first bind and reused on later binds.
    ''' </summary>
    Private _FBFUCol As RouteStepFieldUpdateCollection
    Private _FBProject As Project
    Private _FBRouteStep As RouteStep


    Public Property MyFBProject As Project
        Set(value As Project)
            _FBProject = value
        End Set
        Get
            Return _FBProject
        End Get
    End Property

    Public Property MyFBRouteStep As RouteStep
        Set(value As RouteStep)
            _FBRouteStep = value
        End Set
        Get
            Return _FBRouteStep
        End Get
    End Property

    Private Sub RouteStepFieldUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Focuses the field list and selects its text so typing replaces it at once.
        Me.ActiveControl = FieldToUpdate
        FieldToUpdate.SelectAll()
    End Sub

    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.RouteStepFieldUpdate
        Else
            MyControl = m_FBObject
        End If
        m_CaptionTitle = My.Resources.Route_Step_FieldUpdate_String1
    End Sub


    Protected Overrides Sub GetProperties()

        ' A failure in the base load is reported but does not stop the radio setup.
        Try
            MyBase.GetProperties()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Route_Step_FieldUpdate_String1)
        End Try

        With MyControl
            ' Any other condition value leaves both radios unchecked.
            If .FieldUpdateCondition = FBEnumerations.RouteStepFieldUpdateCondition.OnStepCompleted Then
                rdoStepCompleted.Checked = True
            ElseIf .FieldUpdateCondition = FBEnumerations.RouteStepFieldUpdateCondition.OnStepEntered Then
                rdoStepEntered.Checked = True
            End If
        End With



    End Sub


    Public Overrides Function FBObjectUpdate() As DialogResult

        ' The field is checked before the value, and either failure returns Cancel before anything
        ' is written.
        If FieldToUpdate.SelectedIndex = -1 Then
            HandleError(FieldToUpdate, My.Resources.Route_Step_FieldUpdate_String2)
            Return DialogResult.Cancel
        Else
            ErrorProvider1.SetError(FieldToUpdate, String.Empty)
        End If

        If UpdateFieldValue.Text = String.Empty Then
            HandleError(UpdateFieldValue, My.Resources.Route_Step_FieldUpdate_String3)
            Return DialogResult.Cancel
        Else
            ErrorProvider1.SetError(UpdateFieldValue, String.Empty)
        End If


        ' If the base update fails, the object's own fields stay unchanged.
        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Route_Step_FieldUpdate_String1)
            Return DialogResult.Cancel
        End Try

        ' With neither radio checked, the existing condition is kept.
        If rdoStepCompleted.Checked Then
            MyControl.FieldUpdateCondition = FBEnumerations.RouteStepFieldUpdateCondition.OnStepCompleted
        ElseIf rdoStepEntered.Checked Then
            MyControl.FieldUpdateCondition = FBEnumerations.RouteStepFieldUpdateCondition.OnStepEntered
        End If

        MyControl.UpdateFieldNumber = FieldToUpdate.SelectedValue
        MyControl.UpdateFieldValue = UpdateFieldValue.Text


        Return DialogResult.OK

    End Function


    Private Sub FieldToUpdate_FBBeforeBind(items As DataSet) Handles FieldToUpdate.FBBeforeBind


        If _FBFUCol Is Nothing Then
            _FBFUCol = MyControl.Parent
        End If

        ' With no parent, the full field list binds unfiltered.
        If _FBFUCol Is Nothing Then
            Exit Sub
        End If


        'here with the assumption that it is the RouteStepFieldUpdateCollection
        Dim f As JalneVan.RouteStepFieldUpdate

        'first, remove all already selected fields
        For Each f In _FBFUCol
            ' Deleted siblings no longer claim a field.
            If f.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete Then Continue For
            ' Keeps this object's own field in the list so its current selection still appears.
            If f.UpdateFieldNumber = MyControl.UpdateFieldNumber Then Continue For 'remember not to remove the field for this object
            ' For example, if a sibling uses field 5, the filter Number=5 finds that row, and
            ' Delete drops it from the view.
            items.Tables(0).DefaultView.RowFilter = "Number=" & f.UpdateFieldNumber.ToString
            If items.Tables(0).DefaultView.Count > 0 Then
                items.Tables(0).DefaultView(0).Delete()
            End If
            ' Clears the filter so the next sibling and the final binding see all remaining rows.
            items.Tables(0).DefaultView.RowFilter = String.Empty
        Next

    End Sub
End Class
End Namespace
