/*
 * Restricts a search to one document ID. BuildParameters adds the value as DocumentID_ plus
 * UniqueID, and Where compares D.DocumentID with that name, so renaming one side breaks the query.
 * Zero is refused only when parameters are built.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class DocumentIDCriteria : IDocumentSearchCriteria 
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }

		public int DocumentID { get; set; }
		#endregion

		public DocumentIDCriteria(int documentID)
		{
			DocumentID = documentID;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (DocumentID == 0)
				throw new Exception("DocumentID property cannot be 0");

			dynamicParameters.Add("DocumentID_" + UniqueID, DocumentID, DbType.Int32);
		}

		public override string Where()
		{
			return "(D.DocumentID = @DocumentID_" + UniqueID + ")";
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
