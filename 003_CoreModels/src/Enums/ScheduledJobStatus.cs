/*
 * Job status; 0 is Deleted, not Unknown, which sits at -999.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum ScheduledJobStatus
    {
        Deleted = 0,
        Active = 1,
        InActive = 2,

        Unknown = -999
    }
}
