''' <summary>
''' Maps a set of radio buttons to values. The constructor stores one tag object on each button, and
''' Value returns the tag of the first checked button, or checks the first button whose tag equals
''' the given value.
''' </summary>
Public Class RadioGroup
    Private mButtons() As System.Windows.Forms.RadioButton
    Public Sub New(ByVal buttons() As System.Windows.Forms.RadioButton, _
                   ByVal tags() As Object)
        Me.mButtons = buttons
        Dim idx As Integer = 0
        Do While idx < Me.mButtons.Length
            ' Tags are paired with buttons by position, so tags needs at least as many entries as
            ' there are buttons.
            Me.mButtons(idx).Tag = tags(idx)
            System.Threading.Interlocked.Increment(idx)
        Loop
    End Sub
    Public Property Value() As Object
        Get
            For Each button As System.Windows.Forms.RadioButton In Me.mButtons
                If button.Checked = True Then
                    Return button.Tag
                End If
            Next
            Return Nothing
        End Get
        Set(ByVal value As Object)
            For Each button As System.Windows.Forms.RadioButton In Me.mButtons
                If button.Tag.Equals(value) Then
                    button.Checked = True
                    Return
                End If
            Next
            ' Setting a value that no button's tag equals throws.
            Throw New System.Exception("Cannot find radio button to check.")
        End Set
    End Property
End Class
