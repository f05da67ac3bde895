/*
 * Kinds of report parameter, each with a Description label. The values are explicit and grouped:
 * simple input types sit below 100 with gaps, since 4, 5 and 7 to 9 have no member, and list-style
 * types run from 101 to 117 without gaps. Because the numbers are fixed, members can be reordered
 * without changing stored values, but a new type must take an unused number.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ReportParmType
    {
        /// <summary>
        /// Zero is Unknown, so an unset parameter type reads as Unknown.
        /// </summary>
        [Description("Unknown")]
        Unknown = 0,
        [Description("Text")]
        Text = 1,
        [Description("Number")]
        Number = 2,
        [Description("Date Field")]
        DateField = 3,
        [Description("Option List")]
        OptionList = 6,
        [Description("Checkbox (Boolean)")]
        CheckBox = 10,

        [Description("User List")]
        UserList = 101,
        [Description("Project List")]
        ProjectList = 102,
        [Description("Field List")]
        FieldList = 103,
        [Description("Route List")]
        RouteList = 104,
        [Description("Reason List")]
        ReasonList = 105,

        [Description("Project List For Field Selection")]
        ProjectListFieldSelection = 106,
        [Description("Projects Checkbox List")]
        ObjectCheckBoxList = 107,

        [Description("Groups List for User Selection")]
        GroupListUserSelection = 108,

        [Description("Entity Type List")]
        EntityTypeList = 109,

        [Description("Activity Type List")]
        ActivityTypeList = 110,

        [Description("Route List")]
        ProjectListRouteSelection = 111,

        [Description("Route Step List")]
        RouteStepList = 112,
        [Description("Policy List")]
        PolicyList = 113,

        [Description("Policy Attributes")]
        Attributes = 114,
        [Description("Radio Option")]
        RadioOption = 115,
        [Description("Separator List")]
        SeparatorList = 116,
        [Description("Divider List")]
        DividerList = 117,
    }
}
