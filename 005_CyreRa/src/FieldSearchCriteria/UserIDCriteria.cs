/*
 * Field-level filter by user ID, compared against the F.ModifiedBy column. BuildParameters throws
 * on zero and binds the ID as Int32, and Where repeats the same UniqueID-suffixed name in its
 * placeholder.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FieldSearchCriteria
{
    public class UserIDCriteria : Models.Interfaces.IFieldSearchCriteria
    {
        public override bool IsFieldLevel
        {
            get { return true; }
        }

        public int UserID { get; set; }

        public UserIDCriteria(int userID)
        {
            UserID = userID;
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

            // Zero is rejected before anything is added to dynamicParameters.
            if (UserID == 0)
            {
                throw new Exception("UserID property cannot be 0");
            }

            dynamicParameters.Add("UserID_" + UniqueID, UserID, dbType: DbType.Int32);
        }

        public override string Where()
        {
            return "(F.ModifiedBy = @UserID_" + UniqueID + ")";
        }
    }
}
