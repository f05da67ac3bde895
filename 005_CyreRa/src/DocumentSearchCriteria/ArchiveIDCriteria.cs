/*
 * Filters document searches to one archive. BuildParameters adds the number under ArchiveID_ plus
 * UniqueID, and Where refers to that same name in its D.ArchiveID test, so the two names must stay
 * in step; Join adds nothing.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class ArchiveIDCriteria : IDocumentSearchCriteria 
	{
		#region Properties
		
		public override bool IsDocumentLevel { get { return true; } }

		public int ArchiveID { get; set; }
		#endregion

		public ArchiveIDCriteria(int archiveID)
		{
			ArchiveID = archiveID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			// Zero is refused here, not in the constructor, so an unset value fails only when
			// parameters are built.
			if (ArchiveID == 0)
				throw new Exception("ArchiveID property cannot be 0");

			dynamicParameters.Add("ArchiveID_" + UniqueID, ArchiveID, DbType.Int32);
		}

		public override string Where()
		{
			return "(D.ArchiveID = @ArchiveID_" + UniqueID + ")";
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
