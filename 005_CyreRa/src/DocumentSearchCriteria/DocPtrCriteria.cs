/*
 * Matches documents by D.DocPtr. The constructor accepts any value; BuildParameters rejects zero
 * and adds the parameter, which Where refers to by the same UniqueID-suffixed name. No join is
 * added.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class DocPtrCriteria : IDocumentSearchCriteria
	{   
		public override bool IsDocumentLevel { get { return true; } }

		public int DocPtr { get; set; }

		public DocPtrCriteria(int docPtr)
		{
			DocPtr = docPtr;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (DocPtr == 0)
				throw new Exception("DocPtr property cannot be 0");

			dynamicParameters.Add("DocPtr_" + UniqueID, DocPtr, DbType.Int32);
		}

		public override string Where()
		{
			return "(D.DocPtr = @DocPtr_" + UniqueID + ")";
		}

		public override string Join()
		{
			return string.Empty;
		}
	}

}
