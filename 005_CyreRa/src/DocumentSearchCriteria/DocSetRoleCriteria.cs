/*
 * Selects documents by a signed role code that Where and Join turn into fixed SQL, with no bound
 * parameters. Only -1, -2 and 1 produce a filter. For -2 the Where clause refers to the EP alias
 * that only this Join supplies, so both outputs must go into the same query.
 */
using System;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class DocSetRoleCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public int DocSetRole { get; set; }

        public DocSetRoleCriteria(int docSetRole)
        {
            DocSetRole = docSetRole;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // Zero is the only value rejected, and nothing is added to dynamicParameters; other
            // codes pass even when Where returns an empty string for them.
            if (DocSetRole == 0)
            {
                throw new Exception("DocSetRole property cannot be 0");
            }
        }

        public override string Where()
        {
            switch (DocSetRole)
            {
                case -1:
                    return "(D.DocSetRole IN (0,1,2) AND D.FileID = 0)";
                case -2:
                    // With the LEFT JOIN, EP.PropertyKey is only non-null for documents carrying
                    // that extended property. Such documents match whatever their role; the rest
                    // need role 1 or 2. Both need FileID 0.
                    return "((D.DocSetRole IN (1,2) OR (EP.PropertyKey='FB_DelayDocSetRole')) AND D.FileID = 0)";
                case 1:
                    return "(D.DocSetRole IN (1,2,3))";
                default:
                    return string.Empty;
            }
        }

        public override string Join()
        {
            // Only -2 needs a join; every other code, including -1 and 1, returns an empty string.
            switch (DocSetRole)
            {
                case -1:
                    return string.Empty;
                case -2:
                    return "LEFT JOIN ExtendedProperties EP ON D.DocumentID = EP.ObjectID AND EP.ObjectType = 6 AND EP.PropertyKey = 'FB_DelayDocSetRole'";
                default:
                    return string.Empty;
            }
        }
    }
}
