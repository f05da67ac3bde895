Namespace UI.Forms

    ''' <summary>
    ''' Entry of a related-indexing look-up list: the file found and the text shown for it.
    ''' </summary>
    Public Class LookupItem
        Public Property File As File
        Public Property Description As String = String.Empty

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

End Namespace
