/*
 * Field-level filter on one project ID. BuildParameters throws on zero, then binds the ID as Int32
 * under a UniqueID-suffixed name. Where compares F.ProjectID with that placeholder, so
 * BuildParameters must run on the same instance before the query executes.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FieldSearchCriteria
{
    public class ProjectIDCriteria : Models.Interfaces.IFieldSearchCriteria
    {
        public override bool IsFieldLevel
        {
            get { return true; }
        }

        public int ProjectID { get; set; }

        public ProjectIDCriteria(int projectID)
        {
            ProjectID = projectID;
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

            if (ProjectID == 0)
            {
                throw new Exception("ProjectID property cannot be 0");
            }

            dynamicParameters.Add("ProjectID_" + UniqueID, ProjectID, dbType: DbType.Int32);
        }

        public override string Where()
        {
            // Wrapped in parentheses so it stays a single term when joined with other clauses.
            return "(F.ProjectID = @ProjectID_" + UniqueID + ")";
        }
    }
}
