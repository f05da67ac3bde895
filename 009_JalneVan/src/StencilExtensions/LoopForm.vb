Namespace StencilExtensions
''' <summary>
''' Setup dialog of the Loop stencil (and the read-only view of LoopCondition): the description,
''' what to loop over and, for a custom list, the term that gives the list. CustomListType is kept
''' as given.
''' </summary>
Public Class LoopForm
    Inherits Form

    ''' <summary>
    ''' Context is held for the caller and is not read by any code in this form.
    ''' </summary>
    Public Property Context As RoutingRuleContext
    Public Property CustomListType As Integer

    Friend WithEvents lblDescription As New System.Windows.Forms.Label With {.Text = "Description", .Location = New Point(8, 11), .AutoSize = True}
    Friend WithEvents txtDescription As New TextBox With {.Location = New Point(100, 8), .Width = 330}
    Friend WithEvents lblOption As New System.Windows.Forms.Label With {.Text = "Loop over", .Location = New Point(8, 41), .AutoSize = True}
    Friend WithEvents cboLoopOption As New ComboBox With {.Location = New Point(100, 38), .Width = 330, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents TermUC_LoopCustomList As New Conditions.TermUC With {.Location = New Point(100, 68), .Width = 330}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(274, 110)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(355, 110)}

    Public Sub New()
        Text = "Loop"
        ClientSize = New Size(440, 145)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ShowInTaskbar = False
        ' The combo is filled with every LoopOptionEnum value in declaration order, and the items
        ' are the enum values themselves, so LoopOption can cast SelectedItem straight back and
        ' select an item by value.
        For Each v As DiagramDesigner.Loop.LoopOptionEnum In [Enum].GetValues(GetType(DiagramDesigner.Loop.LoopOptionEnum))
            cboLoopOption.Items.Add(v)
        Next
        Controls.AddRange(New Control() {lblDescription, txtDescription, lblOption, cboLoopOption, TermUC_LoopCustomList, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Property LoopOption As DiagramDesigner.Loop.LoopOptionEnum
        Get
            ' With no selection, such as before the caller sets a value, the getter returns
            ' Unknown instead of failing the cast.
            If cboLoopOption.SelectedItem Is Nothing Then Return DiagramDesigner.Loop.LoopOptionEnum.Unknown
            Return CType(cboLoopOption.SelectedItem, DiagramDesigner.Loop.LoopOptionEnum)
        End Get
        Set(value As DiagramDesigner.Loop.LoopOptionEnum)
            ' Selecting an item raises SelectedIndexChanged, so setting this property also updates
            ' the visibility of the custom list term editor.
            cboLoopOption.SelectedItem = value
        End Set
    End Property

    Private Sub cboLoopOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLoopOption.SelectedIndexChanged
        ' The term editor is shown only while CustomList is chosen. Until the first selection
        ' change it keeps the default visibility of a new control.
        TermUC_LoopCustomList.Visible = LoopOption = DiagramDesigner.Loop.LoopOptionEnum.CustomList
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' OK has no DialogResult of its own, unlike Cancel, so it is set here. Setting it closes
        ' the modal dialog. Because btnOK is the AcceptButton, pressing Enter comes here too.
        DialogResult = DialogResult.OK
    End Sub
End Class
End Namespace
