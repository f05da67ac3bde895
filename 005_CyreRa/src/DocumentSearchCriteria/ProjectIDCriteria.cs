/*
 * Limits documents to one project through the join itself. Join inner-joins File on FileID and
 * compares F.ProjectID with the parameter, so rows from other projects never enter the result.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class ProjectIDCriteria : IDocumentSearchCriteria
	{
		#region Properties

		public override bool IsDocumentLevel { get { return true; } }

		public int ProjectID { get; set; }
		#endregion

		public ProjectIDCriteria(int projectID)
		{
			ProjectID = projectID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (ProjectID == 0)
				throw new Exception("ProjectID property cannot be 0");

			dynamicParameters.Add("ProjectID_" + UniqueID, ProjectID, DbType.Int32);
		}

		/// <summary>
		/// Returns empty because the project test sits in the join's ON clause; the parameter from
		/// BuildParameters must still exist for that join to run.
		/// </summary>
		public override string Where()
		{
			return string.Empty;
		}

		public override string Join()
		{
			return "INNER JOIN [File] F WITH (NOLOCK) ON F.FileID = D.FileID AND F.ProjectID = @ProjectID_" + UniqueID;
		}
	}
}
