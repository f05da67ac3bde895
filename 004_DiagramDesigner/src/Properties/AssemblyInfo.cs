using System.Runtime.CompilerServices;

// The schedule form's controller is internal; its tests live in DiagramDesigner.Tests.
[assembly: InternalsVisibleTo("DiagramDesigner.Tests")]
