/*
 * Excludes documents whose route matches a given RouteID. Join adds a LEFT JOIN to DocumentRoute
 * with NOLOCK, so documents with no route row still appear. Where maps their missing RouteID to 0,
 * and those documents pass because BuildParameters rejects 0. The test runs per joined route row.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class NotRoutedByCriteria : IDocumentSearchCriteria
	{
		public override bool IsDocumentLevel { get { return true; } }

		public long NotRoutedBy { get; set; }

		public NotRoutedByCriteria(long notRoutedBy)
		{
			NotRoutedBy = notRoutedBy;
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			if (NotRoutedBy == 0)
				throw new Exception("NotRoutedBy property cannot be 0");

			dynamicParameters.Add("NotRoutedBy_" + UniqueID, NotRoutedBy, DbType.Int32);
		}

		public override string Join()
		{
			return "LEFT JOIN DocumentRoute DR WITH (NOLOCK) ON DR.DocumentID = D.DocumentID";
		}

		public override string Where()
		{
			return "(IsNull(DR.RouteID, 0) <> @NotRoutedBy_" + UniqueID + ")";
		}
	}
}
