Namespace Business

    ''' <summary>
    ''' Settings of the template match that finds OCR words and lines on a page (Line,
    ''' LineCollection, Actions.TemplateMatchAction).
    ''' </summary>
    Public Class LineFinder

        ''' <summary>
        ''' Pixels a word or line may stand off another and still count as on the same line or in
        ''' the same place.
        ''' </summary>
        Public Const FudgeFactor As Integer = 5

        ''' <summary>
        ''' Value a field gets when the template match could not read it.
        ''' </summary>
        Public Const ERRORCODE As String = "$$ERROR$$"

        ''' <summary>
        ''' The business object the match works with.
        ''' </summary>
        Public Shared Property FBBusiness As BaseBusiness

    End Class

End Namespace
