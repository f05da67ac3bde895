/*
 * File-level filter on one project ID. BuildParameters throws on zero, then binds the ID as Int32
 * under a UniqueID-suffixed name, and Where emits an equality on F.ProjectID using that same name.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FileSearchCriteria
{
    public class ProjectIDCriteria : Models.Interfaces.IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }

        public int ProjectID { get; set; }

        public ProjectIDCriteria(int projectID)
        {
            ProjectID = projectID;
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

            if (ProjectID != 0)
            {
                dynamicParameters.Add("ProjectID_" + UniqueID, ProjectID, DbType.Int32);
            }
        }

        public override string Where()
        {
            // Unlike the field-level version, this clause is not wrapped in parentheses.
            return "F.ProjectID = @ProjectID_" + UniqueID + "";
        }
    }
}
