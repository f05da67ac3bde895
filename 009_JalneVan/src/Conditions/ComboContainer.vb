' Holds a diagram item's name, Guid and list position for a combo box; Display and ToString show
' Name, while Value gives the ID as a Guid string.
Namespace Conditions
Public Class ComboContainer
    Property Name As String
    Property ID As Guid
    Property DesItem As DiagramDesigner.DesignerItem
    Property IndexInList As Integer

    Public Overrides Function ToString() As String
        Return Name
    End Function


    Public ReadOnly Property Value As String
        Get
            Return ID.ToString
        End Get
    End Property

    Public ReadOnly Property Display As String
        Get
            Return Name
        End Get
    End Property

End Class

End Namespace
