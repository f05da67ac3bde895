''' <summary>
''' Buttons close it via DialogResult; callers read ShowDialog's result.
''' </summary>
Public Class StartStencilForm

End Class
