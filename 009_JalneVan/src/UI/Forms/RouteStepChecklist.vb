' Edits a JalneVan.RouteStepChecklist in a form: InitData picks a new or existing object, Load
' focuses the name box, and FBObjectUpdate checks the name before running the base update.
Imports JalneVan.UI.Forms
Namespace UI.Forms
Public Class RouteStepChecklist : Inherits BaseControl
    Dim MyControl As JalneVan.RouteStepChecklist

    Private Sub RouteStepTask_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = Me.txtName
        ' With the start at the text's end, the caret lands after the existing name instead of
        ' selecting it.
        Me.txtName.Select(Me.txtName.TextLength, Me.txtName.TextLength)

    End Sub

    Protected Overrides Sub InitData()
        ' A Nothing m_FBObject means a new checklist; otherwise the CType cast throws if the
        ' object is another type.
        If (Me.m_FBObject Is Nothing) Then
            Me.MyControl = New JalneVan.RouteStepChecklist()
        Else
            Me.MyControl = CType(Me.m_FBObject, JalneVan.RouteStepChecklist)
        End If

        Me.m_CaptionTitle = My.Resources.Route_Step_Checklist_String1
    End Sub

    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()
        Catch exp As Exception
            ' A base failure is reported here and not rethrown.
            FBFunctions.HandleError(My.Resources.Route_Step_Checklist_String1)
        End Try

        With Me.MyControl
        End With

    End Sub

    Public Overrides Function FBObjectUpdate() As DialogResult
        ' Whitespace-only names count as empty, and Cancel returns before the base update runs.
        If Me.txtName.Text.Trim.Length = 0 Then
            Me.HandleError(Me.txtName, My.Resources.Route_Step_Checklist_String2)

            Return DialogResult.Cancel
        Else
            ErrorProvider1.SetError(Me.txtName, String.Empty)
        End If

        Try
            MyBase.FBObjectUpdate()
        Catch exp As Exception
            FBFunctions.HandleError("Error in Route Step Check List Update", exp)
            ' Callers get OK only when both validation and the base update succeed.
            Return DialogResult.Cancel
        End Try

        Return DialogResult.OK
    End Function
End Class
End Namespace
