Namespace Barcode
    ''' <summary>
    ''' Base of the barcode creators: the bar sizes in pixels that GetBarcode draws with.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class CreatorBase
        ''' <summary>
        ''' The defaults are a 1 px narrow bar, a 3 px wide bar (three times the narrow one), 10 px
        ''' of padding and a 50 px height.
        ''' </summary>
        Protected m_BarNarrow As Integer = 1
        Protected m_BarWide As Integer = 3
        Protected m_BarPadding As Integer = 10
        Protected m_BarHeight As Integer = 50

        ''' <summary>
        ''' The setters do no range checks, so any value, including zero or a negative one, reaches
        ''' GetBarcode as it is.
        ''' </summary>
        Public Property BarNarrow As Integer
            Get
                Return m_BarNarrow
            End Get
            Set(value As Integer)
                m_BarNarrow = value
            End Set
        End Property

        Public Property BarWide As Integer
            Get
                Return m_BarWide
            End Get
            Set(value As Integer)
                m_BarWide = value
            End Set
        End Property

        Public Property BarPadding As Integer
            Get
                Return m_BarPadding
            End Get
            Set(value As Integer)
                m_BarPadding = value
            End Set
        End Property

        Public Property BarHeight As Integer
            Get
                Return m_BarHeight
            End Get
            Set(value As Integer)
                m_BarHeight = value
            End Set
        End Property

        ''' <summary>
        ''' Each creator returns the bitmap drawn for CodeString, using the four sizes above.
        ''' </summary>
        Public MustOverride Function GetBarcode(ByVal CodeString As String) As Bitmap
    End Class
End Namespace
