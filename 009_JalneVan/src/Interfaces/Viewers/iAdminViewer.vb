' Declares an administration viewer that extends iBaseViewer with three controls: a tree view, its
' selected node and a data grid. It also adds two lookups that return the selected object as Base,
' a connection check, and one menu-opening event for each kind of administered item. Each event
' passes a ContextMenuStrip reference, so a handler works on the menu object itself.
' iAdminViewerPlugin.Init takes an iAdminViewer, so a plugin receives these members through it.
Imports Core.Models.Administration

Namespace Interfaces.Viewers
Public Interface iAdminViewer
    Inherits iBaseViewer

    Function CheckConnection() As Boolean
    ''' <summary>
    ''' Both lookups return the Base type imported from Core.Models.Administration, so a caller
    ''' needing a concrete type must cast the result.
    ''' </summary>
    Function GetSelectedObject() As Base
    Function GetSelectedObjectTree() As Base
    ''' <summary>
    ''' These control properties are ReadOnly, so callers can use the returned controls but cannot
    ''' replace them through this interface.
    ''' </summary>
    ReadOnly Property TreeView() As TreeView
    ReadOnly Property SelectedNode() As TreeNode
    ReadOnly Property DataGridView() As DataGridView
    ''' <summary>
    ''' Every menu event here has the same signature, so one handler method can be attached to
    ''' several of them.
    ''' </summary>
    Event FB_ProjectMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_ProjectsMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_ArchiveMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_RoutesMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_FieldMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_EformMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_EformProcessMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_RouteMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_RevisionMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_EformProcessStepMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_ChecklistDefMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_OverlayMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_BatchMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_VendorMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_RouteStepMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_SeparatorMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_DividerMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_LabelMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_PluginMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_GroupMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_WidgetMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_UserMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_ProjectGridMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_ReasonMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_MainOptionsMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_EformProcessGridMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_AutomationServerMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_AutomationServerGroupMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_AutomationMenuOpening(ByVal Menu As ContextMenuStrip)
    Event FB_IndexingQueueMenuOpening(ByVal Menu As ContextMenuStrip)
End Interface
End Namespace
