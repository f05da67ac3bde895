/*
 * Active is 1 and InActive is 0, so an unset value reads as InActive.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RecordNotificationStatus
    {
        Active = 1,
        InActive = 0,
    }
}
