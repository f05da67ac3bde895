''' <summary>
''' Buttons close it via DialogResult; callers read ShowDialog's result.
''' </summary>
Public Class StartStencilForm

    ''' <summary>
    ''' The start stencil's global script functions, edited on the Global Functions tab.
    ''' </summary>
    Public Property GlobalFunctions() As String
        Get
            Return rtbVBCode.Text
        End Get
        Set(ByVal value As String)
            rtbVBCode.Text = value
        End Set
    End Property

End Class
