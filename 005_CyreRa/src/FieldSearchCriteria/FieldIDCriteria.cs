/*
 * Field-level filter on a single field ID. BuildParameters rejects zero and binds the ID as Int32,
 * and Where compares F.FieldID against the same UniqueID-suffixed placeholder. No join is added;
 * the clause uses the F alias directly.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FieldSearchCriteria
{
    public class FieldIDCriteria : Models.Interfaces.IFieldSearchCriteria
    {
        public override bool IsFieldLevel
        {
            get { return true; }
        }

        public int FieldID { get; set; }

        public FieldIDCriteria(int fieldID)
        {
            FieldID = fieldID;
        }

        public override string Join()
        {
            // There is nothing to join so return empty
            return string.Empty;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // Zero is the only value refused; any other integer, negative included, is bound.
            if (FieldID == 0)
            {
                throw new Exception("FieldID property cannot be 0");
            }

            dynamicParameters.Add("FieldID_" + UniqueID, FieldID, dbType: DbType.Int32);
        }

        public override string Where()
        {
            return "(F.FieldID = @FieldID_" + UniqueID + ")";
        }
    }
}
