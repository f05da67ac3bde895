using System;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace DiagramDesigner
{
    /// <summary>
    /// What the designer window is used for: designing a route, an automation process, or showing a running instance.
    /// </summary>
    public enum DesignerMode
    {
        Design,
        Automation,
        Instance
    }

    /// <summary>
    /// Symbol drawn at a connection end.
    /// </summary>
    public enum ArrowSymbol
    {
        Arrow,
        Diamond
    }

    /// <summary>
    /// How a document moves along a connection: plainly, or with a pick list of users (one or several).
    /// </summary>
    public enum ConnectionType
    {
        Move,
        MoveWithList,
        MoveWithListMulti
    }

    public enum DesignerItemOperation
    {
        Add
    }

    /// <summary>
    /// Raised before a designer item joins the canvas; setting Cancel keeps it off.
    /// </summary>
    public class DesignerItemEventArgs : CancelEventArgs
    {
        public DesignerItemEventArgs(DesignerItemOperation operation)
        {
            Operation = operation;
        }

        public DesignerItemOperation Operation { get; private set; }
    }

    public interface ISelectable
    {
        bool IsSelected { get; set; }
    }

    /// <summary>
    /// A stencil that the automation service can run on a schedule.
    /// </summary>
    public interface IAutomatable
    {
        bool IsAutomatable { get; set; }
    }

    /// <summary>
    /// A stencil that sends a notification e-mail when EmailActive is set.
    /// </summary>
    public interface ICanEmail
    {
        string ToEmail { get; set; }
        bool EmailActive { get; set; }
    }

    /// <summary>
    /// A stencil that can e-mail the errors it meets.
    /// </summary>
    public interface ICanEmailErrors
    {
        bool SendErrorEmail { get; set; }
    }

    /// <summary>
    /// A stencil that reports diagnostics at a level to an address.
    /// </summary>
    public interface IDiagnostic
    {
        int DiagnosticLevel { get; set; }
        string DiagnosticEmail { get; set; }
    }

    /// <summary>
    /// A checklist entry carried by a connection until the route step is saved.
    /// </summary>
    [Serializable]
    public class ChecklistTemp
    {
        public string Name { get; set; }
        public string Description { get; set; }
        public int Order { get; set; }
        public bool Required { get; set; }
    }

    [Serializable]
    public class ChecklistTempCollection : Collection<ChecklistTemp>
    {
    }
}
