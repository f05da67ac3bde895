using Core.Models.Interfaces;
using Dapper;
using System;

namespace CyreRa.FileSearchCriteria
{
    /// <summary>
    /// File-level criterion for an exact match on the RemoteID column of F.
    /// </summary>
    public class RemoteIDCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel { get { return true; } }
        public int RemoteID { get; set; }

        public RemoteIDCriteria(int remoteID)
        {
            RemoteID = remoteID;
        }


        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Zero is rejected, so the parameter is always bound before Where's SQL runs.
            if (RemoteID == 0)
                throw new Exception("RemoteID property cannot be 0");

            if (RemoteID != 0)
                dynamicParameters.Add($"RemoteID_{UniqueID}", RemoteID, System.Data.DbType.Int32);
        }

        public override string Where()
        {
            return $"(F.RemoteID = @RemoteID_{UniqueID})";
        }
    }
}
