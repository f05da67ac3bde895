Imports DiagramDesigner

''' <summary>
''' Helpers of the process designer's compiler: which connections of a diagram lead into or out of
''' a designer item.
''' </summary>
<CLSCompliant(False)>
Public Class DesignCompiler

    Public Enum ConnectionType
        ''' <summary>Connections that end at the item (from its parents).</summary>
        Parents
        ''' <summary>Connections that start at the item (to its children).</summary>
        Children
    End Enum

    ''' <summary>
    ''' The connections of the list, in list order, whose sink (Parents) or source (Children) sits
    ''' on dItem.
    ''' </summary>
    Public Shared Function GetConnections(ByVal type As ConnectionType, ByVal dItem As DesignerItem, ByVal connections As List(Of Connection)) As List(Of Connection)
        If type = ConnectionType.Parents Then
            Return connections.Where(Function(c) c.Sink IsNot Nothing AndAlso c.Sink.ParentDesignerItem Is dItem).ToList()
        End If
        Return connections.Where(Function(c) c.Source IsNot Nothing AndAlso c.Source.ParentDesignerItem Is dItem).ToList()
    End Function
End Class
