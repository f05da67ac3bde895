/*
 * Limits files to those locked by a given user. BuildParameters binds the user ID, and Where
 * returns a predicate comparing F.Locked with it. The enclosing query must define alias F.
 */
using Core.Models.Interfaces;
using Dapper;
using System;

namespace CyreRa.FileSearchCriteria
{
    public class LockedByUserIDCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel { get { return true; } }
        public int LockedByUserID { get; set; }

        public LockedByUserIDCriteria(int lockedByUserID)
        {
            LockedByUserID = lockedByUserID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Zero counts as no user and is rejected.
            if (LockedByUserID == 0)
                throw new Exception("LockedByUserID property cannot be 0");

            if (LockedByUserID != 0)
                dynamicParameters.Add($"LockedByUserID_{UniqueID}", LockedByUserID, System.Data.DbType.Int32);
        }

        public override string Where()
        {
            // The predicate is wrapped in parentheses so it combines cleanly with the other
            // predicates around it.
            return $"(F.Locked = @LockedByUserID_{UniqueID})";
        }
    }
}
