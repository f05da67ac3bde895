/*
 * Restricts documents to those created by any user in a list, matching D.CreatedByID against
 * integers written into the SQL. BuildParameters binds nothing and only guards against a null
 * list. The clause needs no join.
 */
using System;
using System.Collections.Generic;

using Core.Models.Enums;
using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class MultiUserCreatedIDs : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public List<int> UserCreatedIDs { get; set; }

        public DocumentStatus Status { get; set; }

        public MultiUserCreatedIDs(List<int> userCreatedIDs)
        {
            UserCreatedIDs = userCreatedIDs;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            if (UserCreatedIDs == null)
            {
                throw new Exception("UserCreatedIDs property cannot be null");
            }
        }

        public override string Where()
        {
            // User IDs 3 and 8 render as 'D.CreatedByID IN (3, 8)'. The Status property plays no
            // part in this clause.
            return "D.CreatedByID IN (" + string.Join(", ", UserCreatedIDs.ToArray()) + ")";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
