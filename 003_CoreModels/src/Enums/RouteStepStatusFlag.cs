/*
 * Colour flags a route step can show, each with a display label. The values are implicit: None is
 * 0, Red is 1, and so on in declared order, so Orange is 18 and PulseOrange is 19.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum RouteStepStatusFlag
    {
        [Description("None")]
        None,
        [Description("Red")]
        Red,
        [Description("Blue")]
        Blue,
        [Description("Green")]
        Green,
        [Description("Yellow")]
        Yellow,
        [Description("Light Blue")]
        LightBlue,
        [Description("Purple")]
        Purple,
        [Description("Brown")]
        Brown,
        [Description("Magenta")]
        Magenta,
        [Description("Black")]
        Black,
        /// <summary>
        /// The pulse variants follow the plain colours and start at 10 with PulseRed.
        /// </summary>
        [Description("Pulse Red")]
        PulseRed,
        [Description("Pulse Blue")]
        PulseBlue,
        [Description("Pulse Green")]
        PulseGreen,
        [Description("Pulse Yellow")]
        PulseYellow,
        [Description("Pulse Light Blue")]
        PulseLightBlue,
        [Description("Pulse Purple")]
        PulsePurple,
        [Description("Pulse Brown")]
        PulseBrown,
        [Description("Pulse Magenta")]
        PulseMagenta,
        /// <summary>
        /// Declared after the pulse colours, so it takes 18; moving it higher in the list would
        /// renumber every member that follows it.
        /// </summary>
        [Description("Orange")]
        Orange,
        [Description("Pulse Orange")]
        PulseOrange,
    }
}
