/*
 * Limits results to a list of file IDs, written into the SQL as literal comma-separated integers
 * rather than bound parameters. BuildParameters only checks that the list exists. With status
 * Deleted the filter uses the F alias and requires F.Status 1 or 7; any other status matches on
 * D.FileID.
 */
using System;
using System.Collections.Generic;

using Core.Models.Enums;
using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class MultiFileIDCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public List<int> MultiFileID { get; set; }

        public DocumentStatus Status { get; set; }

        public MultiFileIDCriteria(List<int> multiFileID, DocumentStatus status)
        {
            MultiFileID = multiFileID;
            Status = status;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            if (MultiFileID == null)
            {
                throw new Exception("MultiFileID property cannot be null");
            }
        }

        public override string Where()
        {
            // Example: IDs 4 and 9 with a non-Deleted status give 'D.FileID IN (4,9)'. An empty
            // list gives 'IN ()'.
            switch (Status)
            {
                case DocumentStatus.Deleted:
                    return "F.Status in (1,7) AND F.FileID IN (" + string.Join(",", MultiFileID.ToArray()) + ")";
                default:
                    return "D.FileID IN (" + string.Join(",", MultiFileID.ToArray()) + ")";
            }
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
