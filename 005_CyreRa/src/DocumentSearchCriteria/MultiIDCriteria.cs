/*
 * Restricts documents to a list of document IDs. BuildParameters binds nothing and only rejects a
 * null list. Where writes the integers directly into the clause, so the list must be set before
 * Where is called.
 */
using System;
using System.Collections.Generic;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class MultiIDCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public List<int> MultiID { get; set; }

        public MultiIDCriteria(List<int> multiID)
        {
            MultiID = multiID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            if (MultiID == null)
            {
                throw new Exception("MultiID property cannot be null");
            }
        }

        public override string Where()
        {
            // IDs 1, 2 and 3 render as 'D.DocumentID IN (1,2,3)'; values are joined with commas
            // and no spaces.
            return "D.DocumentID IN (" + string.Join(",", MultiID.ToArray()) + ")";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
