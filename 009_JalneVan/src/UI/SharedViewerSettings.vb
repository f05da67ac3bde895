''' <summary>
''' Look shared by the viewer controls (the BaseStyle_* controls take their font from here).
''' </summary>
Public Class SharedViewerSettings

    Public Shared Property SharedViewerFont As Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)

End Class

''' <summary>
''' Tab control in the shared viewer style.
''' </summary>
Public Class BaseStyle_TabControl
    Inherits TabControl

    Public Sub New()
        Me.Font = SharedViewerSettings.SharedViewerFont
    End Sub

End Class
