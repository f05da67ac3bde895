/*
 * How a new destruction date is set: not at all, by adding time, or as a specific date.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable()]
    public enum NewDestructionDateOptions
    {
        None = 0,
        AddTimeToCurrentSchedule = 1,
        SpecificDate = 2
    }
}
