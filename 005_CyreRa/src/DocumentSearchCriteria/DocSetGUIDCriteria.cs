/*
 * Restricts documents to one document set identified by a GUID string. BuildParameters rejects a
 * missing value and binds it under a UniqueID-suffixed name that Where references. The clause also
 * requires DocSetRole 2 or 3, so documents with a matching GUID but another role are excluded.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class DocSetGUIDCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public string DocSetGUID { get; set; }

        public DocSetGUIDCriteria(string docSetGUID)
        {
            DocSetGUID = docSetGUID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // IsNullOrWhiteSpace means an empty or all-whitespace GUID is rejected as well as
            // null.
            if (string.IsNullOrWhiteSpace(DocSetGUID))
            {
                throw new Exception("DocSetGUID property cannot be null");
            }

            dynamicParameters.Add("DocSetGUID_" + UniqueID, DocSetGUID, dbType: DbType.String);
        }

        public override string Where()
        {
            return "(D.DocSetGUID = @DocSetGUID_" + UniqueID + " AND D.DocSetRole IN (2,3))";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
