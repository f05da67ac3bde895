/*
 * Limits a search to files linked to one audit. BuildParameters binds the audit ID as
 * AuditID_{UniqueID}. Where selects FileIDs from AuditFiles with that ID.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class AuditIDCriteria : IFileSearchCriteria
    {
        public int AuditID { get; set; }

        public AuditIDCriteria(int auditID)
        {
            AuditID = auditID;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Zero counts as unset and is rejected before binding.
            if (AuditID == 0)
                throw new Exception("AuditID property cannot be 0");

            if (AuditID != 0)
                dynamicParameters.Add($"AuditID_{UniqueID}", AuditID, System.Data.DbType.Int32);
        }

        public override string Where()
        {
            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            // The query reads AuditFiles alone, with no Document join or status test, so every
            // file row for the audit qualifies.
            sb.AppendLine("	FROM [AuditFiles]");
            sb.AppendLine("	WHERE AuditID = @AuditID_" + UniqueID);

            return sb.ToString();
        }
    }
}
