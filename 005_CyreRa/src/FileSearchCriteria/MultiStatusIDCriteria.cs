/*
 * Limits files to a set of status values. Where writes the values straight into an IN list on
 * F.Status. The enclosing query must define alias F.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Linq;

namespace CyreRa.FileSearchCriteria
{
    public class MultiStatusIDCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel { get { return true; } }
        public int[] MultiStatusID { get; set; }

        public MultiStatusIDCriteria(int[] multiStatusID)
        {
            MultiStatusID = multiStatusID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Only a null array is rejected here. The array is also bound under the fixed key
            // "MultiStatusID".
            if (MultiStatusID == null)
                throw new Exception("MultiStatusID property cannot be null");

            dynamicParameters.Add("MultiStatusID", MultiStatusID);
        }

        public override string Where()
        {
            // The integers are inlined as literals, not passed as parameters. Example: {1,2,4}
            // gives "F.Status IN (1,2,4)".
            return "F.Status IN (" + String.Join(",", MultiStatusID.ToArray()) + ")";
        }
    }
}
