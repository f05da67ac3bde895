/*
 * Matches documents whose D.RevDocumentID equals a given ID. The value is checked for zero only in
 * BuildParameters, which adds it under RevDocumentID_ plus UniqueID. Where emits the parenthesised
 * comparison against that name, and Join contributes nothing.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class RevDocumentIDCriteria : IDocumentSearchCriteria
	{
		public override bool IsDocumentLevel { get { return true; } }

		public int RevDocumentID { get; set; }

		public RevDocumentIDCriteria(int revDocumentID)
		{
			RevDocumentID = revDocumentID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (RevDocumentID == 0)
				throw new Exception("RevDocumentID property cannot be 0");

			dynamicParameters.Add("RevDocumentID_" + UniqueID, RevDocumentID, DbType.Int32);
		}

		public override string Where()
		{
			return "(D.RevDocumentID = @RevDocumentID_" + UniqueID + ")";
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
