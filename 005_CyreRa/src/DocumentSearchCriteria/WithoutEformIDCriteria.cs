/*
 * Excludes documents carrying a given EformID. ISNULL turns a missing EformID into 0, and because
 * 0 is rejected, documents without an eform always pass the filter.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class WithoutEformIDCriteria : IDocumentSearchCriteria
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }

		public long WithoutEformID { get; set; }
		#endregion

		public WithoutEformIDCriteria(long withoutEformID)
		{
			WithoutEformID = withoutEformID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (WithoutEformID == 0)
				throw new Exception("WithoutEformID cannot be 0");

			dynamicParameters.Add("WithoutEformID_" + UniqueID, WithoutEformID, DbType.Int32);
		}

		public override string Where()
		{
			// Where repeats the zero check, so it fails even when called before BuildParameters.
			if (WithoutEformID == 0)
				throw new Exception("WithoutEformID cannot be 0");

			return "ISNULL(D.EformID, 0) <> @WithoutEformID_" + UniqueID;
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
