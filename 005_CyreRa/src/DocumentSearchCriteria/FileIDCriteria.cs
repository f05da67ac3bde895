/*
 * Restricts documents to one file through D.FileID, with no join. The constructor stores any long.
 * BuildParameters throws on zero and adds FileID_ plus UniqueID, which Where's condition must name
 * identically.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class FileIDCriteria : IDocumentSearchCriteria 
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }

		public long FileID { get; set; }
		#endregion

		public FileIDCriteria(long fileID)
		{
			FileID = fileID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (FileID == 0)
				throw new Exception("FileID property cannot be 0");

			dynamicParameters.Add("FileID_" + UniqueID, FileID, DbType.Int32);
		}

		public override string Where()
		{
			return "(D.FileID = @FileID_" + UniqueID + ")";
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
