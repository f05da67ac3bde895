using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary> A description of the available field data types</summary>
    [Serializable]
    public enum FieldType 
    {
        /// <summary>
        /// Every value is set explicitly, so reordering members leaves the numbers unchanged. Keep
        /// Unknown at 0, because that is what default(FieldType) yields.
        /// </summary>
        [Description("Unknown")]
        Unknown = 0,
        [Description("Text")]
        Text = 1,
        [Description("Number")]
        Number = 2,
        [Description("Date Field")]
        DateField = 3,
        [Description("Terminal Digit")]
        TerminalDigit = 4,
        [Description("Auto-Counter")]
        AutoCounter = 5,
        [Description("Option List")]
        OptionList = 6,
        [Description("Auto-Text")]
        AutoText = 7,
        [Description("Special 1")]
        Special1 = 8,
        [Description("Project Link")]
        ProjectLink = 9,
        [Description("Cascade")]
        Cascade = 10,

        // Storage kinds (FileFieldString/Integer/Decimal/Date) under the names the file search
        // (Core.DAL) and JalneVan use; each stands for the field type stored that way.
        STRING = Text,
        Character = Text,
        Long = TerminalDigit,
        DropDownList = OptionList,
        LargeOrToBeDetermined = Special1,
        Boolean = Unknown,
        Related = ProjectLink,
        Integer = AutoCounter,
        Numeric = AutoCounter,
        Decimal = Number,
        Currency = Number,
        Date = DateField,
        Date_ = DateField,
    };
}
