Namespace Viewers.Forms

    ''' <summary>
    ''' The admin tree's menus of its items and lists: New and Delete.
    ''' </summary>
    Partial Public Class AdminViewer

        ''' <summary>
        ''' The viewer's own items of a node's menu, added before the host's event is raised.
        ''' </summary>
        Private Sub AddItemMenuItems(ByVal Menu As ContextMenuStrip, ByVal Node As TreeNode)
        End Sub

    End Class

End Namespace
