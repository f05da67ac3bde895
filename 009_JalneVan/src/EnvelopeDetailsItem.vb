''' <summary>
''' Before loading, fits its width to the parent's width less 25, and caps the details label at its
''' own parent's width less 60, with heights left unbounded.
''' </summary>
Public Class EnvelopeDetailsItem

    Protected Overrides Sub OnLoad(e As System.EventArgs)
        Me.Width = Parent.Width - 25
        MaximumSize = New Drawing.Size(Me.Width, 0)
        lblDetails.MaximumSize = New Drawing.Size(lblDetails.Parent.Width - 60, 0)
        MyBase.OnLoad(e)
    End Sub

End Class
