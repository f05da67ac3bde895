/*
 * Matches D.RelProjectID directly on the document row, without a join. BuildParameters throws on
 * zero and otherwise adds the UniqueID-suffixed parameter. Where returns the comparison without
 * surrounding parentheses.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class RelProjectIDCriteria : IDocumentSearchCriteria
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }

		public int RelProjectID { get; set; }
		#endregion

		public RelProjectIDCriteria(int relProjectID)
		{
			RelProjectID = relProjectID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (RelProjectID == 0)
				throw new Exception("RelProjectID property cannot be 0");

			dynamicParameters.Add("RelProjectID_" + UniqueID, RelProjectID, DbType.Int32);
		}

		public override string Where()
		{
			return "D.RelProjectID = @RelProjectID_" + UniqueID;
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
