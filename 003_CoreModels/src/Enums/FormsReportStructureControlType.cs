/*
 * Lists the control kinds a forms report structure can hold, each labelled by its Description
 * attribute; Unknown is 0, the default.
 */
using System.ComponentModel;

namespace Core.Models.Enums
{
    [System.Serializable]
    public enum FormsReportStructureControlType
    {
        [Description("Unknown")]
        Unknown = 0,
        [Description("Rating Scale")]
        RatingScale = 1,
        [Description("Radio Button")]
        RadioButton = 2,
        /// <summary>
        /// The member is named Dropdown, but its label reads Drop Down List.
        /// </summary>
        [Description("Drop Down List")]
        Dropdown = 3,
        [Description("Checkbox")]
        Checkbox = 4,
        [Description("Project Link")]
        ProjectLink = 5
    }
}
