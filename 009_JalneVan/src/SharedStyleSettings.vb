''' <summary>
''' Defines Windows Forms controls that take the shared viewer font when constructed, a flat white
''' button style, and event data for a tab change that carries both tabs and a settable Cancel flag.
''' </summary>
Public Class BaseStyle_ToolStripLabel
    Inherits ToolStripLabel

    Sub New()
        Font = SharedViewerSettings.SharedViewerFont
    End Sub

End Class
Public Class BaseStyle_ToolStripButton
    Inherits ToolStripButton

    Sub New()

        Font = SharedViewerSettings.SharedViewerFont
    End Sub

End Class

Class BaseStyle_WFButton
    Inherits Button

    Public Sub New()
        Me.Font = SharedViewerSettings.SharedViewerFont
        ' Flat style is what lets the FlatAppearance border and hover colors apply; border size
        ' zero leaves the light gray color unseen.
        Me.FlatStyle = FlatStyle.Flat
        Me.BackColor = Color.White
        Me.FlatAppearance.BorderColor = Color.LightGray
        Me.FlatAppearance.BorderSize = 0
        Me.FlatAppearance.MouseOverBackColor = Color.WhiteSmoke
    End Sub

End Class
Public Class TabPageChangeEventArgs
    Inherits EventArgs

    Private _Selected As TabPage
    Private _PreSelected As TabPage
    Public Cancel As Boolean = False

    Public ReadOnly Property CurrentTab As TabPage
        Get
            Return _Selected
        End Get
    End Property

    Public ReadOnly Property NextTab As TabPage
        Get
            Return _PreSelected
        End Get
    End Property

    Public Sub New(ByVal CurrentTab As TabPage, ByVal NextTab As TabPage)
        _Selected = CurrentTab
        _PreSelected = NextTab
    End Sub

End Class
