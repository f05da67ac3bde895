// Namespaces that the designer's files import and that hold nothing the designer uses: each keeps one internal
// marker type so the imports stand.
namespace FBDiagramDesigner
{
    internal static class NamespaceMarker { }
}

namespace Branevik_Form_Designer.Dialog
{
    internal static class NamespaceMarker { }
}

namespace DiagramDesigner.Elements
{
    internal static class NamespaceMarker { }
}
