Namespace Actions
''' <summary>
''' Setup screen of CreateEForm and AnonymousForm: the e-form to create and, when mcb_routeBool is
''' checked, the process to route it to.
''' </summary>
Public Class CreateEFormUC
    Inherits UserControl
    Implements IDataValidatingUserConrol

    Public Property Context As RoutingRuleContext
    Public Property EFormCollection As EformCollection

    ''' <summary>
    ''' No text is given to this label here.
    ''' </summary>
    Friend WithEvents Label4 As New System.Windows.Forms.Label With {.Location = New Point(3, 3), .Size = New Size(400, 40)}
    Friend WithEvents lblEform As New System.Windows.Forms.Label With {.Location = New Point(3, 52), .AutoSize = True, .Text = "E-Form"}
    Friend WithEvents cboEform As New ComboBox With {.Location = New Point(90, 49), .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents mcb_routeBool As New CheckBox With {.Location = New Point(3, 80), .AutoSize = True, .Text = "Route"}
    ''' <summary>
    ''' The route list starts disabled to match the unchecked Route box. Only the CheckedChanged
    ''' handler below enables it.
    ''' </summary>
    Friend WithEvents cboRoute As New ComboBox With {.Location = New Point(90, 78), .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}

    Public Sub New()
        ' The controls are created inline in their field declarations, so the constructor only has
        ' to add them and size the panel to fit.
        Controls.AddRange(New Control() {Label4, lblEform, cboEform, mcb_routeBool, cboRoute})
        Size = New Size(410, 110)
    End Sub

    Private Sub mcb_routeBool_CheckedChanged(sender As Object, e As EventArgs) Handles mcb_routeBool.CheckedChanged
        ' The route list is usable exactly while the Route box is checked. Unchecking it disables
        ' the list but keeps whatever was selected.
        cboRoute.Enabled = mcb_routeBool.Checked
    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Only the e-form choice is required. A checked Route box with no route picked still
        ' passes this check.
        If cboEform.SelectedIndex < 0 Then
            ErrorMessage = "Please select an E-Form."
            Return False
        End If
        Return True
    End Function
End Class
End Namespace
