/*
 * Field-level filter on one integer status. BuildParameters accepts any value, including zero, and
 * binds it as Int32 under the UniqueID-suffixed name that the placeholder in Where uses.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FieldSearchCriteria
{
    public class StatusCriteria : Models.Interfaces.IFieldSearchCriteria
    {
        public override bool IsFieldLevel
        {
            get { return true; }
        }

        public int Status { get; set; }

        public StatusCriteria(int status)
        {
            Status = status;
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

            // No range check is made, so zero is a valid status here.
            dynamicParameters.Add("Status_" + UniqueID, Status, dbType: DbType.Int32);
        }

        public override string Where()
        {
            return "(F.Status = @Status_" + UniqueID + ")";
        }
    }
}
