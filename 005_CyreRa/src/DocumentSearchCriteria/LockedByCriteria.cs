/*
 * Keeps documents whose D.LockedBy equals a given value. Construction never validates; zero is
 * rejected only in BuildParameters. That method adds the LockedBy_ parameter, which Where's
 * parenthesised condition refers to by the same UniqueID-suffixed name.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class LockedByCriteria : IDocumentSearchCriteria 
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }

		public int LockedBy { get; set; }
		#endregion

		public LockedByCriteria(int lockedBy )
		{
			LockedBy = lockedBy;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (LockedBy == 0)
				throw new Exception("LockedBy property cannot be 0");

			dynamicParameters.Add("LockedBy_" + UniqueID, LockedBy, DbType.Int32);
		}

		public override string Where()
		{
			return "(D.LockedBy = @LockedBy_" + UniqueID + ")";
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
