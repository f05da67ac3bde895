/*
 * Filters documents by status. A single status becomes a parameterised equality, while the grouped
 * values Other, Untagged, Active and All become an IN list written straight into the SQL text.
 * None adds no condition at all.
 */
using Core.Models.Enums;
using Dapper;
using System;
using System.Data;

namespace CyreRa.DocumentSearchCriteria
{
	public class StatusCriteria : Core.Models.Interfaces.IDocumentSearchCriteria
	{
		#region Properties

		public override bool IsDocumentLevel { get { return true; } }

		public DocumentStatus Status { get; set; }

		public string StatusList { get; set; }
		#endregion

		public StatusCriteria(DocumentStatus status)
		{
			Status = status;
			// StatusList is filled only here, so assigning Status later leaves the list matching
			// the constructor's value.
			SetStatusList();
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			//-1 = none, so do nothing
			if (Status != DocumentStatus.None)
				dynamicParameters.Add("Status_" + UniqueID, (int)Status, DbType.Int32);
		}

		public override string Where()
		{
			// For grouped values the Status_ parameter is still added but not referenced. For
			// None, the empty string means no condition and no parameter.
			switch (this.Status)
			{
				case DocumentStatus.Other:
				case DocumentStatus.Untagged:
				case DocumentStatus.Active:
				case DocumentStatus.All:
					return "(D.Status IN (" + this.StatusList + "))";
				case DocumentStatus.None:
					return string.Empty;
				default:
					return "(D.Status = @Status_" + UniqueID + ")";
			}
		}

		public override string Join()
		{
			return string.Empty;
		}

		/// <summary>
		/// Any status outside the four grouped values leaves StatusList null; Where reads the list
		/// only for those four.
		/// </summary>
		private void SetStatusList()
		{
			switch (this.Status)
			{
				case DocumentStatus.Other:
					this.StatusList = "1,2,4,5,500,509,510,519,520,529,590,599";
					break;
				case DocumentStatus.Untagged:
					this.StatusList = "5,500,510,520,599";
					break;
				case DocumentStatus.Active:
					this.StatusList = "510,520";
					break;
				case DocumentStatus.All:
					this.StatusList = "5,500,509,510,519,520,529,590,599";
					break;
				case DocumentStatus.None:
					break;
			}
		}
	}
}
