/*
 * Filters documents to a single batch date. BuildParameters binds the date under a name suffixed
 * with UniqueID, and Where emits the same placeholder, so both must be used on the same instance
 * and the parameter added before the query runs. No join is required.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class BatchDateCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public DateTime BatchDate { get; set; }

        public BatchDateCriteria(DateTime batchDate)
        {
            BatchDate = batchDate;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // Bound as DbType.DateTime, so the full value, including any time part, is what
            // D.BatchDate is compared against with equality.
            dynamicParameters.Add("BatchDate_" + UniqueID, BatchDate, dbType: DbType.DateTime);
        }

        public override string Where()
        {
            return "D.BatchDate = @BatchDate_" + UniqueID + "";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
