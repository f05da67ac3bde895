/*
 * Workflow trigger options with display text given through Description. None is 0, the value an
 * unset field holds, and its Description is empty.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum WorkflowOptions
    {
        [Description(@"")]
        None = 0,

        [Description(@"First Document in File")]
        FirstDocInFile = 1,

        [Description(@"Every Page")]
        EveryPage = 2,

        [Description(@"First Page in Selected Divider")]
        FirstPageInDivider = 3,

        [Description("Generate Form and Route")]
        GenEformAndRoute = 4
    }
}
