''' <summary>
''' The project-link choices a web form carries (WebFormData.ProjectLinkList): the linked project and
''' the key and visible value of each file offered (buz).
''' </summary>
Public Class ProjectLinkData
    Public Property ProjectId As Long
    Public Property ProjectName As String = String.Empty
    Public Property buz As List(Of ProjectLinkKeyValue)
End Class

Public Class ProjectLinkKeyValue
    Public Property KeyValue As String = String.Empty
    Public Property KeyVisualValue As String = String.Empty
End Class
