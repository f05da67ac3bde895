/*
 * Marks a file copy relationship as deleted (0) or active (1).
 */
using System;

namespace Core.Models.Enums
{
    [Serializable()]
    public enum FileCopyRelationshipStatus
    {
        Deleted = 0,
        Active = 1
    };
}
