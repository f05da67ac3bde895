/*
 * Field-level filter on a list of field IDs that relies on Dapper's list expansion. The whole list
 * is bound as one parameter, and Dapper rewrites 'IN @MultiID' into one placeholder per element.
 */
using System;
using System.Collections.Generic;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FieldSearchCriteria
{
    public class MultiIDCriteria : Models.Interfaces.IFieldSearchCriteria
    {
        public override bool IsFieldLevel
        {
            get { return true; }
        }

        public List<int> MultiID { get; set; }

        public MultiIDCriteria(List<int> multiID)
        {
            MultiID = multiID;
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

            if (MultiID == null)
            {
                throw new Exception("MultiID property cannot be null");
            }

            // The parameter name has no UniqueID suffix, unlike the other criteria. It must match
            // the literal placeholder in Where exactly.
            dynamicParameters.Add("MultiID", MultiID);
        }

        public override string Where()
        {
            // For IDs 2 and 5, Dapper expands this to an IN list with two parameters holding 2 and
            // 5.
            return "(F.FieldID IN @MultiID)";
        }
    }
}
