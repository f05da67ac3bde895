/*
 * Job run states 0 to 6; Deleted is 0, so an unset value reads as Deleted.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum ScheduledJobExecStatus
    {
        Deleted = 0,
        Created = 1,
        Running = 2,
        Completed = 3,
        ErroredOut = 4,
        Unknown = 5,
        Other = 6,
    }
}
