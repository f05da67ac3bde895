/*
 * Selects what a workflow diagram shows. No values are assigned, so the members number from
 * Default as 0 up to 4.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum VisualWorkflowDiagramMode
    {
        [Description("Default Mode")]
        Default,
        [Description("Workflow Report Status Completed")]
        WFReportStatusCompleted,
        [Description("Averages")]
        Averages,
        [Description("Number of Active Documents at each Step")]
        ActiveDocsAtEachStep,
        /// <summary>
        /// Reordering or inserting members above this shifts those numbers.
        /// </summary>
        [Description("Number of Overdue Documents at each Step")]
        OverdueDocsAtEachStep,
    }
}
