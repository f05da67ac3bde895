/*
 * Actions a step task button can trigger, with labels. The values are explicit and 2 has no
 * member, so casting 2 gives an unnamed value that Enum.IsDefined rejects.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum RouteStepTaskButtonAction
    {
        [Description("None")]
        None = 0,
        [Description("Print")]
        Print = 1,
        [Description("New Route")]
        NewRoute = 3,
        [Description("Plug-In")]
        PlugIn = 4,
        [Description("Show Checklist")]
        ShowChecklist = 5,
        [Description("Reassign To Different User")]
        ReassignToUser = 6,
        [Description("Assign to Me")]
        AssignToMe = 7,
        [Description("Return to All")]
        ReturnToAll = 8,
    }
}
