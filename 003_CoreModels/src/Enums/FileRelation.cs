/*
 * Groups three enums under FileRelation, each with an Unknown member. ImportMode and Rights put
 * Unknown at 0, but Status puts it at -999 so that 0 can be Deleted.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public class FileRelation
	{
		[Serializable]
		public enum ImportMode : int
		{
			[Description("")]
			Unknown = 0,
			[Description("Capture Only")]
			CaptureOnly = 1,
			[Description("All Other")]
			AllOther = 2
		}

		[Serializable]
		public enum Rights : int
		{
			[Description("")]
			Unknown = 0,
			[Description("Admin Only Access")]
			Admin = 1,
			[Description("All User Access")]
			All = 2,
			[Description("Group Level Access")]
			Group = 3
		}

		[Serializable]
		public enum Status : int
		{
			/// <summary>
			/// A default Status is 0, which is Deleted, not Unknown.
			/// </summary>
			Unknown = -999,
			Deleted = 0,
			Active = 1
		}
	}
}
