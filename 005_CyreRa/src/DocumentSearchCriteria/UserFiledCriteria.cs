/*
 * Matches documents by the user who filed them, comparing D.ModifiedByID with one bound user ID.
 * BuildParameters throws on zero and adds the UniqueID-suffixed parameter that Where refers to, so
 * it must run before the query executes.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class UserFiledCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public int UserFiled { get; set; }

        public UserFiledCriteria(int userFiled)
        {
            UserFiled = userFiled;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            if (UserFiled == 0)
            {
                throw new Exception("UserFiled property cannot be 0");
            }

            dynamicParameters.Add("UserFiled_" + UniqueID, UserFiled, dbType: DbType.Int32);
        }

        public override string Where()
        {
            // The filer is matched through the ModifiedByID column.
            return "(D.ModifiedByID = @UserFiled_" + UniqueID + ")";
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
