/*
 * Record lifecycle states run from OnHold (-1) to DismmisedToDestroy (6); Unknown (-999) lies
 * outside that run.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RecordStatus
    {
        Unknown = -999,
        OnHold = -1,
        InActive = 0,
        Active = 1,
        NotificationSend = 2,
        ApprovedToDestroy = 3,
        UnDeclare = 4,
        UnHold = 5,
        DismmisedToDestroy = 6,
    }
}
