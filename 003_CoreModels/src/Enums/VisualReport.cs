/*
 * Report enums grouped under VisualReport. Published, ReportType and Status put Unknown at -999,
 * so a default of 0 reads as No, FormsReport or Deleted. FileCopyRelationshipType has no member at
 * 0.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public class VisualReport
	{
		[Serializable]
		public enum Published : int
		{
			Unknown = -999,
			No = 0,
			Yes = 1
		}

		[Serializable]
		public enum ReportType : int
		{
			[Description("")]
			Unknown = -999,
			[Description("Forms Report")]
			FormsReport = 0,
			[Description("Fields Report")]
			FieldsReport = 1
		}

		[Serializable]
		public enum Status : int
		{
			Unknown = -999,
			Deleted = 0,
			Active = 1
		}

		[Serializable]
		public enum FileCopyRelationshipType : int
		{
			Regular = 1,
			Integration = 2
		}
	}
}
