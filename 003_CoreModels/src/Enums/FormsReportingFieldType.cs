using System;

namespace Core.Models.Enums
{
    /// <summary> Form Reporting field type </summary>
    [Serializable()]
    public enum FormsReportingFieldType
    {
        /// <summary> Unknown type </summary>
        Unknown = 0,
        /// <summary> Free-form single line text field </summary>
        Text,
        /// <summary> Free-form multi line text field </summary>
        MultiLineText,
        /// <summary> Date field (separate reporting table) </summary>
        Date,
        /// <summary> Dropdown list (separate reporting table) </summary>
        DropDownList,
        /// <summary> Checkbox </summary>
        CheckBox,
        /// <summary> Radio Button group </summary>
        Radio,
        /// <summary> Project Link control </summary>
        ProjectLink
    }
}
