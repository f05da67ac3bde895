' Declares the DocView's Click, DoubleClick and GotFocus events, which hide the inherited control
' events and use this program's own handler types.
Imports Core.Models.Utils
Imports JalneVan.Classes
Imports JalneVan.Classes.FB8
Imports JalneVan.Interfaces.Viewers
Imports Core.Enums
Imports Core.Enums.FB8

Namespace Viewers

    Partial Public Class DocView
        Inherits UserControl
        Implements Interfaces.iDocView

#Region "Members"
#End Region

#Region "Events"

        ''' <summary>
        ''' Shadows hides the inherited event only for code that sees a DocView; handlers attached
        ''' through a UserControl or Control reference bind the base event instead.
        ''' </summary>
        Public Shadows Event Click As ClickEventHandler
        Public Shadows Event DoubleClick As DoubleClickEventHandler
        ''' <summary>
        ''' Also fulfils iDocView's GotFocus, so listeners holding the interface receive this event.
        ''' </summary>
        Public Shadows Event GotFocus As Interfaces.iDocView.GotFocusEventHandler Implements Interfaces.iDocView.GotFocus

#End Region

    End Class

End Namespace
