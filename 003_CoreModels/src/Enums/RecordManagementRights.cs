/*
 * Record-management roles numbered 1 to 3 with display labels; UnKnown is 0, so an unset value
 * maps to it.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RecordManagementRights
    {
        [Description("")]
        UnKnown = 0,
        [Description("Legal Hold Manager")]
        LegalHoldManager = 1,
        [Description("Record Manager")]
        RecordManager = 2,
        [Description("Record Administrator")]
        RecordAdministrator = 3
    }
}
