/*
 * Matches documents created by one user ID. BuildParameters rejects zero and binds the ID as Int32
 * under a UniqueID-suffixed name, which Where repeats in its placeholder, so both calls must come
 * from the same instance.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class UserCreatedCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public int UserCreated { get; set; }

        public UserCreatedCriteria(int userCreated)
        {
            UserCreated = userCreated;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // Zero is the only value rejected; negative IDs pass through and are bound as given.
            if (UserCreated == 0)
            {
                throw new Exception("UserCreated property cannot be 0");
            }

            dynamicParameters.Add("UserCreated_" + UniqueID, UserCreated, dbType: DbType.Int32);
        }

        public override string Where()
        {
            return "(D.CreatedByID = @UserCreated_" + UniqueID + ")";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
