' Single-event contract that funnels viewer notifications through one ViewerEventArgs payload.
Imports JalneVan.FBEventArgs

Namespace Interfaces.Viewers

  Public Interface iViewerEvents

    Event FB_ViewerEvent(e As ViewerEventArgs)

  End Interface

End Namespace
