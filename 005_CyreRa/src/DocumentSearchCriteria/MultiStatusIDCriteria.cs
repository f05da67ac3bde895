/*
 * Restricts documents to a set of status codes, writing the integers into the Where clause instead
 * of binding them. BuildParameters adds no parameter and only throws when the list is null.
 */
using System;
using System.Collections.Generic;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class MultiStatusIDCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public List<int> MultiStatusID { get; set; }

        public MultiStatusIDCriteria(List<int> multiStatusID)
        {
            MultiStatusID = multiStatusID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            if (MultiStatusID == null)
            {
                throw new Exception("MultiStatusID property cannot be null");
            }
        }

        public override string Where()
        {
            // Joined with a comma and a space, so statuses 1 and 5 give 'D.Status IN (1, 5)'. A
            // null list also throws here, because ToArray is called on it.
            return "D.Status IN (" + string.Join(", ", MultiStatusID.ToArray()) + ")";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
